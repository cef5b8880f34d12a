''' <summary>
''' Holds the program's user-facing text as public string fields, plus an organization code passed
''' in at construction. The constructor only stores that code, so every message field stays Nothing
''' until LoadDictionaryPhrases runs. Callers must therefore construct the object and then call
''' LoadDictionaryPhrases before reading any field. LoadDictionaryPhrases fills every declared field
''' with a fixed English literal and never reads OrgCode, so the phrases are the same whatever code
''' was passed in. The fields are public and writable, so any holder of the instance can replace a
''' phrase after loading.
''' </summary>
Public Class WorkbookPhrases
    ''' <summary>
    ''' Fields prefixed Mnu get their text only from LoadDictionaryPhrases, so reading one before
    ''' that call yields Nothing rather than an empty string.
    ''' </summary>
    Public MsgMnuWorkbook As String
    Public MsgMnuAll As String
    Public MsgMnuWorksheet As String
    Public MsgMnuColumn As String
    Public MsgMnuRow As String
    Public MsgMnuCell As String
    Public MsgMnuRetrievals As String
    Public MsgMnuRun As String
    Public MsgMnuTable As String
    Public MsgMnuEditDictionary As String
    Public MsgMnuCopyWorksheet As String
    Public MsgMnuPasteWorksheet As String
    Public MsgMnuExport As String
    Public MsgMnuImport As String

    ''' <summary>
    ''' Tlb fields are loaded with the same wording as the matching Mnu fields but mostly without
    ''' the trailing ellipsis; MsgTlbUpdate is the exception, with the same "Update..." text as
    ''' MsgMnuUpdate.
    ''' </summary>
    Public MsgTlbWorkbook As String
    Public MsgTlbWorksheet As String
    Public MsgTlbColumn As String
    Public MsgTlbRow As String
    Public MsgTlbCell As String
    Public MsgTlbRetrievals As String
    Public MsgTlbRun As String
    Public MsgTlbTable As String

    ''' <summary>
    ''' MsgMnuDefinitions and MsgPopupDefinitions both receive the bare word "Definitions". The
    ''' other Popup fields reuse the wording of their Mnu counterparts, ellipsis included.
    ''' </summary>
    Public MsgMnuDefinitions As String
    Public MsgPopupDefinitions As String
    Public MsgPopupRetrievals As String
    Public MsgPopupTableDefinitions As String

    Public MsgMnuCellUpdate As String
    Public MsgTlbCellUpdate As String
    Public MsgPopupCellUpdate As String
    Public MsgMnuUpdate As String
    Public MsgTlbUpdate As String

    ''' <summary>
    ''' In this block, "Warning" and "Invalid Range" read as short titles, while MsgConfirmImport
    ''' and MsgWorksheetPasteWarning are full statements ending without a question; MsgContinue
    ''' holds the only question here.
    ''' </summary>
    Public MsgInvalidRange As String
    Public MsgContinue As String
    Public MsgWarning As String
    Public MsgConfirmImport As String
    Public MsgWorksheetPasteWarning As String

    ''' <summary>
    ''' Each of these texts names one scope (cell, row, column or range). The two Following...
    ''' values end without punctuation, which leaves room for text joined after them.
    ''' </summary>
    Public MsgNoRetrievalsInCell As String
    Public MsgNoRetrievalsInRow As String
    Public MsgNoDefinitionsInColumn As String
    Public MsgPastingRetrievalsDeleteExisting As String
    Public MsgPastingDefinitionsDeleteExisting As String
    Public MsgFollowingColumnContainsDefinitions As String
    Public MsgFollowingRangeContainsRetrievals As String
    Public MsgCopyRangeContainsRowsOrCells As String
    Public MsgCopyRangeContainsColumnsOrCells As String
    Public MsgPasteRangeContainsRowsOrCells As String
    Public MsgPasteRangeContainsColumnsOrCells As String

    ''' <summary>
    ''' The cell and row copy and paste fields named for retrievals are loaded with text worded as
    ''' "Definitions". The caption shown comes from the assigned value, not from the field name.
    ''' </summary>
    Public MsgMnuCopyCellRetrievals As String
    Public MsgMnuCopyColumnDefinitions As String
    Public MsgMnuCopyRowRetrievals As String

    Public MsgMnuPasteCellRetrievals As String
    Public MsgMnuPasteColumnDefinitions As String
    Public MsgMnuPasteRowRetrievals As String

    Public MsgCannotExecuteEBMSOption As String
    Public MsgExitEditModePrompt As String

    ''' <summary>
    ''' Values ending in "Not Set." name a missing setting and nothing more. The longer access and
    ''' reference-style texts name the dialog box to change and say that the workbook must be closed
    ''' and reopened.
    ''' </summary>
    Public MsgConnectionParms As String
    Public MsgDocumentSubject As String
    Public MsgAccessNotTrusted As String
    Public MsgApplicationPath As String
    Public MsgOrganizationParms As String
    Public MsgR1C1 As String
    Public MsgInvalidMacroSecurity As String
    Public MsgInvalidReferenceStyle As String
    Public MsgGLSecurityPrompt As String
    Public MsgGLSecurity As String
    Public MsgColumn As String
    ''' <summary>
    ''' The three Missing...References values begin in lower case with "has references", so they
    ''' read as the tail of a sentence and need a subject placed before them. MsgMissingReferences
    ''' and MsgColumn are short labels.
    ''' </summary>
    Public MsgMissingColReferences As String
    Public MsgMissingReferences As String
    Public MsgMissingBookReferences As String
    Public MsgMissingSheetReferences As String
    Public MsgSelectExportFile As String
    Public MsgTextFiles As String
    Public MsgCannotImport As String
    Public MsgCannotOpenImportFile As String
    Public MsgInvalidFile As String
    ''' <summary>
    ''' MsgFileExistsPrompt ends with a colon, so a file name is expected to follow it when shown.
    ''' </summary>
    Public MsgFileExistsPrompt As String
    Public MsgInvalidFileNamePrompt As String
    Public MsgInvalidImportFile As String
    Public MsgSaveChanges As String
    Public MsgSaveChangesPrompt As String
    Public MsgFileDoesNotExistPrompt As String
    Public MsgChangesNotSavedToDatabase As String
    Public MsgChangesNotSavedToDatabase2 As String
    Public MsgFailedToInitializeAddinData As String

    ''' <summary>
    ''' Backing field for OrgCode, written in the shown code only through the property setter, first
    ''' by the constructor.
    ''' </summary>
    Private _OrgCode As String
    ''' <summary>
    ''' No validation is done, so a null or empty code is stored as given; nothing else in this
    ''' class reads the value.
    ''' </summary>
    Public Property OrgCode() As String
        Get
            Return _OrgCode
        End Get
        Set(value As String)
            _OrgCode = value
        End Set
    End Property


    ''' <summary>
    ''' Stores the organization code but loads no phrases; LoadDictionaryPhrases must follow before
    ''' any message field holds text.
    ''' </summary>
    Public Sub New(ByVal astrOrgCode As String)
        Me.OrgCode = astrOrgCode
    End Sub

    ''' <summary>
    ''' Assigns a literal to every field declared above, so after one call no message field is
    ''' Nothing. Calling it again writes the same values and so also restores any phrase a caller
    ''' had replaced.
    ''' </summary>
    Public Sub LoadDictionaryPhrases()
        MsgMnuWorkbook = "Workbook..."
        MsgMnuAll = "All..."
        MsgMnuWorksheet = "Worksheet..."
        MsgMnuColumn = "Column..."
        MsgMnuRow = "Row..."
        MsgMnuCell = "Cell..."
        MsgMnuTable = "Table Definitions..."
        MsgMnuRetrievals = "Retrievals..."
        MsgMnuRun = "Run..."
        MsgMnuDefinitions = "Definitions"
        ' The ampersand is the usual Windows access-key marker in menu text and is stored as part
        ' of the string.
        MsgMnuEditDictionary = "&Edit Dictionary..."
        MsgMnuCopyWorksheet = "Copy Worksheet"
        MsgMnuPasteWorksheet = "Paste Worksheet"
        MsgMnuCellUpdate = "Cell Updates..."
        MsgMnuUpdate = "Update..."
        MsgMnuExport = "Export Retrievals..."
        MsgMnuImport = "Import Retrievals..."

        MsgTlbWorkbook = "Wookbook"
        MsgTlbWorksheet = "Worksheet"
        MsgTlbColumn = "Column"
        MsgTlbRow = "Row"
        MsgTlbCell = "Cell"
        MsgTlbRetrievals = "Retrievals"
        MsgTlbRun = "Run"
        MsgTlbCellUpdate = "Cell Updates"
        MsgTlbUpdate = "Update..."
        MsgTlbTable = "Table Definitions"

        ' These popup captions carry the same wording as their menu counterparts, so the two sets
        ' show identical text for the same command.
        MsgPopupTableDefinitions = "Table Definitions..."
        MsgPopupDefinitions = "Definitions"
        MsgPopupRetrievals = "Retrievals..."
        MsgPopupCellUpdate = "Cell Updates..."

        MsgMnuCopyCellRetrievals = "Copy Cell Definitions"
        MsgMnuCopyColumnDefinitions = "Copy Column Definitions"
        MsgMnuCopyRowRetrievals = "Copy Row Definitions"

        MsgMnuPasteCellRetrievals = "Paste Cell Definitions"
        MsgMnuPasteColumnDefinitions = "Paste Column Definitions"
        MsgMnuPasteRowRetrievals = "Paste Row Definitions"


        ' Every value in this method is a plain string with no format placeholders. Any name, file
        ' or count the user must see has to be joined to the text before it is shown.
        MsgExitEditModePrompt = "The selected option cannot be executed while a user is editing a cell.  Please complete the edit and try your request again."
        MsgCannotExecuteEBMSOption = "Cannot Execute EBMS Option"
        MsgConnectionParms = "Connection Parameters Not Set."
        MsgDocumentSubject = "Document Subject Not Set."
        MsgAccessNotTrusted = "Access to the Visual Basic Project must be trusted for this workbook. Please check the 'Trust access to Visual Basic Project' box in the Tools - Macro - Security dialog, then close and reopen this workbook."
        MsgApplicationPath = "Application Path Not Set."
        MsgOrganizationParms = "Organization Parameters Not Set."
        MsgR1C1 = "R1C1 reference style is not supported by EBMS Spreadsheet. Please change to A1 reference style, by unchecking 'R1C1 reference style' box in the Tools - Options - Generals tab, then close and reopen the spreadsheet. "
        MsgInvalidMacroSecurity = "Invalid Macro Security"
        MsgInvalidReferenceStyle = "Invalid Reference Style"

        MsgGLSecurity = "GL Account Security Enabled"
        ' This value ends with a colon after "security option", leaving room for text appended
        ' after it.
        MsgGLSecurityPrompt = "General Ledger Account Security is enabled.  Note retrievals will apply only to those accounts to which the user has access. For detail of security, see security option:"
        MsgInvalidRange = "Invalid Range"
        MsgWarning = "Warning"
        MsgContinue = "Do you wish to continue?"
        ' Both texts describe deleting existing items and carry no question of their own, unlike
        ' MsgContinue.
        MsgConfirmImport = "The import process will result in the deletion of any retrievals/updates defined in the current workbook."
        MsgWorksheetPasteWarning = "Pasting the definitions and retrievals will result in the deletion of all existing Retrievals or Defintions in the selected worksheet."

        MsgNoDefinitionsInColumn = "There is no definition in the selected column."
        MsgNoRetrievalsInCell = "There are no retrievals in the selected cell."
        MsgNoRetrievalsInRow = "There are no retrievals in the selected row."
        MsgPastingDefinitionsDeleteExisting = "Pasting the definitions will delete the definitions existing in the selected column"
        MsgPastingRetrievalsDeleteExisting = "Pasting the retrievals will delete all retrievals existing in the selected range."
        MsgFollowingColumnContainsDefinitions = "The following column contains definitions"
        MsgFollowingRangeContainsRetrievals = "The following range contains Retrievals"

        ' Each message names what the selection wrongly contains and asks for the other kind.
        ' ColumnsOrCells asks for a single row and RowsOrCells for a single column; the paste pair
        ' below asks for rows and for columns in the same way.
        MsgCopyRangeContainsColumnsOrCells = "The copy range selected contains columns or cells.  Please select only a single row to copy."
        MsgCopyRangeContainsRowsOrCells = "The copy range selected contains rows or cells.  Please select only a single column to copy."

        MsgPasteRangeContainsColumnsOrCells = "The paste range selected contains columns or cells.  Please select only rows to pasted retrievals."
        MsgPasteRangeContainsRowsOrCells = "The paste range selected contains rows or cells.  Please select only columns to paste defnitions."


        MsgMissingColReferences = "has references to Column Defaults that do not exist.  Please Add the necessary Column Defaults and try your request again."
        MsgMissingReferences = "Invalid Defaults"
        MsgMissingSheetReferences = "has references to Worksheet Defaults that do not exist.  Please Add the necessary Worksheet Defaults and try your request again."
        MsgMissingBookReferences = "has references to Workbook Defaults that do not exist.  Please Add the necessary Workbook Defaults and try your request again."
        MsgColumn = "Column"

        ' These two are short labels and carry no file-extension pattern.
        MsgTextFiles = "Text Files"
        MsgSelectExportFile = "Select Export File"
        MsgCannotImport = "Cannot Import"
        MsgCannotOpenImportFile = "The import file cannot be opened.  It is most likely being used by another process.  Please ensure that the file is not open and try your request again."
        MsgInvalidImportFile = "The Import File selected is not the recognized EBMS format."

        MsgInvalidFileNamePrompt = "The file name entered is invalid.  Please enter or select a valid file."
        MsgFileDoesNotExistPrompt = "The selected file does not exist.  Please select a valid Import file."
        MsgFileExistsPrompt = "The following file already exists and will be overwritten:"
        MsgSaveChanges = "Save Changes"
        MsgSaveChangesPrompt = "Please save the workbook prior to executing this option."

        MsgInvalidFile = "Invalid File"

        ' The two "not saved" messages differ in cause: view mode versus a checkout that was lost
        ' or taken by another user. Only the second advises exporting retrievals before leaving
        ' the workbook.
        MsgChangesNotSavedToDatabase = "The selected EBMS Spreadsheet has been opened in view mode.  Modifications will only be saved locally and will not be available to other users."
        MsgChangesNotSavedToDatabase2 = "The selected EBMS Spreadsheet is no longer checked out or has been checked out by another user.  Modifications will only be saved locally and will not be available to other users. To avoid loss of work, export the retrievals before exiting the current workbook."
        ' Unlike most texts here, this one tells the user to close and reopen Excel rather than
        ' the workbook, and to contact an administrator if the problem persists.
        MsgFailedToInitializeAddinData = "Unable to initilize Excel Reporting Add In data. Please close and reopen excel. If this probalem persists, contact an administrator."

    End Sub

End Class
