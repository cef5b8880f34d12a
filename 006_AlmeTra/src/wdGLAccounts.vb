' A modal picker lists an organization's GL accounts, lets the user narrow them by account, sub
' account, description and account type, and raises GLAccountSelected for the chosen row. The
' caller supplies inputs through SetFormData, and CheckSecurity builds up to three security
' in-lists before the form loads. On load, the saved filter XML is read into mobjFilter and
' InitializeDisplay copies its QuickSearch elements into the controls. GetSearchCriteria writes
' the controls back into the same XML, and LoadGrid turns those elements and the security lists
' into a DataView row filter over every account the server returns. The separate options window
' can replace mobjFilter wholesale through OptionsUpdated, so mobjFilter is the state every path
' reads and writes.
Imports System.Windows.Forms
Imports System.Text
Imports AlmeTra.EBMSGlobalVariables
Imports USISecurityPermissions
Imports Bratelin.RTO
Imports System.Xml
Imports AddIns.DTO
Imports System.Collections.Generic

Public Class wdGLAccounts
    Inherits AlmeTra.USIExcelBaseForm

    ''' <summary>
    ''' Raised only by SelectAccount, after its posting-only and active checks pass, with the fields
    ''' of the current grid row.
    ''' </summary>
    Public Event GLAccountSelected As GLAccountSelectedEventHandler

#Region "Member variables"
    ''' <summary>
    ''' When set, the account type list is disabled on load and the flag is forwarded to the options
    ''' window.
    ''' </summary>
    Private mblnExpRevFilter As Boolean
	''' <summary>
	''' When set, SelectAccount rejects any row whose GL001_LEVEL is not 0.
	''' </summary>
	Private mblnPostingOnly As Boolean
	''' <summary>
	''' Stays False until the Load handler has finished, so CheckedChanged on chkUseOptions does not
	''' reload the grid during setup.
	''' </summary>
	Private mblnLoaded As Boolean
    ''' <summary>
    ''' Optional caller input; when set, SelectAccount rejects rows whose GL001_SUB_STS is not "A".
    ''' </summary>
    Private mblnDoNotAllowInactive As Boolean
    ''' <summary>
    ''' A non-empty value preselects the Equals operand and fills the account box with this value
    ''' when the display is initialized.
    ''' </summary>
    Private mstrAccountForSubSelection As String
    ''' <summary>
    ''' Parenthesized in-lists built by CheckSecurity, one for each of the three access checks.
    ''' LoadGrid applies each list to its matching GL001_SEC_CODE column only while the matching
    ''' mblnGLSecurityOn flag is True.
    ''' </summary>
    Private mstrGLSecurity As String = ""
    Private mstrGLSecurity2 As String = ""
    Private mstrGLSecurity3 As String = ""
    ''' <summary>
    ''' Root filter element whose QuickSearch children hold every criterion. It is read by
    ''' InitializeDisplay and LoadGrid, rewritten by GetSearchCriteria, and replaced by
    ''' OptionsUpdated.
    ''' </summary>
    Private mobjFilter As XmlNode
	''' <summary>
	''' Options element; its AutoRefresh child decides whether the grid loads at startup and after
	''' the options window closes.
	''' </summary>
	Private mobjOptions As XmlNode
	Private mintLevelCount As Integer
    Private mobjLevelSpaces As New Hashtable()
    Private mblnGLSecurityOn As Boolean
    Private mblnGLSecurityOn2 As Boolean
    Private mblnGLSecurityOn3 As Boolean
    Private mblnAutoRefresh As Boolean
    ''' <summary>
    ''' Passed to the server query; when non-empty, the Load handler forces chkUseOptions on and
    ''' locks it.
    ''' </summary>
    Private mstrBookControlFilter As String
#End Region

#Region "Global variables"
    ''' <summary>
    ''' Message IDs resolved through MapMessage and LookupMessage. Only some of them, such as the
    ''' account, operand and security texts, get default text in BuildPhraseMap.
    ''' </summary>
    Const MsgOptionsOn As Integer = 100
    Const MsgOptionsOff As Integer = 101
    Const MsgMnuFile As Integer = 111
    Const MsgMnuFileSave As Integer = 112
    Const MsgMnuFileClose As Integer = 113
    Const MsgMnuHelp As Integer = 114
    Const MsgTlbHelp As Integer = 115
    Const MsgExpand As Integer = 116
    Const MsgCollapse As Integer = 117
    Const MsgHide As Integer = 118
    Const MsgShow As Integer = 119
    Const MsgSort As Integer = 120
    Const MsgWrapText As Integer = 121
    Const MsgWrapHeading As Integer = 122
	Const MsgSummary As Integer = 123
	Const MsgDetail As Integer = 124
    Const MsgRequired As Integer = 125
    Const MsgOptional As Integer = 126
	Const MsgVariable As Integer = 127
	Const MsgActive As Integer = 128
	Const MsgInactive As Integer = 129
	Const MsgAccount As Integer = 130
	Const MsgAccounts As Integer = 131
	Const MsgAsset As Integer = 132
	Const MsgLiability As Integer = 133
	Const MsgRevenue As Integer = 134
	Const MsgExpense As Integer = 135
	Const MsgEquity As Integer = 136
	Const MsgStatistical As Integer = 137
	Const MsgSuspense As Integer = 138
	Const MsgRE As Integer = 139
	Const MsgPostingOnly As Integer = 140
	Const MsgEvent As Integer = 141
	Const MsgEventType As Integer = 142
	Const MsgSpace As Integer = 143
	Const MsgSubAccount As Integer = 144
    Const MsgCustomer As Integer = 145
    Const MsgMembership As Integer = 146
    Const MsgPersonnel As Integer = 147
	Const MsgSupplier As Integer = 148
	Const MsgEnterAccount As Integer = 149
	Const MsgFieldRequired As Integer = 150
	Const MsgEnterSubAccount As Integer = 151
	Const MsgEquals As Integer = 152
	Const MsgContains As Integer = 153
	Const MsgStartsWith As Integer = 154
    Const MsgRange As Integer = 155
    Const MsgIgnore As Integer = 156
	Const MsgSelectPostingOnly As Integer = 157
	Const MsgSelectAccount As Integer = 158
	Const MsgDebit As Integer = 159
    Const MsgCredit As Integer = 160
    Const MsgC1TblMore As Integer = 170
    Const MsgC1TblCustomizeToolbarOptions As Integer = 171
    Const MsgC1TblCustomizeAddRemoveItems As Integer = 172
    Const MsgC1TblCustomizeReset As Integer = 173
    Const MsgC1TblCustomizeCustomize As Integer = 174
    Const MsgC1TblMoreMdiChildren As Integer = 175
    Const MsgMnuFileEditDictionary As Integer = 176
    Const MsgMnuWindow As Integer = 178
    Const MsgMnuRecent As Integer = 179
    Const MsgMnuRecentAccount As Integer = 180
    Const MsgMnuRecentEvent As Integer = 181
	Const MsgMnuRecentOrder As Integer = 182
	Const MsgUser As Integer = 201
    Const MsgGLSecurity As Integer = 202
    Const MsgSecurityRestriction As Integer = 203
	Const MsgGLSecurityEnabled As Integer = 204
	Const MsgSelectActiveOnly As Integer = 205
	Const MsgRegion As Integer = 206

#End Region


	Public Sub New()
		MyBase.New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    ''' <summary>
    ''' Registers the default text behind each message ID, so that LookupMessage calls such as those
    ''' in SelectAccount resolve to these strings.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMessage(MsgAccount, "Account")
        MapMessage(MsgAccounts, "Accounts")
        MapMessage(MsgOptionsOn, "On")
        MapMessage(MsgOptionsOff, "Off")
        MapMessage(MsgSummary, "Summary")
        MapMessage(MsgDetail, "Detail")
        MapMessage(MsgRequired, "Required")
        MapMessage(MsgOptional, "Optional")
        MapMessage(MsgVariable, "Variable")
        MapMessage(MsgActive, "Active")
        MapMessage(MsgInactive, "Inactive")
        MapMessage(MsgAsset, "Asset")
        MapMessage(MsgLiability, "Liability")
        MapMessage(MsgRevenue, "Revenue")
        MapMessage(MsgExpense, "Expense")
        MapMessage(MsgEquity, "Equity")
        MapMessage(MsgStatistical, "Statistical")
        MapMessage(MsgSuspense, "Suspense")
        MapMessage(MsgRE, "RE")
        MapMessage(MsgEvent, "Event")
        MapMessage(MsgEventType, "Event Type")
        MapMessage(MsgSpace, "Space")
        MapMessage(MsgSubAccount, "Sub Account")
        MapMessage(MsgCustomer, "Customer")
        MapMessage(MsgMembership, "Membership")
        MapMessage(MsgPersonnel, "Personnel")
        MapMessage(MsgSupplier, "Supplier")
        MapMessage(MsgRegion, "Region")
        MapMessage(MsgPostingOnly, "Posting Accounts Only")
        MapMessage(MsgEnterAccount, "Please enter an account to filter the displayed list.")
        MapMessage(MsgFieldRequired, "Field Required")
        MapMessage(MsgEnterSubAccount, "Please enter a sub account to filter the displayed list.")
        MapMessage(MsgEquals, "Equals")
        MapMessage(MsgContains, "Contains")
        MapMessage(MsgStartsWith, "Starts With")
        MapMessage(MsgRange, "Range")
        MapMessage(MsgIgnore, "Ignore")
        MapMessage(MsgSelectAccount, "Select Account")
        MapMessage(MsgSelectPostingOnly, "You have selected a summary account. Please select a posting account and try your request again.")
        MapMessage(MsgDebit, "Debit")
        MapMessage(MsgCredit, "Credit")
        MapMessage(MsgUser, "User")
        MapMessage(MsgSecurityRestriction, "Security Restriction")
        MapMessage(MsgGLSecurity, "is not allowed to view GL Accounts. User restricted by security option")
        MapMessage(MsgGLSecurityEnabled, "GL Account Security Enabled")
        MapMessage(MsgSelectActiveOnly, "You have selected an inactive account. Please select an active account and try your request again.")
    End Sub

    ''' <summary>
    ''' Copies caller inputs into fields before the form loads. The keys OrgCode, PostingOnly,
    ''' ExpRev, BookControlFilter and GLAccount are read directly, and DoNotAllowInactive is
    ''' optional and defaults to False. The window ID set here is the key LoadSettings uses for
    ''' saved settings.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As SortedList)
        mstrWindowID = "GL5390"
        mstrOrgCode = CStr(aobjData("OrgCode"))
        mblnPostingOnly = CBool(aobjData("PostingOnly"))
        mblnExpRevFilter = CBool(aobjData("ExpRev"))
        mstrBookControlFilter = CStr(aobjData("BookControlFilter"))
        mstrAccountForSubSelection = StdFuncs.DenullString(aobjData("GLAccount"))
        If aobjData.Contains("DoNotAllowInactive") Then
            mblnDoNotAllowInactive = CBool(aobjData("DoNotAllowInactive"))
        Else
            mblnDoNotAllowInactive = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the same decision three times, for the access codes 4203, 4204 and 4205, setting one
    ''' on/off flag and one in-list for each. The first check that refuses access shows a message
    ''' and returns False before the later checks run. The base check is reached only when all three
    ''' pass.
    ''' </summary>
    Public Overrides Function CheckSecurity() As Boolean
        Dim strDescription As String
        Dim objView As DataView
        Dim objList As New ArrayList
        ' Decides what happens when HasAccess returns anything other than 0, 1 or 5. When the flag
        ' is set, the security is turned on with a '*NONE' list; otherwise the user sees a message
        ' and the check fails.
        Dim blnUnion As Boolean = ExcelReportingIntegrations.GLSecurityIsUnion(mstrOrgCode, "")

        objList = New ArrayList
        ' HasAccess results: 0 leaves the security filter off, 1 turns it on without building a
        ' list, and 5 defers to the detail state. Any other value falls to the Case Else below.
        Dim intAccess As Integer = Convert.ToInt32(SecurityManager.HasAccess(mstrOrgCode, 4203, True))
        Dim enmDetails As AccessDetailState
        Select Case intAccess
            Case 0
                mblnGLSecurityOn = False
            Case 1
                mblnGLSecurityOn = True
            Case 5
                ' With AllDetails, the filter is off. With DetailsAssigned, the MM911_VALUE of
                ' each detail row goes into the in-list. With NoDetails, the list holds only
                ' '*NONE', so only rows whose security code equals that literal pass.
                enmDetails = SecurityManager.HasDetails(mstrOrgCode, 4203)
                Select Case enmDetails
                    Case AccessDetailState.AllDetails
                        mblnGLSecurityOn = False
                    Case AccessDetailState.DetailsAssigned
                        mblnGLSecurityOn = True
                        objView = SecurityManager.GetDetailAccessView(mstrOrgCode, 4203)
                        For Each objRow As DataRowView In objView
                            objList.Add(CStr(objRow("MM911_VALUE")))
                        Next
                        ' CreateInList turns the collected values into the parenthesized list that
                        ' LoadGrid appends after "IN".
                        mstrGLSecurity = StdFuncs.CreateInList(objList, True, True)
                    Case AccessDetailState.NoDetails
                        mblnGLSecurityOn = True
                        mstrGLSecurity = "('*NONE')"
                    Case Else
                        mblnGLSecurityOn = True
                End Select
            Case Else
                If blnUnion Then
                    mblnGLSecurityOn = True
                    mstrGLSecurity = "('*NONE')"
                Else
                    strDescription = SecurityManager.Description(4203)
                    MsgBox(USIOffice.Phrases.LookUp(1011) & " " & USIOffice.UserID & " " & USIOffice.Phrases.LookUp(1315) & " " & strDescription & ".", MsgBoxStyle.OkOnly, USIOffice.Phrases.LookUp(1012))
                    Return False
                End If
        End Select

        ' A fresh list is needed so values from the first check do not leak into the second
        ' check's in-list.
        objList = New ArrayList
        Dim intAccess2 As Integer = Convert.ToInt32(SecurityManager.HasAccess(mstrOrgCode, 4204, True))
        Select Case intAccess2
            Case 0
                mblnGLSecurityOn2 = False
            Case 1
                mblnGLSecurityOn2 = True
            Case 5
                Dim enmDetails2 As AccessDetailState = SecurityManager.HasDetails(mstrOrgCode, 4204)
                Select Case enmDetails2
                    Case AccessDetailState.AllDetails
                        mblnGLSecurityOn2 = False
                    Case AccessDetailState.DetailsAssigned
                        mblnGLSecurityOn2 = True
                        objView = SecurityManager.GetDetailAccessView(mstrOrgCode, 4204)
                        For Each objRow As DataRowView In objView
                            objList.Add(CStr(objRow("MM911_VALUE")))
                        Next
                        mstrGLSecurity2 = StdFuncs.CreateInList(objList, True, True)
                    Case AccessDetailState.NoDetails
                        mblnGLSecurityOn2 = True
                        mstrGLSecurity2 = "('*NONE')"
                    Case Else
                        mblnGLSecurityOn2 = True
                End Select
            Case Else
                If blnUnion Then
                    mblnGLSecurityOn2 = True
                    mstrGLSecurity2 = "('*NONE')"
                Else
                    strDescription = SecurityManager.Description(4204)
                    MsgBox(USIOffice.Phrases.LookUp(1011) & " " & USIOffice.UserID & " " & USIOffice.Phrases.LookUp(1315) & " " & strDescription & ".", MsgBoxStyle.OkOnly, USIOffice.Phrases.LookUp(1012))
                    Return False
                End If
        End Select

        ' The third check inlines the HasAccess call but otherwise mirrors the two above, filling
        ' the third flag and list.
        objList = New ArrayList
        Select Case Convert.ToInt32(SecurityManager.HasAccess(mstrOrgCode, 4205, True))
            Case 0
                mblnGLSecurityOn3 = False
            Case 1
                mblnGLSecurityOn3 = True
            Case 5
                Dim enmDetails3 As AccessDetailState = SecurityManager.HasDetails(mstrOrgCode, 4205)
                Select Case enmDetails3
                    Case AccessDetailState.AllDetails
                        mblnGLSecurityOn3 = False
                    Case AccessDetailState.DetailsAssigned
                        mblnGLSecurityOn3 = True
                        objView = SecurityManager.GetDetailAccessView(mstrOrgCode, 4205)
                        For Each objRow As DataRowView In objView
                            objList.Add(CStr(objRow("MM911_VALUE")))
                        Next
                        mstrGLSecurity3 = StdFuncs.CreateInList(objList, True, True)
                    Case AccessDetailState.NoDetails
                        mblnGLSecurityOn3 = True
                        mstrGLSecurity3 = "('*NONE')"
                    Case Else
                        mblnGLSecurityOn3 = True
                End Select
            Case Else
                If blnUnion Then
                    mblnGLSecurityOn3 = True
                    mstrGLSecurity3 = "('*NONE')"
                Else
                    strDescription = SecurityManager.Description(4205)
                    MsgBox(USIOffice.Phrases.LookUp(1011) & " " & USIOffice.UserID & " " & USIOffice.Phrases.LookUp(1315) & " " & strDescription & ".", MsgBoxStyle.OkOnly, USIOffice.Phrases.LookUp(1012))
                    Return False
                End If
        End Select

        Return MyBase.CheckSecurity()
    End Function

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        SelectAccount(True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Refresh always queries with the current on-screen criteria, regardless of the AutoRefresh
    ''' option.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        LoadGrid(False)
    End Sub

    ''' <summary>
    ''' Hands the current filter, options and all three security settings to the filter window. The
    ''' OptionsChanged handler is attached before the window opens so that its changes reach
    ''' OptionsUpdated.
    ''' </summary>
    Private Sub btnOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        Dim objForm As USIExcelBaseForm
        Dim objData As New SortedList
        objData.Add("OrgCode", mstrOrgCode)
        objData.Add("Filter", mobjFilter)
        objData.Add("Options", mobjOptions)
        objData.Add("ExpRev", mblnExpRevFilter)
        objData.Add("GLSecurity", mblnGLSecurityOn)
        objData.Add("SecurityInList", mstrGLSecurity)
        objData.Add("GLSecurity2", mblnGLSecurityOn2)
        objData.Add("SecurityInList2", mstrGLSecurity2)
        objData.Add("GLSecurity3", mblnGLSecurityOn3)
        objData.Add("SecurityInList3", mstrGLSecurity3)
        objData.Add("AutoRefreshVisible", True)
        objForm = WindowManager.Ref().CreateForm("wdGLAccountsFilter", EBMSGlobalVariables.gstrAppStartUp & EBMSGlobalVariables.gstrAssemblyFolder & "USIFIN00.dll", objData, False, False, Nothing)
        AddEventHandler(objForm, "OptionsChanged", New OptionsChangedEventHandler(AddressOf OptionsUpdated))
        WindowManager.Ref().OpenWindow(objForm, True)
    End Sub

    ''' <summary>
    ''' The caption swaps between two phrases. The reload is skipped while mblnLoaded is False,
    ''' because the Load handler may set Checked before the filter and controls exist.
    ''' </summary>
    Private Sub chkUseOptions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseOptions.CheckedChanged
        If chkUseOptions.Checked Then
            chkUseOptions.Text = USIOffice.Phrases.LookUp(1278)
        Else
            chkUseOptions.Text = USIOffice.Phrases.LookUp(1279)
        End If
        If mblnLoaded Then
            LoadGrid(False)
        End If
    End Sub

    Private Sub grdGLAccountList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGLAccountList.DoubleClick
        SelectAccount(True)
    End Sub

    Private Sub txtDescription_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.Enter
        txtDescription.SelectAll()
    End Sub

    Private Sub txtAccountTo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountTo.Enter
        txtAccountTo.SelectAll()
    End Sub

    Private Sub txtAccountFrom_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountFrom.Enter
        txtAccountFrom.SelectAll()
    End Sub

    ''' <summary>
    ''' Rebuilds every QuickSearch element in mobjFilter from the current control values. It returns
    ''' True whenever it finishes; exceptions propagate to the caller after the cursor is restored.
    ''' </summary>
    Private Function GetSearchCriteria() As Boolean
        Dim intIndex As Integer
        Dim strDescription As String
        Dim objElement As XmlElement
        Dim strFrom, strTo As String
        Dim sbDescriptions As New StringBuilder
        Dim sbInList As New StringBuilder

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            ' Walks backwards so that removing a child does not shift the indexes still to be
            ' visited. Afterwards no old criterion survives to mix with the new ones.
            For intIndex = mobjFilter.ChildNodes.Count - 1 To 0 Step -1
                objElement = CType(mobjFilter.ChildNodes.Item(intIndex), XmlElement)
                If objElement.Name = "QuickSearch" Then
                    mobjFilter.RemoveChild(objElement)
                End If
            Next

            ' Stores the chosen operand codes themselves, under ACCT_OPERAND and SUB_OPERAND, so
            ' InitializeDisplay can restore the combo boxes even when no value was typed.
            If CStr(cboAccountOp.SelectedValue) <> "SEP" Then
                SetQuickSearch("ACCT_OPERAND", "=", CStr(cboAccountOp.SelectedValue), mobjFilter)
            End If
            If CStr(cboSubAccountOp.SelectedValue) <> "SEP" Then
                SetQuickSearch("SUB_OPERAND", "=", CStr(cboSubAccountOp.SelectedValue), mobjFilter)
            End If

            strFrom = txtAccountFrom.Text.Trim()
            strTo = txtAccountTo.Text.Trim()
            ' Each operand maps to one element, for example ST with "10" gives GL001_ACCOUNT / ST
            ' / 10. IG adds nothing, and an empty From box adds nothing for EQ, ST or CO.
            Select Case StdFuncs.DenullString(cboAccountOp.SelectedValue)
                Case "IG"
                Case "EQ"
                    If strFrom <> String.Empty Then
                        SetQuickSearch("GL001_ACCOUNT", "=", strFrom, mobjFilter)
                    End If
                Case "ST"
                    If strFrom <> String.Empty Then
                        SetQuickSearch("GL001_ACCOUNT", "ST", strFrom, mobjFilter)
                    End If
                Case "CO"
                    If strFrom <> String.Empty Then
                        SetQuickSearch("GL001_ACCOUNT", "CO", strFrom, mobjFilter)
                    End If
                ' A range may be open on one side: From "1000" with an empty To adds only ">=
                ' 1000". Both boxes empty adds nothing.
                Case "RA"
                    If strFrom <> String.Empty OrElse strTo <> String.Empty Then
                        If strFrom <> String.Empty Then
                            SetQuickSearch("GL001_ACCOUNT", ">=", strFrom, mobjFilter)
                        End If
                        If strTo <> String.Empty Then
                            SetQuickSearch("GL001_ACCOUNT", "<=", strTo, mobjFilter)
                        End If
                    End If
            End Select

            strFrom = txtSubAccountFrom.Text.Trim()
            strTo = txtSubAccountTo.Text.Trim()
            ' Same operand handling as for the account, applied to the sub account column.
            Select Case StdFuncs.DenullString(cboSubAccountOp.SelectedValue)
                Case "IG"
                Case "EQ"
                    If strFrom <> String.Empty Then
                        SetQuickSearch("GL001_SUB_ACCOUNT", "=", strFrom, mobjFilter)
                    End If
                Case "ST"
                    If strFrom <> String.Empty Then
                        SetQuickSearch("GL001_SUB_ACCOUNT", "ST", strFrom, mobjFilter)
                    End If
                Case "CO"
                    If strFrom <> String.Empty Then
                        SetQuickSearch("GL001_SUB_ACCOUNT", "CO", strFrom, mobjFilter)
                    End If
                Case "RA"
                    If strFrom <> String.Empty OrElse strTo <> String.Empty Then
                        If strFrom <> String.Empty Then
                            SetQuickSearch("GL001_SUB_ACCOUNT", ">=", strFrom, mobjFilter)
                        End If
                        If strTo <> String.Empty Then
                            SetQuickSearch("GL001_SUB_ACCOUNT", "<=", strTo, mobjFilter)
                        End If
                    End If
            End Select

            strDescription = txtDescription.Text.Trim()
            If strDescription <> String.Empty Then
                ' Description is stored with the LIKE operand, which LoadGrid treats as a contains
                ' match.
                SetQuickSearch("GL001_DESC", "LIKE", strDescription, mobjFilter)
            End If

            ' Collects the codes checked in the account type list into sbInList. The result is
            ' wrapped in parentheses here, so LoadGrid can append it after IN unchanged.
            mltAccountType.FillInlists(sbInList, sbDescriptions, True, False)
            If sbInList.Length > 0 Then
                SetQuickSearch("GL001_ACCT_TYPE", "IN", "(" & sbInList.ToString() & ")", mobjFilter)
            End If

            Return True
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Fills the two operand combos and the account type list, then restores their state from
    ''' mobjFilter. It must run after mobjFilter has been loaded.
    ''' </summary>
    Private Sub InitializeDisplay()
        Dim objModel As New EBMSSpreadsheetDataModel
        Dim dtOperands As New DataTable
        dtOperands.Columns.Add("CODE")
        dtOperands.Columns.Add("DISPLAY")
        Dim dtSubOperands, dtAccountTypes As DataTable
        Dim objRow As DataRow = dtOperands.NewRow()
        objRow("CODE") = "IG"
        objRow("DISPLAY") = " "
        dtOperands.Rows.Add(objRow)
        objRow = dtOperands.NewRow()
        objRow("CODE") = "ST"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1308)
        dtOperands.Rows.Add(objRow)
        objRow = dtOperands.NewRow()
        objRow("CODE") = "EQ"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1306)
        dtOperands.Rows.Add(objRow)
        objRow = dtOperands.NewRow()
        objRow("CODE") = "CO"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1307)
        dtOperands.Rows.Add(objRow)
        objRow = dtOperands.NewRow()
        objRow("CODE") = "RA"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1309)
        dtOperands.Rows.Add(objRow)
        ' A copy is used so the two combos do not share one DataTable.
        dtSubOperands = dtOperands.Copy()

        cboAccountOp.LoadComboBox(dtOperands, "IG", False, False, False, False, "CODE", "DISPLAY", True)
        cboSubAccountOp.LoadComboBox(dtSubOperands, "IG", False, False, False, False, "CODE", "DISPLAY", True)

        ' The entry boxes start hidden; only the restore loop below, or ShowHideAccountFields and
        ' ShowHideSubAccountFields, make them visible.
        txtAccountFrom.Visible = False
        txtAccountTo.Visible = False
        lblAccountTo.Visible = False
        txtSubAccountFrom.Visible = False
        txtSubAccountTo.Visible = False
        lblSubAccountTo.Visible = False

        txtDescription.Text = GetQuickSearchValue("GL001_DESC", "LIKE", mobjFilter)

        dtAccountTypes = SpreadSheetFunctions.GetGLAccountTypes()
        mltAccountType.BindControl(dtAccountTypes.DefaultView, "GL004_DESC", "GL004_ACCT_TYPE", "", True, True, "*NONE", False)

        Dim strField, strOperand As String
        ' The stored value is the comma-separated list that GetSearchCriteria built, so it is
        ' split on commas to recheck each type.
        Dim strValue As String = GetQuickSearchValue("GL001_ACCT_TYPE", "IN", mobjFilter)
        If Trim(strValue) <> "" Then
            mltAccountType.AddSelectedValues(strValue, ","c, True, True)
        End If

        ' The saved operand codes are applied first; the per-field criteria in the loop below can
        ' then override them.
        strValue = GetQuickSearchValue("ACCT_OPERAND", "=", mobjFilter)
        cboAccountOp.SetSelectedValue(strValue)
        strValue = GetQuickSearchValue("SUB_OPERAND", "=", mobjFilter)
        cboSubAccountOp.SetSelectedValue(strValue)

        ' The XPath "//" matches QuickSearch elements anywhere in the document that owns
        ' mobjFilter.
        For Each objElement As XmlElement In mobjFilter.SelectNodes("//QuickSearch")
            strField = objElement.InnerText
            strOperand = objElement.GetAttribute("Operand")
            strValue = objElement.GetAttribute("Value").Trim()
            If strField = "GL001_ACCOUNT" Then
                Select Case strOperand
                    Case "EQ", "ST", "CO"
                        cboAccountOp.SetSelectedValue(strOperand)
                        txtAccountFrom.Text = strValue
                        txtAccountFrom.Visible = True
                        txtAccountTo.Text = ""
                        txtAccountTo.Visible = False
                        lblAccountTo.Visible = False
                    Case "="
                        cboAccountOp.SetSelectedValue("EQ")
                        txtAccountFrom.Text = strValue
                        txtAccountFrom.Visible = True
                        txtAccountTo.Text = ""
                        txtAccountTo.Visible = False
                        lblAccountTo.Visible = False
                    ' A stored range is split across two elements, so each one fills only its own
                    ' box. For example, ">= 1000" and "<= 1999" together restore RA with From 1000
                    ' and To 1999.
                    Case ">="
                        cboAccountOp.SetSelectedValue("RA")
                        txtAccountFrom.Text = strValue
                        txtAccountFrom.Visible = True
                        txtAccountTo.Visible = True
                        lblAccountTo.Visible = True
                    Case "<="
                        cboAccountOp.SetSelectedValue("RA")
                        txtAccountTo.Text = strValue
                        txtAccountFrom.Visible = True
                        txtAccountTo.Visible = True
                        lblAccountTo.Visible = True
                    ' Any other operand, such as one this form does not write, resets the field to
                    ' Ignore and hides its boxes.
                    Case Else
                        cboAccountOp.SetSelectedValue("IG")
                        txtAccountFrom.Visible = False
                        txtAccountTo.Visible = False
                        lblAccountTo.Visible = False
                End Select
            ElseIf strField = "GL001_SUB_ACCOUNT" Then
                Select Case strOperand
                    Case "EQ", "ST", "CO"
                        cboSubAccountOp.SetSelectedValue(strOperand)
                        txtSubAccountFrom.Text = strValue
                        txtSubAccountFrom.Visible = True
                        txtSubAccountTo.Text = ""
                        txtSubAccountTo.Visible = False
                        lblSubAccountTo.Visible = False
                    Case "="
                        cboSubAccountOp.SetSelectedValue("EQ")
                        txtSubAccountFrom.Text = strValue
                        txtSubAccountFrom.Visible = True
                        txtSubAccountTo.Text = ""
                        txtSubAccountTo.Visible = False
                        lblSubAccountTo.Visible = False
                    Case ">="
                        cboSubAccountOp.SetSelectedValue("RA")
                        txtSubAccountFrom.Text = strValue
                        txtSubAccountFrom.Visible = True
                        txtSubAccountTo.Visible = True
                        lblSubAccountTo.Visible = True
                    Case "<="
                        cboSubAccountOp.SetSelectedValue("RA")
                        txtSubAccountTo.Text = strValue
                        txtSubAccountFrom.Visible = True
                        txtSubAccountTo.Visible = True
                        lblSubAccountTo.Visible = True
                    Case Else
                        cboSubAccountOp.SetSelectedValue("IG")
                        txtSubAccountFrom.Visible = False
                        txtSubAccountTo.Visible = False
                        lblSubAccountTo.Visible = False
                End Select
            End If
        Next

        ' A caller-supplied account overrides any restored account criterion, leaving the list
        ' focused on that account's sub accounts.
        If mstrAccountForSubSelection <> String.Empty Then
            cboAccountOp.SetSelectedValue("EQ")
            txtAccountFrom.Text = mstrAccountForSubSelection
        End If
    End Sub

    ''' <summary>
    ''' The org's accounts come from the server (GetGLAccountsForSelection); the filter's QuickSearch criteria and
    ''' the GL security in-lists (4203-4205 on GL001_SEC_CODE, _2, _3) narrow the list shown.
    ''' </summary>
    Private Sub LoadGrid(ByVal ablnEmptyGrid As Boolean)
        ' Every account for the organization is fetched from the server; all narrowing happens
        ' client-side through the default view's RowFilter. Passing True, or a False result from
        ' GetSearchCriteria, clears the grid without querying.
        Dim objModel As New EBMSSpreadsheetDataModel
        Dim objWhere As New List(Of String)
        If ablnEmptyGrid OrElse Not GetSearchCriteria() Then grdGLAccountList.DataSource = Nothing : Exit Sub
        objModel.strMethodName = "GetGLAccountsForSelection"
        ' A null BookControlFilter is passed as an empty string by DenullString.
        objModel.objQueryParams = New Dictionary(Of String, String) From {{"OrgCode", mstrOrgCode}, {"BookControlFilter", StdFuncs.DenullString(mstrBookControlFilter)}}
        objModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objModel)
        ' With no model or no table returned, the grid keeps whatever it showed before.
        If objModel Is Nothing OrElse objModel.tblReturnDataTable Is Nothing Then Exit Sub
        ' Only direct QuickSearch children whose field starts with GL001_ become row conditions.
        ' ACCT_OPERAND and SUB_OPERAND are skipped because they only record combo state.
        For Each objNode As XmlElement In mobjFilter.SelectNodes("QuickSearch[starts-with(., 'GL001_')]")
            ' Doubling single quotes keeps a typed value such as O'Neil from ending the quoted
            ' literal early in the RowFilter expression.
            Dim strValue As String = objNode.GetAttribute("Value").Replace("'", "''")
            Select Case objNode.GetAttribute("Operand")
                ' For example, the element GL001_ACCOUNT / >= / 1000 becomes GL001_ACCOUNT >=
                ' '1000'.
                Case "=", ">=", "<=" : objWhere.Add(objNode.InnerText & " " & objNode.GetAttribute("Operand") & " '" & strValue & "'")
                ' DataView filters use * as the wildcard, so "Starts With 10" becomes LIKE '10*',
                ' and Contains or LIKE becomes LIKE '*10*'.
                Case "ST" : objWhere.Add(objNode.InnerText & " LIKE '" & strValue & "*'")
                Case "CO", "LIKE" : objWhere.Add(objNode.InnerText & " LIKE '*" & strValue & "*'")
                ' The IN value is used raw because GetSearchCriteria already stored it as a
                ' parenthesized list.
                Case "IN" : objWhere.Add(objNode.InnerText & " IN " & objNode.GetAttribute("Value"))
            End Select
        Next
        ' Each security list is applied to its own column and joined with AND, so a row must pass
        ' every security check that is on.
        If mblnGLSecurityOn Then objWhere.Add("GL001_SEC_CODE IN " & mstrGLSecurity)
        If mblnGLSecurityOn2 Then objWhere.Add("GL001_SEC_CODE_2 IN " & mstrGLSecurity2)
        If mblnGLSecurityOn3 Then objWhere.Add("GL001_SEC_CODE_3 IN " & mstrGLSecurity3)
        ' With no conditions the joined string is empty, and the view shows every returned row.
        objModel.tblReturnDataTable.DefaultView.RowFilter = String.Join(" AND ", objWhere)
        grdGLAccountList.DataSource = objModel.tblReturnDataTable.DefaultView
    End Sub

    ''' <summary>
    ''' Called when the options window raises OptionsChanged. It adopts that window's filter and
    ''' options, then reloads, or clears the grid when AutoRefresh is off. Any failure, including a
    ''' missing AutoRefresh element, is shown as a message instead of being thrown.
    ''' </summary>
    Private Sub OptionsUpdated(ByVal sender As Object, ByVal e As OptionsChangedEventArgs)
        Try
            mobjFilter = CType(e.Filter, XmlElement)
            mobjOptions = e.Options
            mblnAutoRefresh = CBool(mobjOptions("AutoRefresh").InnerText)
            ' When the box is unchecked, setting Checked raises CheckedChanged, which reloads the
            ' grid itself once mblnLoaded is set; LoadGrid then runs again here.
            If chkUseOptions.Checked Then
                LoadGrid(Not mblnAutoRefresh)
            Else
                chkUseOptions.Checked = True
                LoadGrid(Not mblnAutoRefresh)
            End If
        Catch ex As Exception
            Utils.MsgBox(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Validates the current grid row and publishes it through GLAccountSelected. The form closes
    ''' only when ablnClose is True and the row passed both checks.
    ''' </summary>
    Private Sub SelectAccount(Optional ByVal ablnClose As Boolean = True)
        Dim objModel As New EBMSSpreadsheetDataModel
        Dim objValues As New Dictionary(Of String, String)
        ' With no current row, or a row not bound to data, the click does nothing.
        If grdGLAccountList.CurrentRow Is Nothing OrElse grdGLAccountList.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        Dim rowAccount As DataRow = CType(grdGLAccountList.CurrentRow.DataBoundItem, DataRowView).Row
        ' Level 0 is a posting (lowest level) account; status "A" is active.
        If mblnPostingOnly AndAlso StdFuncs.DenullInteger(rowAccount("GL001_LEVEL")) <> 0 Then
            MsgBox(LookupMessage(MsgSelectPostingOnly), MsgBoxStyle.OkOnly, LookupMessage(MsgSelectAccount)) : Exit Sub
        End If
        If mblnDoNotAllowInactive AndAlso StdFuncs.DenullString(rowAccount("GL001_SUB_STS")) <> "A" Then
            MsgBox(LookupMessage(MsgSelectActiveOnly), MsgBoxStyle.OkOnly, LookupMessage(MsgSelectAccount)) : Exit Sub
        End If
        ' Null columns become empty strings, or 0 for the level, through the Denull helpers, so
        ' handlers never receive DBNull.
        RaiseEvent GLAccountSelected(Me, New GLAccountSelectedEventArgs With {.OrgCode = mstrOrgCode,
            .AccountCode = StdFuncs.DenullString(rowAccount("GL001_ACCOUNT")), .SubAccountCode = StdFuncs.DenullString(rowAccount("GL001_SUB_ACCOUNT")),
            .AccountDescription = StdFuncs.DenullString(rowAccount("GL001_DESC")), .AccountType = StdFuncs.DenullString(rowAccount("GL001_ACCT_TYPE")),
            .AccountLevel = StdFuncs.DenullInteger(rowAccount("GL001_LEVEL")), .Status = StdFuncs.DenullString(rowAccount("GL001_SUB_STS")), .AccountSubType = StdFuncs.DenullString(rowAccount("GL001_SUB_TYPE"))})
        If ablnClose Then Close()
    End Sub

    ''' <summary>
    ''' While focus is inside the filter panel, Enter triggers Refresh; elsewhere it triggers
    ''' Select.
    ''' </summary>
    Private Sub panFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles panFilter.Enter
        AcceptButton = btnRefresh
    End Sub

    Private Sub panFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles panFilter.Leave
        AcceptButton = btnSelect
    End Sub

    Private Sub grdGLAccountList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGLAccountList.Click
    End Sub

    ''' <summary>
    ''' Settings must load before the filter and options are read, and the filter must exist before
    ''' InitializeDisplay copies it into the controls. The grid loads last, and only then is
    ''' mblnLoaded set.
    ''' </summary>
    Private Sub wdGLAccounts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only disables the type list; any types it already has checked still reach the filter
        ' through GetSearchCriteria.
        If mblnExpRevFilter Then
            mltAccountType.Enabled = False
        End If

        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"
        LoadSettings(mstrWindowID)
        mobjFilter = CType(FilterSettings("GL001AccountMasterList"), XmlElement)
        mobjOptions = OtherSettings("")

        ' Setting Checked here raises CheckedChanged, but mblnLoaded is still False, so no reload
        ' happens yet.
        If mstrBookControlFilter <> String.Empty Then
            chkUseOptions.Checked = True
            chkUseOptions.Enabled = False
        End If

        Dim objElement As XmlElement
        ' A missing AutoRefresh element makes the indexer return Nothing, so reading InnerText
        ' throws. The catch creates the element with True, so auto refresh defaults to on and the
        ' option exists for later saves.
        Try
            objElement = mobjOptions("AutoRefresh")
            mblnAutoRefresh = CBool(objElement.InnerText)
        Catch ex As NullReferenceException
            objElement = mobjOptions.OwnerDocument.CreateElement("AutoRefresh")
            mblnAutoRefresh = True
            objElement.InnerText = Boolean.TrueString
            mobjOptions.AppendChild(objElement)
        End Try

        InitializeDisplay()
        ' Runs after InitializeDisplay so each entry box's visibility matches the operand restored
        ' from the filter.
        ShowHideAccountFields()
        ShowHideSubAccountFields()

        If txtAccountFrom.Visible Then
            txtAccountFrom.Select()
        Else
            txtDescription.Select()
        End If

        ' With AutoRefresh off, the window opens with an empty grid until the user refreshes.
        LoadGrid(Not mblnAutoRefresh)
        mblnLoaded = True
    End Sub

    Private Sub cboAccountOp_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboAccountOp.USISelectionChanged
        ShowHideAccountFields()
    End Sub

    Private Sub cboSubAccountOp_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboSubAccountOp.USISelectionChanged
        ShowHideSubAccountFields()
    End Sub

    ''' <summary>
    ''' IG clears and hides both boxes. ST, CO and EQ show only From, RA shows both, and any other
    ''' value leaves the boxes unchanged. From gets focus only when it was hidden, so switching
    ''' between two visible operands keeps the cursor where it is.
    ''' </summary>
    Private Sub ShowHideAccountFields()
        Select Case StdFuncs.DenullString(cboAccountOp.SelectedValue)
            Case "IG"
                txtAccountFrom.Text = ""
                txtAccountFrom.Visible = False
                txtAccountTo.Text = ""
                txtAccountTo.Visible = False
                lblAccountTo.Visible = False
            Case "ST", "CO", "EQ"
                If Not txtAccountFrom.Visible Then
                    txtAccountFrom.Visible = True
                    txtAccountFrom.Select()
                End If
                txtAccountTo.Text = ""
                txtAccountTo.Visible = False
                lblAccountTo.Visible = False
            ' Switching to Range keeps any From text already entered and reveals the To box.
            Case "RA"
                If Not txtAccountFrom.Visible Then
                    txtAccountFrom.Visible = True
                    txtAccountFrom.Select()
                End If
                txtAccountTo.Visible = True
                lblAccountTo.Visible = True
        End Select
    End Sub

    Private Sub ShowHideSubAccountFields()
        Select Case StdFuncs.DenullString(cboSubAccountOp.SelectedValue)
            ' SEP is treated like Ignore here, hiding and clearing both sub account boxes.
            Case "IG", "SEP"
                txtSubAccountFrom.Text = ""
                txtSubAccountFrom.Visible = False
                txtSubAccountTo.Text = ""
                txtSubAccountTo.Visible = False
                lblSubAccountTo.Visible = False
            Case "ST", "CO", "EQ"
                If Not txtSubAccountFrom.Visible Then
                    txtSubAccountFrom.Visible = True
                    txtSubAccountFrom.Select()
                End If
                txtSubAccountTo.Text = ""
                txtSubAccountTo.Visible = False
                lblSubAccountTo.Visible = False
            Case "RA"
                If Not txtSubAccountFrom.Visible Then
                    txtSubAccountFrom.Visible = True
                    txtSubAccountFrom.Select()
                End If
                txtSubAccountTo.Visible = True
                lblSubAccountTo.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Writes the on-screen criteria into mobjFilter before settings are saved, so the next load
    ''' restores what the user last saw.
    ''' </summary>
    Private Sub wdGLAccounts_BeforeSaveSettings(ByVal sender As Object, ByVal e As USIEventArgs) Handles MyBase.BeforeSaveSettings
        GetSearchCriteria()
    End Sub
End Class
