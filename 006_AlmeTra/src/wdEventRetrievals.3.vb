' Drives a form that edits data retrievals for the active Excel row or cell. The host must call
' SetFormData before the form loads, because the Load handler reads the mode, workbook type, sheet
' and settings window ID that SetFormData stores. On load, the form picks the target range, builds
' the title and row description, and loads workbook, sheet and column defaults through
' SpreadSheetFunctions. It then fills the controls and grids, restores splitter and tab settings,
' and removes tabs according to workbook type. CheckSecurity sets a flag that allows or withholds
' General Ledger retrieval edits. The account handlers keep the GL account and sub-account From/To
' boxes, their descriptions and the summary checkbox consistent with each other.
Imports System.Text
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Type

Partial Public Class wdEventRetrievals
    Inherits GARSAZAExcelBaseForm
    ''' <summary>
    ''' Holds the same workbook object that SetFormData also assigns to mobjUSIWorkbook, so
    ''' base-form code and this class share one instance.
    ''' </summary>
    Private mobjGARSAZAWorkbook As GARSAZAWorkbook2

    'Used in lookup statements to look up description and longdesc to build label

    'No source messages

    Public Overrides Function CheckSecurity() As Boolean
        ' Only a result of zero from HasAccess allows GL retrievals to be changed; any other value
        ' clears the flag. The base check still decides the returned result either way.
        If SecurityManager.HasAccess(mstrOrgCode, 1110, True) = 0 Then
            'if user has access to modify the retrivals in the gl worksheet
            mblnAllowGLRetrieval = True
        Else
            mblnAllowGLRetrieval = False
        End If
        Return (MyBase.CheckSecurity())
    End Function
    ''' <summary>
    ''' Every value comes from a key in the passed list. A missing "OrgCode" entry would make
    ''' ToString throw, so that key must be present.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As Collections.SortedList)
        'name of form should match the CodeName of the sheet. Will have a base form
        mstrOrgCode = aobjData("OrgCode").ToString
        mtblWorkbook = aobjData("WorkbookDefaults")
        mtblWorkSheets = aobjData("SheetDefaults")
        mtblColumns = aobjData("ColumnDefaults")
        mtblSources = aobjData("Source")
        ThisApplication = aobjData("Application")
        ThisWorkbook = aobjData("Workbook")
        ' The sheet is captured as it is active at this moment, so all later Sheet filters refer
        ' to the sheet active when SetFormData runs.
        mshActive = ThisApplication.ActiveSheet
        mobjGARSAZAWorkbook = aobjData("USIWorkbook") : mobjUSIWorkbook = mobjGARSAZAWorkbook
        ' The code name is the value matched against the Sheet column of mtblColumns in GetRowDesc
        ' and LoadDefaults.
        mstrCodeName = GARSAZAWorkbook2.GetCodeName(mshActive)
        mobjDocInfo = aobjData("DocInfo")
        mobjType = aobjData("Type")
        ' The "Mode" entry is treated as a Boolean: True selects cell mode and False selects row
        ' mode.
        If aobjData("Mode") Then
            mstrMode = Mode.Cell
        Else
            mstrMode = Mode.Row
        End If
        mtblRows = aobjData("RowDefaults")
        mtblCells = aobjData("CellDefaults")
        'set window id to load user settings
        mstrWindowID = "EX6441"
    End Sub
    ''' <summary>
    ''' Each call pairs a message identifier with its English text. MsgPrompt and MsgPromptAtRuntime
    ''' are given identical text.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMessage(MsgEventJobID, "Event/Job ID:")

        MapMessage(MsgAcceptChanges, "Changes have been made but not accepted.  Would you like to accept these changes prior to saving?")
        MapMessage(MsgSaveChanges, "Information has been changed but not saved.  Do you wish to save your changes?")
        MapMessage(MsgInfoChanged, "Apply Changes")
        MapMessage(MsgWorkBook, "Workbook")
        MapMessage(MsgSheet, "Worksheet")
        MapMessage(MsgColumn, "Column")
        MapMessage(MsgRow, "Row")
        MapMessage(MsgCell, "Cell")
        MapMessage(MsgAttachedEvent, "Selected Event")
        MapMessage(MsgAll, "*ALL")
        MapMessage(MsgNone, "*NONE")
        MapMessage(MsgCancelled, "Cancelled")
        MapMessage(MsgWaitlist, "Waitlist")
        MapMessage(MsgActive, "Active")
        MapMessage(MsgHold, "Hold")


        MapMessage(MsgUser, "User")
        MapMessage(MsgSecurityRestriction, "Security Restriction")
        MapMessage(MsgRetrievalSecurity, "is not allowed to modify General Ledger retrievals. User restricted by " &
                   "security option")
        MapMessage(MsgAnalysisDefaultLabel, "Analysis Code")

        MapMessage(MsgEvent, "EVENT MASTER")
        MapMessage(MsgSpreadsheetInformation, "SPREADSHEET DEFAULTS")
        MapMessage(MsgJournalEntries, "JOURNAL ENTRIES")
        MapMessage(MsgBudgetTransactions, "BUDGET TRANSACTIONS")
        MapMessage(MsgMeetings, "MEETINGS")
        MapMessage(MsgFunctions, "FUNCTIONS")
        MapMessage(MsgIssue, "ISSUES")
        MapMessage(MsgAccounts, "ACCOUNTS")
        MapMessage(MsgReceivables, "RECEIVABLES")
        MapMessage(MsgOrders, "ORDERS")
        MapMessage(MsgUtilization, "UTILIZATION")

        MapMessage(MsgInvalidPeriodRangePrompt, "The fiscal period range entered is invalid.  The beginning period entered cannot be higher than the end period.")
        MapMessage(MsgEnterBegAndEndRange, "Please select both a valid start and end fiscal period or clear the selections to continue.")
        MapMessage(MsgInvalidPeriodRange, "Invalid Period Range")


        MapMessage(MsgPromptAtRuntime, "Prompt at Runtime")
        MapMessage(MsgDisabled, "Disabled")
        'messages only used in this form
        MapMessage(MsgNoSourcePrompt, "Please select a Retrieval Source.")
        MapMessage(MsgNoColumnSource, "There is no source specified at the column level. Please select a valid source.")
        MapMessage(MsgNoSource, "Source Required")
        MapMessage(MsgRetrievals, "Retrievals")
        MapMessage(MsgPrompt, "Prompt at Runtime")
        MapMessage(MsgRelativeWorkbook, "Relative to Workbook")
        MapMessage(MsgRelativeWorksheet, "Relative to WorkSheet")
        MapMessage(MsgDefinedByDefault, "Defined by Default")
        'labels in default pan
        MapMessage(MsgYear, "Year")
        MapMessage(MsgPeriod, "Period")

        MapMessage(MsgUseSourceInvalid, "The Source Default referenced is invalid or does not exist.")
        MapMessage(MsgUseYearInvalid, "The Fiscal Year Default referenced is invalid or does not exist.")
        MapMessage(MsgUseEventInvalid, "The Event Information Default referenced is invalid or does not exist.")
        MapMessage(MsgUseBookingInvalid, "The Utilization Information Default referenced is invalid or does not exist.")
        MapMessage(MsgUsePeriodInvalid, "The Fiscal Period Default referenced is invalid or does not exist.")
        MapMessage(MsgInvalidReference, "Invalid Default Reference")

        MapMessage(MsgInvalidAccountRangePrompt, "The Account Range entered is invalid. The Account To must be greater then the Account From Value.")
        MapMessage(MsgInvalidAccountRange, "Invalid Account Range")

        MapMessage(MsgInvalidEventID, "Invalid Event ID")

        MapMessage(MsgInvalidSubAccountRangePrompt, "The Sub Account Range entered is invalid. The Sub Account To must be greater then the Sub Account From Value.")
        MapMessage(MsgInvalidSubAccountRange, "Invalid Sub Account Range")

        MapMessage(MsgInvalidEndDateRangePrompt, "The Event Move Out Date Range entered is invalid. The beginning date " &
                   "entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidBookDateRangePrompt, "The Booking Date Range entered is invalid. The beginning date " &
                   "entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidTransDatePrompt, "The Transaction Date Range entered is invalid. The beginning date " &
                   "entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidDateRange, "Invalid Date Range")
        MapMessage(MsgRestrictEventPrompt, "An Event Analysis spreadsheet requires event related criteria at the " &
                   "Workbook, Worksheet, Column, or Retrieval level. Please restrict the current entry by event criteria " &
                   "or reference existing defaults.")
        MapMessage(MsgTransactionCriteria, "Transaction Criteria")
        MapMessage(MsgTransactionNotApplicableToSource, "Note that the Transaction criteria entered is not " &
                   "applicable to the GL Balance source selected for the current column.  The retrieval will " &
                   "ignore any transaction information as it is applicable only for retrieving from the transaction " &
                   "detail. Do you wish to continue saving?")

        MapMessage(MsgClosed, "Closed")
        MapMessage(MsgCurrent, "Current")
        MapMessage(MsgOpen, "Open")
        MapMessage(MsgDirect, "Direct")
        MapMessage(MsgIndirect, "Indirect")
        MapMessage(MsgReleased, "Released")
        MapMessage(MsgAny, "Any")

        MapMessage(MsgEventBillTo, "Event Bill-To")
        MapMessage(MsgEventAccount, "Event")
        MapMessage(MsgOrderAccount, "Order")
        MapMessage(MsgOrderBillTo, "Order Bill-To")

        MapMessage(MsgBillable, "Billable")
        MapMessage(MsgNonBillable, "Non-Billable")

        MapMessage(MsgClassOpen, "Open")
        MapMessage(MsgClassAssignment, "Assignment")
        MapMessage(MsgClassReserved, "Reserved")
        MapMessage(MsgClassPrivate, "Private")
        MapMessage(MsgClassInternal, "Internal")
        MapMessage(MsgClassAdmin, "Administrative")
        MapMessage(MsgClassDate, "Date")



    End Sub
    Private Sub wdEventRetrievals_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"
        ' Uses the window ID set in SetFormData, which is why SetFormData must run before this
        ' handler.
        LoadSettings(mstrWindowID)

        ' Only the Event Analysis workbook type turns GL on here, and nothing in this handler
        ' turns it off. The GL and Analysis tabs are removed further down when the flag is not
        ' set.
        If mobjType = AddIns.Constants.WorkbookType.EventAnalysis Then
            mblnGLEnabled = True
        End If

        'Fix issue where event id combobox was appearing an empty dropdown
        cboEventResources.Enabled = False

        ' Billing and Event Billing workbooks never show the Utilization tab.
        If mobjType = AddIns.Constants.WorkbookType.Billing OrElse mobjType = AddIns.Constants.WorkbookType.EventBilling Then
            tabMain.TabPages.Remove(tabUtilization)
        End If
        mstrType = "GL"
        'get max amount of periods from GL200 screen
        mintMaxPeriod = SpreadSheetFunctions.GetGLTotalPeriods(mstrOrgCode)
        'determine which mode (row or col) then set reference
        Select Case mstrMode
            ' In row mode the retrieval targets the whole row; in cell mode it targets only the
            ' active cell. mrngActive must be set before the steps below, since GetRowDesc and
            ' LoadDefaults read its row and column.
            Case Mode.Row
                mrngActive = ThisApplication.ActiveCell.EntireRow
            Case Mode.Cell
                mrngActive = ThisApplication.ActiveCell

        End Select
        'sets Variables or/and control property values that will come in handy later
        SetReferenceVariables()
        LoadRetrievalDatamaps()
        'put the selected row in the title
        If mstrMode = Mode.Row Then
            ' For active row 12 the title reads phrase 1007, then " 12 ", then phrase 1028.
            Me.Text = GARSAZAOffice.Phrases.LookUp(1007) & " " & CType(mrngActive.Row, String) & " " & GARSAZAOffice.Phrases.LookUp(1028)
            lblRowDesc.Text = GetRowDesc()
            objToolTip.SetToolTip(lblRowDesc, lblRowDesc.Text)
            ' A successful GetRowDesc always starts with the row caption. The label is therefore
            ' hidden only when that call failed and returned nothing.
            If lblRowDesc.Text = String.Empty Then lblRowDesc.Visible = False
        Else
            ' Absolute markers are removed from the A1 address, so $C$5 appears as C5.
            Me.Text = GARSAZAOffice.Phrases.LookUp(1008) & " " & mrngActive.Address(, , Excel.XlReferenceStyle.xlA1).Replace("$", "") & " " & GARSAZAOffice.Phrases.LookUp(1028)
            lblRowDesc.Visible = False
        End If

        'load the defaults
        LoadDefaults()
        LoadControls()
        LoadEvents()
        EnableDisableControls()
        LoadRetrievalsDataGridView()
        LoadSplitterAndTabSettings()
        ' Apply starts disabled, so freshly loaded values are not treated as pending changes.
        btnApply.Enabled = False
        btnSelGlAcct1.Visible = False
        btnSelGLAcct2.Visible = False

        If Not mblnGLEnabled Then
            tabMain.TabPages.Remove(tabGL)
            tabMain.TabPages.Remove(tabAnalysis)
        Else
            ' When GL is kept, the summary box starts disabled. SetAccount1 enables it only for an
            ' account whose level is above zero.
            chkSummary.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Splitter positions are stored as percentages. Values from 25 to 99 are used as they are; any
    ''' other number becomes 25. A missing element leaves 24 for the defaults splitter and 25 for
    ''' the retrievals splitter. Non-numeric text raises an exception that these handlers do not
    ''' catch.
    ''' </summary>
    Private Sub LoadSplitterAndTabSettings()
        Try
            mintDefaultsSplitter = CType(OtherSettings("")("VerticalBar1Position").InnerText, Integer)
            If mintDefaultsSplitter <= 24 OrElse mintDefaultsSplitter >= 100 Then
                'split defaults screen 25% of the way down
                mintDefaultsSplitter = 25
            End If
        Catch ex As NullReferenceException
            'Error thrown if element not created yet
            mintDefaultsSplitter = 24
        Finally
            ' Runs whether or not the read succeeded. For example, a stored value of 40 with a
            ' 500-pixel container gives a top panel 200 pixels high.
            panTop.Height = panContainer.Height * (mintDefaultsSplitter / 100)
        End Try
        mintDefaultsSplitter = 24

        Try
            mintRetrievalsSplitter = CType(OtherSettings("")("VerticalBar2Position").InnerText, Integer)
            If mintRetrievalsSplitter <= 24 OrElse mintRetrievalsSplitter >= 100 Then
                'Put bar about a quarter of the way down
                mintRetrievalsSplitter = 25
            End If
        Catch ex As NullReferenceException
            'Element not created in user file yet
            mintRetrievalsSplitter = 25
        Finally
            ' The grid height is the chosen percentage of the bottom panel, so 25 on a 400-pixel
            ' panel gives 100 pixels.
            grdRetrievals.Height = panBottom.Height * (mintRetrievalsSplitter / 100)
        End Try
        mintRetrievalsSplitter = 25

        Dim aelmTab As Xml.XmlElement = OtherSettings("DefaultTab")
        If aelmTab IsNot Nothing Then
            ' Text that matches none of these constants leaves the tab selection unchanged.
            Select Case aelmTab.InnerText
                Case ConAnalysis
                    tabMain.SelectedTab = tabAnalysis
                Case ConGLAccounts
                    tabMain.SelectedTab = tabGL
                Case ConEvent
                    tabMain.SelectedTab = tabEvent
                Case ConIssues
                    tabMain.SelectedTab = tabIssues
                Case ConOrders
                    tabMain.SelectedTab = tabOrders
                Case ConReceivables
                    tabMain.SelectedTab = tabReceivables
                Case ConUtilization
                    tabMain.SelectedTab = tabUtilization
            End Select

        Else
            ' When no DefaultTab element exists, one holding the event tab constant is appended to
            ' the same settings node the splitter values come from. The current selection is not
            ' changed on this run.
            aelmTab = OtherSettings("").OwnerDocument.CreateElement("DefaultTab")

            aelmTab.InnerText = ConEvent
            OtherSettings("").AppendChild(aelmTab)

        End If
    End Sub
    ''' <summary>
    ''' Builds a caption from every column on this sheet flagged ContainsRowDesc, read from the
    ''' active row in column order. For example, cells "Travel" and "Q1" in columns 1 and 3 of row
    ''' 12 give the caption, ":", then " Travel Q1".
    ''' </summary>
    Private Function GetRowDesc() As String
        Dim objDescription As StringBuilder
        objDescription = New StringBuilder
        Try
            ' Filter and sort are applied to the shared DefaultView of mtblColumns and are cleared
            ' again in the Finally block.
            mtblColumns.DefaultView.RowFilter = "ContainsRowDesc = True AND Sheet = '" & mstrCodeName & "'"
            mtblColumns.DefaultView.Sort = "Column"
            objDescription.Append(GARSAZAOffice.Phrases.LookUp(1007) & " " & CType(mrngActive.Row, String) & " " & GARSAZAOffice.Phrases.LookUp(1028) & ":")
            For Each objRowView As DataRowView In mtblColumns.DefaultView
                Dim intColumn As Integer = CInt(objRowView("Column"))
                Dim objCell As Excel.Range = CType(mrngActive.Worksheet.Cells(mrngActive.Row, intColumn), Excel.Range)
                Dim strText As String
                Try
                    ' Any failure reading, converting or trimming a cell value leaves empty text
                    ' for that cell.
                    strText = CStr(objCell.Value).Trim
                Catch ex As Exception
                    strText = ""
                End Try
                ' The caption prefix makes the builder non-empty, so each non-empty cell text is
                ' preceded by one space and empty cells add nothing.
                If objDescription.Length > 0 AndAlso strText <> String.Empty Then objDescription.Append(" ")
                objDescription.Append(strText)
            Next
            GetRowDesc = objDescription.ToString
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' Clears the filter and sort even after an error, so other readers of this view see
            ' every row again.
            mtblColumns.DefaultView.RowFilter = ""
            mtblColumns.DefaultView.Sort = ""
        End Try
    End Function

    '********  Account selection routines ********************************************************************
    Private Sub btnSelGlAcct1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelGlAcct1.Click
        OpenSelectGLAccount(False, 1)
    End Sub

    Private Sub btnSelGlAcct2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelGLAcct2.Click
        OpenSelectGLAccount(False, 2)
    End Sub

    Private Sub btnSelSubAcct1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelSubAcct1.Click
        OpenSelectGLAccount(True, 1)
    End Sub

    Private Sub btnSelSubAcct2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelSubAcct2.Click
        OpenSelectGLAccount(True, 2)
    End Sub

    Private Sub OpenSelectGLAccount(ByVal ablnSubAccount As Boolean, ByVal aintButton As Integer)
        Dim aParameters As New Collections.SortedList
        Try
            Exit Sub

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' With e set, the handler takes the picked account. With e Nothing, it works from the typed
    ''' From code: a "*" wildcard clears and disables the To side, while any other code is looked up
    ''' to get its description and level. An unknown code leaves a blank description and level 0.
    ''' </summary>
    Private Sub SetAccount1(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        Dim intLevel As Integer
        Dim ardrAccount As DataRow
        intLevel = 0
        If Not e Is Nothing Then
            txtAccountFrom.Text = e.AccountCode
            lblFromAccountVal.Text = e.AccountDescription
            intLevel = e.AccountLevel
            ' A sub account picked with the account is copied only when From Sub is not yet
            ' checked; otherwise the existing sub account entry is kept.
            If e.SubAccountCode.Trim <> String.Empty AndAlso chkFromSub.Checked = False Then
                chkFromSub.Checked = True
                txtSubAccountFrom.Text = e.SubAccountCode
            End If
        Else
            If txtAccountFrom.Text.IndexOf("*") >= 0 Then
                lblFromAccountVal.Text = ""
                txtAccountTo.Enabled = False
                txtAccountTo.Text = ""
                lblToAccountVal.Text = ""
            Else
                ardrAccount = SpreadSheetFunctions.GetGLAccountRow(GetOrg(Nothing), txtAccountFrom.Text.Trim, " ")
                If Not ardrAccount Is Nothing Then
                    lblFromAccountVal.Text = DenullString(ardrAccount("GL001_DESC"))
                    intLevel = DenullInteger(ardrAccount("GL001_LEVEL"))
                Else
                    lblFromAccountVal.Text = ""
                End If
            End If

        End If
        ' Fills an empty To only for a detail account. For From "1000" at level 0, To becomes
        ' "1000"; at level 2 the summary box is checked instead.
        If txtAccountTo.Text.Trim = String.Empty Then
            If intLevel > 0 Then
                chkSummary.Checked = True
            Else
                txtAccountTo.Text = txtAccountFrom.Text
                lblToAccountVal.Text = lblFromAccountVal.Text
            End If
        End If
        If chkFromSub.Checked AndAlso txtSubAccountTo.Text.Trim = String.Empty Then
            txtSubAccountTo.Text = txtSubAccountFrom.Text
        End If

        ' Summary is available only for accounts above level zero. A checked summary or a wildcard
        ' From leaves no To account, so To is cleared and disabled.
        mblnSummaryAccount = intLevel > 0
        chkSummary.Enabled = mblnSummaryAccount
        If chkSummary.Enabled = False Then chkSummary.Checked = False
        If chkSummary.Checked OrElse txtAccountFrom.Text.IndexOf("*") >= 0 Then
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
            txtAccountTo.Enabled = False
        Else
            txtAccountTo.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Copies the picked sub account into From and mirrors it into To only when To is still empty.
    ''' A Nothing argument changes nothing.
    ''' </summary>
    Private Sub SetSubAccount1(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        If Not e Is Nothing Then
            txtSubAccountFrom.Text = e.SubAccountCode
            If txtSubAccountTo.Text = String.Empty Then
                txtSubAccountTo.Text = txtSubAccountFrom.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' With no selection, the To description is refreshed from the typed code and left blank when
    ''' the code is not found.
    ''' </summary>
    Private Sub SetAccount2(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        If Not e Is Nothing Then
            txtAccountTo.Text = e.AccountCode
            lblToAccountVal.Text = e.AccountDescription
        Else
            Dim row = SpreadSheetFunctions.GetGLAccountRow(GetOrg(Nothing), txtAccountTo.Text.Trim, " ")
            If Not row Is Nothing Then
                lblToAccountVal.Text = DenullString(row("GL001_DESC"))
            Else
                lblToAccountVal.Text = ""
            End If
        End If
    End Sub
    Private Sub SetSubAccount2(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        If Not e Is Nothing Then
            txtSubAccountTo.Text = e.SubAccountCode
        End If
    End Sub
    ''' <summary>
    ''' Loads the layered defaults for the active sheet and records the source defined at column
    ''' level. The mode letter passed along is "C" for cell mode and "R" for row mode.
    ''' </summary>
    Private Sub LoadDefaults()
        Dim aSpreadsheetFunctions = New SpreadSheetFunctions()
        Dim hshCodeNames As New Hashtable
        Dim objRow As DataRow = Nothing
        Dim drRows() As DataRow
        ' Only the active sheet is mapped from code name to sheet name, so it is the only sheet
        ' whose name lookup is supplied.
        hshCodeNames.Add(mstrCodeName, mshActive.Name)
        Try
            aSpreadsheetFunctions.MaxGLPeriods = mintMaxPeriod
            aSpreadsheetFunctions.DocumentInfo = mobjDocInfo

            mtblDefaults = aSpreadsheetFunctions.LoadDefaults(ThisApplication, ThisWorkbook, mtblWorkbook, mtblWorkSheets, _
                                            mtblColumns, mstrOrgCode, hshCodeNames, False, mobjType, IIf(mstrMode = Mode.Cell, "C", "R"))
            LoadDefaultsDataGridView()
            If mstrMode = Mode.Cell Then
                ' In cell mode, the source comes from the first column-default row for the active
                ' column on this sheet.
                drRows = mtblColumns.Select("Column = " & mrngActive.Column & " AND Sheet = '" & mstrCodeName & "'")
                If drRows.Length > 0 Then objRow = drRows(0)
            Else
                ' In row mode, the loop stops at the first column row on this sheet with a
                ' non-empty Source. If none has one, objRow keeps the last row, giving an empty
                ' source. If the sheet has no rows at all, objRow stays Nothing and mstrColSource
                ' is left unchanged.
                drRows = mtblColumns.Select("Sheet = '" & mstrCodeName & "'")
                For Each objRow In drRows
                    If CType(DenullString(objRow("Source")), String) <> String.Empty Then
                        Exit For
                    End If
                Next
            End If

            If Not objRow Is Nothing Then
                mstrColSource = DenullString(objRow("Source"))
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' Resets the row filters of both default views even after an error, so each view shows
            ' all of its rows afterwards.
            mtblColumns.DefaultView.RowFilter = String.Empty
            mtblWorkSheets.DefaultView.RowFilter = String.Empty
        End Try
    End Sub

End Class
