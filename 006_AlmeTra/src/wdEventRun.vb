Imports System.Xml

Partial Public Class wdEventRun
    Inherits USIExcelBaseForm

#Region "Class Variables"

    ''' <summary>
    ''' SetFormData casts the caller's "Application" entry into this field, so it stays Nothing
    ''' until then; an entry of another type makes that CType throw InvalidCastException.
    ''' </summary>
    Private ThisApplication As Microsoft.Office.Interop.Excel.Application
    Private mobjWorkbook As Microsoft.Office.Interop.Excel.Workbook
    ''' <summary>
    ''' SetFormData fills this from the "DocInfo" entry.
    ''' </summary>
    Private mobjDocInfo As SortedList
    ''' <summary>
    ''' CType to an enum does no range check, so any integer the caller passes in "Type" is stored,
    ''' even one that matches no WorkbookType member.
    ''' </summary>
    Private mobjType As AddIns.Constants.WorkbookType
    ''' <summary>
    ''' This holds a Mode enum value despite its prefix. SetFormData converts it from the integer
    ''' the caller passes.
    ''' </summary>
    Private mstrMode As Mode
    ''' <summary>
    ''' SetFormData does not assign this field.
    ''' </summary>
    Private mobjSheetNames As Hashtable
    ''' <summary>
    ''' SetFormData does not assign this field either.
    ''' </summary>
    Private mobjOptions As XmlNode
    ''' <summary>
    ''' These three dictionaries are created with the form, so they are never Nothing. The tables
    ''' and lists above and below stay Nothing until SetFormData assigns them.
    ''' </summary>
    Private mobjFiscalPeriodChecks As New Dictionary(Of String, Boolean)
    ''' <summary>
    ''' These dictionaries use the default string comparer, so keys match case-sensitively; Add with
    ''' a key already present throws, while assigning through the indexer overwrites the old value.
    ''' </summary>
    Private mobjSourceChecks As New Dictionary(Of String, Boolean)
    Private mobjOrgChecks As New Dictionary(Of String, Boolean)

    ''' <summary>
    ''' SetFormData fills these from entries whose keys differ from the field names in places:
    ''' mtblSources comes from "Source" and mobjGLSecurity from "GLSecurityCodes".
    ''' </summary>
    Private mtblRetrievals As DataTable
    ''' <summary>
    ''' SetFormData assigns no value to this table.
    ''' </summary>
    Private mtblErrors As DataTable
    Private mtblSources As DataTable
    Private mtblUpdateSources As DataTable
    Private mtblTables As DataTable
    Private mtblTableParms As DataTable
    ''' <summary>
    ''' Unlike its neighbours this holds a SortedList, not a DataTable, so the "TableResults" entry
    ''' must be a SortedList or the cast throws.
    ''' </summary>
    Private mobjTableResults As SortedList
    Private mtblTaxDrillDown As DataTable
    Private mobjGLSecurity As SortedList
    ''' <summary>
    ''' Starts at 0 with each new form, so any count reflects only this window's run.
    ''' </summary>
    Private mintJECount As Integer

    Private mintLogHeight As Integer
    Private mblnShowDetails As Boolean
    ''' <summary>
    ''' Defaults to False for every new instance of the window.
    ''' </summary>
    Private mblnWarned As Boolean
    Private mstrDesc As String
    Private mstrTaxOrg As String
    Private mdatTrans As DateTime
    Private mtblUpdates As DataTable
    Private mtblTaxRates As DataTable
    ''' <summary>
    ''' Unlike the three check dictionaries this has no New, so it is Nothing until something
    ''' assigns it; SetFormData does not.
    ''' </summary>
    Private mobjTaxResources As Dictionary(Of String, DataRow)
    ''' <summary>
    ''' Also declared without New, so it starts as Nothing.
    ''' </summary>
    Private mobjTaxGLAccounts As Dictionary(Of String, String)
    Private mstrVersion As String

    ''' <summary>
    ''' Defaults to False, and SetFormData never sets it.
    ''' </summary>
    Private mblnShouldValidateGL As Boolean

#End Region

#Region "Message Constants"

    'Menu Constants
    Const MsgTlbHelp = 101
    ''' <summary>
    ''' A Const inside a class with no access modifier is Private, so these numbers are visible only
    ''' within wdEventRun and its other partial parts.
    ''' </summary>
    Const MsgMnuFile = 102
    Const MsgMnuFileClose = 103
    Const MsgMnuFileSaveSettings = 104
    Const MsgMnuFileEditDictionary = 105
    Const MsgMnuHelp = 106
    Const MsgMnuWindow = 108
    Const MsgMnuRecent = 109
    Const MsgMnuRecentAccount = 110
    Const MsgMnuRecentEvent = 111
    Const MsgMnuRecentOrder = 112
    Const MsgC1TblMore = 140
    Const MsgC1TblCustomizeToolbarOptions = 141
    Const MsgC1TblCustomizeAddRemoveItems = 142
    Const MsgC1TblCustomizeReset = 143
    Const MsgC1TblCustomizeCustomize = 144
    Const MsgC1TblMoreMdiChildren = 145

    'Retrieval Constants
    Const MsgRetrieving = 152
    ''' <summary>
    ''' Retrieval messages use 152 to 162; 155 to 158 are not declared here.
    ''' </summary>
    Const MsgInvalidOrg = 153
    Const MsgInvalidPeriod = 154
    Const MsgColumn = 159
    Const MsgRow = 160
    Const MsgInvalidEventID = 161
    Const MsgEventParametersRequired = 162

    'Update constants
    Const MsgExecutingUpdates = 163
    ''' <summary>
    ''' Update messages run from 163 to 178 and skip 171.
    ''' </summary>
    Const MsgDataChanged = 164
    Const MsgDataChangedPrompt = 165
    Const MsgEITooLarge = 166
    Const MsgEITooLargePrompt = 167
    Const MsgNegativeImpact = 168
    Const MsgNegativeImpactPrompt = 169
    Const MsgAdjustEI = 170
    Const MsgMeetingUpdateSuccessfulPrompt = 172
    Const MsgFieldNotFoundPrompt = 173
    Const MsgRequiredField = 174
    Const MsgBegEndRowPrompt = 175
    Const MsgInvalidUpdate = 176
    Const MsgOrganizationNotFound = 177
    Const MsgFiscalPeriodNotFound = 178

    'Journal Entry
    Const MsgFiscalYear = 201
    ''' <summary>
    ''' Journal entry messages run from 201 to 240, leaving 207 to 210 unused here, so new constants
    ''' must avoid every value already taken.
    ''' </summary>
    Const MsgFiscalPeriod = 202
    Const MsgSource = 203
    Const MsgEntry = 204
    Const MsgTransactionDate = 205
    Const MsgSpreadsheetGeneratedEntry = 206
    Const MsgGreaterThanValue = 211
    Const MsgMaxNumberExceededPrompt = 212
    Const MsgMinNumberExceededPrompt = 213
    Const MsgCannotExceedLength = 214
    Const MsgRequiredFieldPrompt = 215
    Const MsgStringLengthRestrictionPrompt = 216
    Const MsgCannotExceedValue = 217
    Const MsgInvalidEventPrompt = 218
    Const MsgUpdateResults = 219
    Const MsgJournalEntriesCreated = 220
    Const MsgConfirmJEUpdatePrompt = 221
    Const MsgConfirmUpdate = 222
    Const MsgEntryExists = 223
    Const MsgSourceDoesNotExist = 224
    Const MsgEntryExists2 = 225
    Const MsgSourceDoesNotExist2 = 226
    Const MsgInvalidFormat = 227
    Const MsgGLSecurity = 228
    Const MsgGLSecurityPrompt = 229
    Const MsgUpdatingExcel = 230
    Const MsgProcessComplete = 231
    Const MsgInvalidPasswordPrompt = 232
    Const MsgInvalidPassword = 233
    Const MsgFollowingSourcesInvalid = 234
    Const MsgInvalidSource = 235
    Const MsgAccessSecurity = 236
    Const MsgSecurityRestriction = 237
    Const MsgUser = 238
    Const MsgInvalidTaxPrompt = 239
    Const MsgInvalidFunctionPrompt = 240

#End Region

    ''' <summary>
    ''' InitializeComponent must run before any control is touched. SetFormData only fills fields
    ''' and never refers to the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False only the base class runs, so managed components are left to
        ' their own finalisation.
        If disposing Then
            ' Disposing the container disposes imgMain, the only component InitializeComponent
            ' places in it; the other controls hang off the form's Controls collection and are
            ' released by the base Dispose.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call comes last, so the form's own handle and child controls are torn down
        ' after the component container.
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents imgMain As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Step is 1, so each PerformStep moves the bar by one unit within the default 0 to 100 range
    ''' unless Minimum or Maximum is changed.
    ''' </summary>
    Friend WithEvents objProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents btnOk As System.Windows.Forms.Button
    ''' <summary>
    ''' The grid fills panLog, and its EditMode allows edits only from code; users cannot add or
    ''' delete rows, though they may reorder columns.
    ''' </summary>
    Friend WithEvents grdErrors As System.Windows.Forms.DataGridView
    Friend WithEvents panProgress As System.Windows.Forms.Panel
    ''' <summary>
    ''' The SetChildIndex calls at the end of InitializeComponent leave panLog at index 0,
    ''' panButtons at 1 and panProgress at 2. Docking is laid out from the highest index down, so
    ''' the top and bottom panels claim their strips first and panLog fills what is left. That
    ''' remainder is 253 - 49 - 86 - 35 = 83 pixels of client height.
    ''' </summary>
    Friend WithEvents panLog As System.Windows.Forms.Panel
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnDetailsUp As System.Windows.Forms.Button
    ''' <summary>
    ''' It shares btnDetailsUp's location and size. Because panButtons adds btnDetailsDown before
    ''' btnDetailsUp, it has the lower child index and is drawn in front when both are visible.
    ''' </summary>
    Friend WithEvents btnDetailsDown As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdEventRun))
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.imgMain = New System.Windows.Forms.ImageList(Me.components)
        Me.objProgress = New System.Windows.Forms.ProgressBar()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnDetailsUp = New System.Windows.Forms.Button()
        Me.grdErrors = New System.Windows.Forms.DataGridView()
        Me.panProgress = New System.Windows.Forms.Panel()
        Me.panLog = New System.Windows.Forms.Panel()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnDetailsDown = New System.Windows.Forms.Button()
        CType(Me.grdErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panProgress.SuspendLayout()
        Me.panLog.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ForeColor = System.Drawing.Color.Red
        Me.lblProgress.Location = New System.Drawing.Point(3, 16)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(402, 24)
        Me.lblProgress.TabIndex = 0
        Me.lblProgress.Tag = "ST6"
        Me.lblProgress.Text = "Executing Retrievals.  Please be patient."
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'imgMain
        '
        Me.imgMain.ImageStream = CType(resources.GetObject("imgMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgMain.Images.SetKeyName(0, "")
        '
        'objProgress
        '
        Me.objProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.objProgress.Location = New System.Drawing.Point(8, 48)
        Me.objProgress.Name = "objProgress"
        Me.objProgress.Size = New System.Drawing.Size(392, 23)
        Me.objProgress.Step = 1
        Me.objProgress.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(248, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Tag = "ST3"
        Me.btnOk.Text = "OK"
        '
        'btnDetailsUp
        '
        Me.btnDetailsUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetailsUp.Image = CType(resources.GetObject("btnDetailsUp.Image"), System.Drawing.Image)
        Me.btnDetailsUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDetailsUp.Location = New System.Drawing.Point(328, 6)
        Me.btnDetailsUp.Name = "btnDetailsUp"
        Me.btnDetailsUp.Size = New System.Drawing.Size(75, 23)
        Me.btnDetailsUp.TabIndex = 1
        Me.btnDetailsUp.Tag = "ST4"
        Me.btnDetailsUp.Text = "Details"
        '
        'grdErrors
        '
        Me.grdErrors.AllowUserToAddRows = False
        Me.grdErrors.AllowUserToDeleteRows = False
        Me.grdErrors.AllowUserToOrderColumns = True
        Me.grdErrors.AllowUserToResizeRows = False
        Me.grdErrors.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdErrors.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdErrors.CausesValidation = False
        Me.grdErrors.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdErrors.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdErrors.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErrors.Location = New System.Drawing.Point(0, 0)
        Me.grdErrors.MultiSelect = False
        Me.grdErrors.Name = "grdErrors"
        Me.grdErrors.RowHeadersVisible = False
        Me.grdErrors.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdErrors.Size = New System.Drawing.Size(408, 83)
        Me.grdErrors.TabIndex = 5
        Me.grdErrors.Tag = "UG2"
        '
        'panProgress
        '
        Me.panProgress.Controls.Add(Me.objProgress)
        Me.panProgress.Controls.Add(Me.lblProgress)
        Me.panProgress.Dock = System.Windows.Forms.DockStyle.Top
        Me.panProgress.Location = New System.Drawing.Point(0, 49)
        Me.panProgress.Name = "panProgress"
        Me.panProgress.Size = New System.Drawing.Size(408, 86)
        Me.panProgress.TabIndex = 6
        '
        'panLog
        '
        Me.panLog.Controls.Add(Me.grdErrors)
        Me.panLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panLog.Location = New System.Drawing.Point(0, 135)
        Me.panLog.Name = "panLog"
        Me.panLog.Size = New System.Drawing.Size(408, 83)
        Me.panLog.TabIndex = 7
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnOk)
        Me.panButtons.Controls.Add(Me.btnDetailsDown)
        Me.panButtons.Controls.Add(Me.btnDetailsUp)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 218)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(408, 35)
        Me.panButtons.TabIndex = 8
        '
        'btnDetailsDown
        '
        Me.btnDetailsDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetailsDown.Image = CType(resources.GetObject("btnDetailsDown.Image"), System.Drawing.Image)
        Me.btnDetailsDown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDetailsDown.Location = New System.Drawing.Point(328, 6)
        Me.btnDetailsDown.Name = "btnDetailsDown"
        Me.btnDetailsDown.Size = New System.Drawing.Size(75, 23)
        Me.btnDetailsDown.TabIndex = 5
        Me.btnDetailsDown.Tag = "ST5"
        Me.btnDetailsDown.Text = "Details"
        '
        'wdEventRun
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(408, 253)
        Me.Controls.Add(Me.panLog)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.panProgress)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximumSize = New System.Drawing.Size(700, 640)
        Me.MinimumSize = New System.Drawing.Size(250, 189)
        Me.Name = "wdEventRun"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Tag = "ST1"
        Me.Text = "Run"
        Me.Controls.SetChildIndex(Me.panProgress, 0)
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panLog, 0)
        CType(Me.grdErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panProgress.ResumeLayout(False)
        Me.panLog.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' SetFormData assigns fields in the order shown. An entry that throws stops the method there,
    ''' so every field after it keeps its old value.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As SortedList)
        ' The window ID is set before any entry is read, so it is already assigned if a later cast
        ' throws.
        mstrWindowID = "EX6342"
        ' A value that is not a DataTable makes this CType throw InvalidCastException, and every
        ' later assignment is then skipped.
        mtblTaxDrillDown = CType(aobjData("TaxDrillDown"), DataTable)
        ' A missing or misspelt key leaves the field Nothing without an error, because SortedList
        ' returns Nothing and CType passes it through. The failure then appears only where the
        ' table is first used.
        mtblRetrievals = CType(aobjData("Retrievals"), DataTable)
        ' The key is the singular "Source", so a caller passing "Sources" leaves this field
        ' Nothing.
        mtblSources = CType(aobjData("Source"), DataTable)
        mtblUpdateSources = CType(aobjData("UpdateSources"), DataTable)
        mtblUpdates = CType(aobjData("Updates"), DataTable)
        mtblTables = CType(aobjData("Tables"), DataTable)
        mtblTableParms = CType(aobjData("TableParms"), DataTable)
        mobjTableResults = CType(aobjData("TableResults"), SortedList)
        ' Only DataTable and SortedList casts come before OrgCode, so a missing OrgCode key throws
        ' after these fields are already set.
        mobjDocInfo = CType(aobjData("DocInfo"), SortedList)
        ' Only this entry throws when its key is absent, since ToString is called on the Nothing
        ' that SortedList returns for a missing key; the caller must always supply OrgCode.
        mstrOrgCode = aobjData("OrgCode").ToString()
        ' The key name is "GLSecurityCodes", not "GLSecurity".
        mobjGLSecurity = CType(aobjData("GLSecurityCodes"), SortedList)
        ' CInt turns a missing Type into 0, so an absent key yields the enum member valued 0
        ' rather than an error. The same holds for Mode below.
        mobjType = CType(CInt(aobjData("Type")), AddIns.Constants.WorkbookType)
        ' The form holds these Excel references, but Dispose below disposes only the designer
        ' components and never touches them.
        ThisApplication = CType(aobjData("Application"), Microsoft.Office.Interop.Excel.Application)
        ' The workbook comes from the "ThisWorkbook" key, not "Workbook".
        mobjWorkbook = CType(aobjData("ThisWorkbook"), Microsoft.Office.Interop.Excel.Workbook)
        ' As with Type, no check confirms the integer matches a defined Mode member, so an unknown
        ' number is stored unchanged.
        mstrMode = CType(CInt(aobjData("Mode")), Mode)
    End Sub

    ''' <summary>
    ''' Each MapMessage call binds a numeric message constant to its default text. Two constants
    ''' sharing a value would make them resolve to the same phrase. The menu and toolbar constants
    ''' (101 to 145) are not mapped here.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        ' Several messages come as a short title constant paired with a longer prompt constant,
        ' for example MsgEITooLarge with MsgEITooLargePrompt and MsgGLSecurity with
        ' MsgGLSecurityPrompt.
        MapMessage(MsgUser, "User")
        MapMessage(MsgSecurityRestriction, "Security Restriction")
        ' This text starts in lower case and has no subject, so it reads as the tail of a sentence
        ' rather than a message on its own.
        MapMessage(MsgAccessSecurity, "is not allowed to process journal entries. User restricted by security option")
        MapMessage(MsgRetrieving, "Executing Retrievals")
        MapMessage(MsgInvalidOrg, "Invalid Organization")
        MapMessage(MsgInvalidEventID, "Invalid Event ID")
        MapMessage(MsgInvalidPeriod, "Invalid Period")
        MapMessage(MsgInvalidSource, "Invalid Source")
        MapMessage(MsgEventParametersRequired, "Event Information Required")
        ' Row and Column hold single words rather than sentences.
        MapMessage(MsgRow, "Row")
        MapMessage(MsgColumn, "Column")
        MapMessage(MsgExecutingUpdates, "Executing Updates")
        MapMessage(MsgUpdatingExcel, "Updating Excel")
        MapMessage(MsgProcessComplete, "Process Complete")
        MapMessage(MsgInvalidPasswordPrompt, "Protected cells cannot be updated without a valid password.")
        MapMessage(MsgInvalidPassword, "Invalid Password")
        ' The 999,999,999 limit exists only inside this text and is not built from any value in
        ' this class. Any change to the limit needs this wording changed too.
        MapMessage(MsgEITooLargePrompt, "The economic impact specified in the following cell exceeds the maximum value of 999,999,999")
        ' This is phrased as a yes/no question, like MsgNegativeImpactPrompt and
        ' MsgConfirmJEUpdatePrompt.
        MapMessage(MsgAdjustEI, "Would you like to update the economic impact to the maximum value?")
        MapMessage(MsgEITooLarge, "Economic Impact Exceeds Maximum")
        MapMessage(MsgDataChangedPrompt, "The economic impact was not updated.  The Meeting to which the spreadsheet is attached has been deleted.")
        MapMessage(MsgDataChanged, "Meeting Not Found")
        MapMessage(MsgNegativeImpact, "Negative Economic Impact")
        MapMessage(MsgNegativeImpactPrompt, "The cell value that updates the economic impact contains a negative value. Do you wish to continue and update the meeting with a negative economic impact?")
        MapMessage(MsgMeetingUpdateSuccessfulPrompt, "The update of the meeting information has completed successfully.")
        MapMessage(MsgRequiredField, "Required Field")
        MapMessage(MsgFieldNotFoundPrompt, "An Update cell was not found for the following required field")
        MapMessage(MsgBegEndRowPrompt, "Updates with multiple row selections do not have the same beginning and ending rows on the following worksheet")
        MapMessage(MsgInvalidUpdate, "Invalid Update")
        ' This text and the fiscal period text below end with a colon, as do the GL security and
        ' tax resource prompts.
        MapMessage(MsgOrganizationNotFound, "Journal Entry could not be created.  The following organization is invalid:")
        MapMessage(MsgFiscalPeriodNotFound, "Journal Entry could not be created.  The following fiscal period is invalid:")
        MapMessage(MsgOrganization, "Journal Entry Organization")
        MapMessage(MsgFiscalPeriod, "Fiscal Period")
        MapMessage(MsgFiscalYear, "Fiscal Year")
        MapMessage(MsgSource, "Journal Entry Source")
        MapMessage(MsgEntry, "Entry Number")
        MapMessage(MsgTransactionDate, "Transaction Date")
        MapMessage(MsgSpreadsheetGeneratedEntry, "Spreadsheet Generated Entry")
        MapMessage(MsgCannotExceedLength, "The length of the update value cannot exceed the following number of characters")
        ' The less-than and greater-than texts stop before any number, so the limit value is not
        ' part of the mapped phrase.
        MapMessage(MsgCannotExceedValue, "The value of the update must be less than")
        MapMessage(MsgGreaterThanValue, "The value of the update must be greater than")
        MapMessage(MsgRequiredFieldPrompt, "The following required update field could not be found or is invalid")
        MapMessage(MsgMaxNumberExceededPrompt, "The value for the following update field exceeds the maximum for the database field")
        MapMessage(MsgMinNumberExceededPrompt, "The value for the following update field is less than the minimum for the database field")
        MapMessage(MsgStringLengthRestrictionPrompt, "The value for the following update field exceeds the maximum number of characters of the database field")
        MapMessage(MsgInvalidEventPrompt, "Journal Entry could not be created. The following Event ID is invalid")
        MapMessage(MsgInvalidFunctionPrompt, "Journal Entry could not be created. The following Event - Function combination is invalid")
        ' The entry-exists and source-does-not-exist messages each have a second constant holding
        ' the follow-up instruction.
        MapMessage(MsgEntryExists, "The following Entry Number already exists")
        MapMessage(MsgEntryExists2, "Please enter a unique Journal Entry Number")
        MapMessage(MsgSourceDoesNotExist, "The following entry Source does not exist")
        MapMessage(MsgSourceDoesNotExist2, "Please enter a valid source or add the entered source to the GL Sources table")
        MapMessage(MsgJournalEntriesCreated, "Journal Entry(s) Created")
        MapMessage(MsgUpdateResults, "Update Results")
        MapMessage(MsgConfirmUpdate, "Confirm Update")
        MapMessage(MsgConfirmJEUpdatePrompt, "Are you sure you wish to create Journal Entries based on the configured updates?")
        MapMessage(MsgInvalidFormat, "The Update Value for the following field was not in a recognized format")
        MapMessage(MsgGLSecurityPrompt, "General Ledger Account Security is enabled.  Note retrievals will apply only to those accounts to which the user has access. For detail of security, see security option:")
        MapMessage(MsgGLSecurity, "GL Account Security Enabled")
        ' The list of rejected source codes is fixed wording in the message. Editing the list here
        ' changes only what the user is told.
        MapMessage(MsgFollowingSourcesInvalid, "The following sources are invalid for journal entries created from the EBMS Spreadsheet: AR, EM, IN, PA, ER, EP, EA.")
        ' This last mapping ends in a colon, like the organization and fiscal period prompts.
        MapMessage(MsgInvalidTaxPrompt, "The following tax resouce is invalid:")
    End Sub

End Class
