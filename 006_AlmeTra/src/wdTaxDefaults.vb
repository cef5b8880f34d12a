' Edits tax default settings for either a whole workbook or one worksheet, chosen by the Mode
' value passed in. SetFormData must run before the form loads: it takes in the shared DataTables,
' the Excel application and workbook, and picks which table the form edits. Load maps sheet
' codenames to names, resolves the target sheet, fills the org and book lists, applies locked
' workbook dates and book, then copies the stored row into the controls. OK validates the dates,
' writes the controls back into that row (or clears or deletes it), raises ReloadDefaults and
' closes. The tables are references received from the caller, so Save's edits land directly in the
' caller's DataTables.
Imports System.Collections.Generic
Imports System.Collections
Imports System.Linq
Imports AddIns.Constants
Public Class wdTaxDefaults
    Inherits GARSAZAExcelBaseForm
    'define messages for the form
    Private Const MsgMnuFile As Integer = 101
    Private Const MsgMnuFileClose As Integer = 102
    Private Const MsgMnuFileEditDictionary As Integer = 103
    Private Const MsgMnuFileSaveSettings As Integer = 104
    Private Const MsgMnuHelp As Integer = 105
    Private Const MsgMnuFileSendSettings As Integer = 106
    Private Const MsgMnuWindow As Integer = 107
    Private Const MsgMnuRecent As Integer = 108
    Private Const MsgMnuRecentAccount As Integer = 109
    Private Const MsgMnuRecentEvent As Integer = 110
    Private Const MsgMnuRecentOrder As Integer = 111
    Private Const MsgC1TblMore As Integer = 140
    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Private Const MsgC1TblCustomizeReset As Integer = 143
    Private Const MsgC1TblCustomizeCustomize As Integer = 144
    Private Const MsgC1TblMoreMdiChildren As Integer = 145
    Private Const MsgTlbHelp As Integer = 150
    Private Const MsgTlbEvents As Integer = 151
    Private Const MsgSaveChanges As Integer = 201
    Private Const MsgInfoChanged As Integer = 202
    Private Const MsgDefinitions As Integer = 203
    Private Const MsgSaveChangesFirst As Integer = 204
    Private Const MsgColumn As Integer = 230
    Private Const MsgWorkbook As Integer = 231
    Private Const MsgWorksheet As Integer = 232
    Private Const MsgInvalidEntry As Integer = 233
    Private Const MsgCell As Integer = 234
    Private Const MsgCells As Integer = 237
    Private Const MsgWorksheets As Integer = 238
    Private Const MsgColumns As Integer = 239
    Private Const MsgInvalidDatePrompt As Integer = 242
    Private Const MsgInvalidDateRangePrompt As Integer = 243
    Private Const MsgRows As Integer = 244
    ''' <summary>
    ''' WorkBook edits the single row of the workbook defaults table; Sheet edits the row of the
    ''' worksheet defaults table whose key is the sheet's codename.
    ''' </summary>
    Private Enum Mode _
        As Integer
        WorkBook = 1
        Sheet = 2
    End Enum
    'general properties
    Private mstrCode As String
    ''' <summary>
    ''' Holds a Mode value despite its prefix; every mode-specific branch in the form tests it.
    ''' </summary>
    Private mstrMode As Mode
    Private mblnLoaded As Boolean
    Private mblnFromRetrievals As Boolean
    Private mtblWorkbook As DataTable
    Private mtblWorksheets As DataTable
    Private mtblColumns As DataTable
    Private mtblRows As DataTable
    Private mtblCells As DataTable
    Private mtblLoadDefaults As DataTable
    'worksheet properties
    Private mstrNameSpace As String = Me.GetType.Namespace & "."
    Private mstrCodeName As String
    Private mstrRangeName As String
    Private mtblDefaults As DataTable
    'column properties
    Private mtblPeriods As DataTable
    Private mtblSources As DataTable
    ''' <summary>
    ''' Row being edited; stays Nothing until LoadData finds a stored row, and Save creates and adds
    ''' one if it is still Nothing.
    ''' </summary>
    Private mobjRow As DataRow
    Private mintMaxPeriod As Integer
    Private mintReselect As Integer = -1
    ''' <summary>
    ''' Keys are sheet codenames and values are sheet display names; filled in Load and used to
    ''' resolve the codename passed in as "Code".
    ''' </summary>
    Private mobjSheetNames As Hashtable
    Private mobjBookRow As DataRow
    Private mobjSheetRow As DataRow
    Private mobjPrompt As SortedList
    ''' <summary>
    ''' Begin and end dates copied from the workbook row in Sheet mode; they stay NullDate when the
    ''' workbook sets no range.
    ''' </summary>
    Private mdatBegDate As Date
    Private mdatEndDate As Date
    ''' <summary>
    ''' True when the workbook row already sets a begin date, so the sheet cannot override it;
    ''' LoadData and Save then skip the date fields.
    ''' </summary>
    Private mblnDisableDate As Boolean
    Private mstrBook As String
    ''' <summary>
    ''' True when the workbook row already sets a book; LoadData and Save then leave the Book field
    ''' alone.
    ''' </summary>
    Private mblnDisableBook As Boolean
    Friend WithEvents mobjWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application
    Private mrngRange As Microsoft.Office.Interop.Excel.Range
    Private mshSheet As Microsoft.Office.Interop.Excel.Worksheet
    Private mobjGARSAZAWorkbook As GARSAZAWorkbook2
    Private mblnJobsAndEvents As Boolean
    ''' <summary>
    ''' Raised after every successful Save, with Nothing as the event arguments, so the listener can
    ''' reread the tables.
    ''' </summary>
    Public Event ReloadDefaults As USIEventHandler
    ''' <summary>
    ''' Expects the keys read below in the SortedList; OrgCode must be present because ToString is
    ''' called on it. mtblDefaults ends up as the same table object as mtblWorkbook or
    ''' mtblWorksheets, depending on Mode.
    ''' </summary>
    Public Overrides Sub SetFormData(aobjData As SortedList)
        mstrOrgCode = (aobjData("OrgCode").ToString)
        mstrMode = aobjData("Mode")
        mtblWorkbook = aobjData("WorkbookDefaults")
        mtblWorksheets = aobjData("SheetDefaults")
        mtblColumns = aobjData("ColumnDefaults")
        mtblRows = aobjData("RowRetrievals")
        mtblCells = aobjData("CellRetrievals")
        mtblSources = aobjData("Source")
        ThisApplication = aobjData("Application")
        mobjWorkbook = aobjData("Workbook")
        mobjGARSAZAWorkbook = aobjData("USIWorkbook")
        ' The presence of "Code" marks a call from retrievals; its value is a sheet codename that
        ' Load uses to pick the target sheet in Sheet mode.
        If aobjData.Contains("Code") Then
            mblnFromRetrievals = True
            mstrCode = aobjData("Code")
        End If
        ' Window ID passed to LoadSettings during Load.
        mstrWindowID = "GL7885"
        Select Case mstrMode
            Case Mode.WorkBook
                mtblDefaults = aobjData("WorkbookDefaults")
            Case Mode.Sheet
                mtblDefaults = aobjData("SheetDefaults")
        End Select
    End Sub

    ''' <summary>
    ''' Supplies the default English text for each message ID declared above.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMessage(MsgDefinitions, "Definitions")
        MapMessage(MsgSaveChanges, "Information has been changed but not saved.  Do you wish to save your changes?")
        MapMessage(MsgInfoChanged, "Apply Changes")
        MapMessage(MsgSaveChangesFirst, "Please save your changes before executing this option.")
        MapMessage(MsgColumn, "Column")
        MapMessage(MsgWorksheet, "Worksheet")
        MapMessage(MsgWorkbook, "Workbook")
        MapMessage(MsgCell, "Cell")
        MapMessage(MsgCells, "Cells")
        MapMessage(MsgColumns, "Columns")
        MapMessage(MsgWorksheets, "Worksheets")
        MapMessage(MsgRows, "Rows")
        MapMessage(MsgInvalidDateRangePrompt, "The date range entered is invalid.  The beginning date entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidDatePrompt, "Please enter a valid date.")
        MapMessage(MsgInvalidEntry, "Invalid Entry")
    End Sub

    Private Sub wdTaxDefaults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'initialize global variables
        Dim objWorksheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim objSpreadSheet As New SpreadSheetFunctions

        ' Reads the menu codes from the registry, falling back to "*NA" and "0000" when the values
        ' are not set.
        mstrMenuCode = About.GetSetting(About.gstrCOMPANY, About.gstrREGISTRY_ROOT & "\Menu", "WorksheetDefaults", "*NA")
        mstrMenuLineCode = About.GetSetting(About.gstrCOMPANY, About.gstrREGISTRY_ROOT & "\MenuLine", "WorksheetDefaults", "0000")

        'load settings
        LoadSettings(mstrWindowID)

        'this section populates a sheet alias to codename mapping
        mobjSheetNames = New Hashtable
        ' Hashtable.Add throws on a duplicate key, so every codename in the workbook must be
        ' unique for the form to load.
        For Each objWorksheet In ThisApplication.Worksheets
            mobjSheetNames.Add(GARSAZAWorkbook2.GetCodeName(objWorksheet), objWorksheet.Name)
        Next

        ' The org's GL period count is set on the helper before LoadTaxDefaults runs.
        mintMaxPeriod = SpreadSheetFunctions.GetGLTotalPeriods(mstrOrgCode)
        objSpreadSheet.MaxGLPeriods = mintMaxPeriod

        'load saved work.
        mtblLoadDefaults = objSpreadSheet.LoadTaxDefaults(ThisApplication, mobjWorkbook, mtblWorkbook, mtblWorksheets, mtblColumns, mstrOrgCode, mobjSheetNames, False, AddIns.Constants.WorkbookType.ExcelReporting, "")

        ' Only a Sheet-mode call from retrievals targets a named sheet, starting at cell A1. For
        ' example, a Code of "Sheet3" is looked up in mobjSheetNames to get the sheet's display
        ' name, which then indexes Worksheets. Every other case uses the active sheet and the
        ' active cell's column.
        If mblnFromRetrievals Then
            If mstrMode = Mode.Sheet Then
                'this is the range that will be used to name the current selection.
                mshSheet = ThisApplication.Worksheets(mobjSheetNames(mstrCode))
                mrngRange = mshSheet.Cells(1, 1)
            Else
                mrngRange = ThisApplication.ActiveCell.EntireColumn
                mshSheet = ThisApplication.ActiveSheet
            End If
        Else
            'this is the range that will be used to name the current selection.
            mrngRange = ThisApplication.ActiveCell.EntireColumn
            mshSheet = ThisApplication.ActiveSheet
        End If

        ' This codename is the key LoadData passes to Rows.Find and the ID that Save writes into a
        ' new worksheet row.
        mstrCodeName = GARSAZAWorkbook2.GetCodeName(mshSheet)

        ' InitializeDisplay must run first: it fills the combos that LoadData selects into, and
        ' LoadDefaults sets the lock flags that LoadData checks.
        InitializeDisplay()
        LoadData()

        mblnLoaded = True
    End Sub

    ''' <summary>
    ''' Sheet mode shows every panel and titles the form with the sheet name. Workbook mode hides
    ''' the org panel and pan, and shrinks the form by 25 pixels.
    ''' </summary>
    Private Sub InitializeDisplay()
        LoadOrganization()
        LoadBooks()
        LoadDefaults()
        Select Case mstrMode
            Case Mode.WorkBook, Mode.Sheet
                If mstrMode = Mode.Sheet Then
                    Text = mshSheet.Name & " " & GARSAZAOffice.Phrases.LookUp(1060)
                    panOrg.Visible = True
                    panDates.Visible = True
                    panBook.Visible = True
                Else
                    panOrg.Visible = False
                    panBook.Visible = True
                    panDates.Visible = True
                    Text = GARSAZAOffice.Phrases.LookUp(1004) & " " & GARSAZAOffice.Phrases.LookUp(1060)
                    pan.Visible = False
                    SetBounds(Location.X, Location.Y, Me.Width, Me.Height - 25)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Acts only in Sheet mode. When the first workbook row has a begin date, the date pickers are
    ''' locked to the workbook range. When it has a book, the book combo is locked to that book.
    ''' Other modes leave both flags False.
    ''' </summary>
    Private Sub LoadDefaults()
        Dim dr As DataRow = Nothing
        Dim dteCreateTs As Date
        Dim strBook As String
        Try
            If mstrMode = Mode.Sheet Then
                ' An empty workbook table makes Rows.Item(0) throw; the exception is logged, dr
                ' stays Nothing and nothing is locked.
                Try
                    dr = mtblWorkbook.Rows.Item(0)
                Catch ex As Exception
                    ErrorHandler.LogException(ex, True)
                End Try

                mdatBegDate = GARSAZAConstants.NullDate
                mdatEndDate = GARSAZAConstants.NullDate
                If dr IsNot Nothing Then
                    dteCreateTs = DenullDateTime(dr("BegDate"))
                    ' Only the begin date decides the lock; the end date is copied as stored.
                    If dteCreateTs <> GARSAZAConstants.NullDate Then
                        mblnDisableDate = True
                        mdatBegDate = dteCreateTs
                        mdatEndDate = DenullDateTime(dr("EndDate"))
                        objDateFrom.Enabled = False
                        objDateTo.Enabled = False
                        objDateFrom.SetDate(mdatBegDate, False)
                        objDateTo.SetDate(mdatEndDate, False)
                    End If

                    ' Load the book value
                    strBook = DenullString(dr("Book"))
                    If Not StringModule.IsNullOrEmpty(strBook) Then
                        mblnDisableBook = True
                        mstrBook = strBook
                        cboBook.Enabled = False
                        cboBook.SetSelectedValue(strBook)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Private Sub LoadData()
        ' Workbook mode always takes the first row. Sheet mode searches the table's primary key
        ' with the codename, which matches the ID that Save writes for new rows.
        If mtblDefaults.Rows.Count > 0 Then
            Select Case mstrMode
                Case Mode.WorkBook
                    mobjRow = mtblDefaults.Rows(0)
                Case Mode.Sheet
                    mobjRow = mtblDefaults.Rows.Find(mstrCodeName)
            End Select
        End If

        If mobjRow IsNot Nothing Then
            Dim strOrg As String
            Dim datDefault As Date
            Dim strBook As String
            Dim strTitle As String

            If mstrMode = Mode.Sheet Then
                strOrg = DenullString(mobjRow("Org"))
                ' An empty stored org leaves the combo on its initial selection rather than
                ' forcing the blank row.
                If strOrg <> String.Empty Then
                    cboOrg.SetSelectedValue(strOrg)
                End If
            End If

            ' Skipped when locked, so the workbook dates set by LoadDefaults are not overwritten.
            ' The end date is applied only when a begin date is stored.
            If Not mblnDisableDate Then
                datDefault = DenullDateTime(mobjRow("BegDate"))
                If datDefault <> GARSAZAConstants.NullDate Then
                    objDateFrom.SetDate(datDefault, False)
                    datDefault = DenullDateTime(mobjRow("EndDate"))
                    If datDefault <> GARSAZAConstants.NullDate Then
                        objDateTo.SetDate(datDefault, False)
                    End If
                End If
            End If

            ' Skipped when locked, so the workbook's book set by LoadDefaults stays selected.
            If Not mblnDisableBook Then
                strBook = DenullString(mobjRow("Book"))
                If Not StringModule.IsNullOrEmpty(strBook) Then
                    cboBook.SetSelectedValue(strBook)
                End If
            End If

            If mstrMode = Mode.Sheet Then
                strTitle = DenullString(mobjRow("Title"))
                txtDesc.Text = strTitle
            End If

            Select Case mstrMode
                Case Mode.WorkBook

                Case Mode.Sheet
                    Dim objBookRow As DataRow = If(mtblWorkbook.Rows.Count > 0, mtblWorkbook.Rows(0), Nothing)
            End Select
        End If
    End Sub

    Private Sub LoadOrganization()
        'Load the list of organizations the user is allowed to access.
        Dim objList As DataTable
        Dim objRow As DataRow


        ' Only Sheet mode offers an org choice. The blank row inserted at index 0 lets the user
        ' choose no org, which Save stores as an empty string.
        If mstrMode = Mode.Sheet Then
            'set default values on the form
            objList = SpreadSheetFunctions.GetUserOrgsTable()
            objRow = objList.NewRow
            objRow("CCFIL_ORG_CODE") = ""
            objRow("CCFIL_ORG_NAME") = ""
            objList.Rows.InsertAt(objRow, 0)
            cboOrg.LoadComboBox(objList, "", False, True, False, False, "CCFIL_ORG_CODE", "CCFIL_ORG_NAME", True)
        End If
    End Sub

    Private Sub LoadBooks()
        'Load the list of books.
        Dim objList As DataTable
        Dim objRow As DataRow

        'set default values on the form
        objList = SpreadSheetFunctions.LoadGLBooks(mstrOrgCode)
        ' The blank entry is inserted into a copy, so the table returned by LoadGLBooks is left
        ' unchanged.
        objList = objList.Copy
        objRow = objList.NewRow
        objRow("BOOK_CONTROL_CODE") = ""
        objRow("BOOK_CONTROL_DISPLAY") = ""
        objList.Rows.InsertAt(objRow, 0)
        ' Same blank-first layout as the org list; a blank selection is saved as an empty Book.
        cboBook.LoadComboBox(objList, "", False, True, False, False, "BOOK_CONTROL_CODE", "BOOK_CONTROL_DISPLAY", True)
    End Sub

    ''' <summary>
    ''' Returns True after writing the controls into the row and raising ReloadDefaults. On any
    ''' exception it logs the error, rolls back the row's pending changes and returns False, which
    ''' keeps the form open.
    ''' </summary>
    Private Function Save() As Boolean
        Try
            If chkDelete.Checked Then
                If mobjRow IsNot Nothing Then
                    ' In Sheet mode the checkbox removes the sheet's row. In Workbook mode it only
                    ' clears the dates, keeping the Book value.
                    If mstrMode <> Mode.WorkBook Then
                        mobjRow.Delete()
                    Else
                        mobjRow("BegDate") = DBNull.Value
                        mobjRow("EndDate") = DBNull.Value
                    End If
                    txtDesc.Text = ""
                    chkDelete.Checked = False
                End If
            Else
                ' Validation runs before any new row is added, so a rejected range leaves the
                ' tables untouched.
                If Not ValidateEndDateRange() Then Return False
                If mobjRow Is Nothing Then
                    Select Case mstrMode
                        Case Mode.WorkBook
                            mobjRow = mtblWorkbook.NewRow
                            mtblWorkbook.Rows.Add(mobjRow)
                        Case Mode.Sheet
                            mobjRow = mtblWorksheets.NewRow
                            mobjRow("ID") = mstrCodeName
                            mtblWorksheets.Rows.Add(mobjRow)
                    End Select
                End If

                With mobjRow
                    If Not mblnDisableDate Then
                        ' When the begin date is valid, validation has already required a valid
                        ' end date, so both are written together. A disabled or empty begin date
                        ' clears both fields.
                        If objDateFrom.Enabled AndAlso objDateFrom.IsValidDate Then
                            .Item("BegDate") = objDateFrom.GetDate
                            .Item("EndDate") = objDateTo.GetDate
                        Else
                            .Item("BegDate") = DBNull.Value
                            .Item("EndDate") = DBNull.Value
                        End If
                    End If

                    ' A blank combo selection is stored as an empty string through DenullString.
                    If Not mblnDisableBook AndAlso cboBook.Enabled Then
                        .Item("Book") = DenullString(cboBook.SelectedValue)
                    End If

                    If mstrMode = Mode.Sheet Then
                        .Item("Org") = DenullString(cboOrg.SelectedValue)
                    End If

                    Select Case mstrMode
                        Case Mode.WorkBook
                        Case Mode.Sheet
                            .Item("Title") = txtDesc.Text
                    End Select
                End With
            End If

            RaiseEvent ReloadDefaults(Me, Nothing)
            Return True
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
            If mobjRow IsNot Nothing Then mobjRow.RejectChanges()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks dates only while the begin picker is enabled. Two empty pickers pass; one invalid
    ''' picker shows message 1077 and takes focus. A begin date later than the end date shows
    ''' message 1075 and returns focus to the begin picker.
    ''' </summary>
    Private Function ValidateEndDateRange() As Boolean
        If objDateFrom.Enabled Then
            If objDateFrom.IsNull AndAlso objDateTo.IsNull Then Return True
            If Not objDateFrom.IsValidDate Then
                Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1077), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
                objDateFrom.Focus()
                Return False
            End If
            If Not objDateTo.IsValidDate Then
                Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1077), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
                objDateTo.Focus()
                Return False
            End If
            ' Dates are compared in their integer form from GetDateAsInteger rather than as Date
            ' values.
            If objDateFrom.IsValidDate AndAlso objDateTo.IsValidDate AndAlso objDateFrom.GetDateAsInteger > objDateTo.GetDateAsInteger Then
                Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1075), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
                objDateFrom.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A failed validation or save keeps the form open so the user can correct the entry.
        If Save() Then Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Keeps the range ordered as the user types. For example, if the begin date becomes the 10th
    ''' while the end date is the 5th, the end date is moved to the 10th; an empty or invalid end
    ''' date also takes the begin date.
    ''' </summary>
    Private Sub objDateFrom_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objDateFrom.Leave
        If objDateFrom.IsValidDate Then
            If Not objDateTo.IsValidDate Then
                objDateTo.SetDate(objDateFrom.GetDate, False)
            Else
                If objDateTo.GetDate < objDateFrom.GetDate Then
                    objDateTo.SetDate(objDateFrom.GetDate, False)
                End If
            End If
        End If
    End Sub
End Class
