' Shows a dialog where the user picks one organization from those they can access, and stores the
' choice in the add-in settings. On load it fetches the accessible organizations, adds each code
' to its name, binds them to the combo box, and preselects a code: the saved setting, then the
' current add-in code, then the first row. OK writes the code only if it differs from the current
' one, then closes the dialog. The window refuses to open until the connection is validated.
Imports System.Data
Imports System.Windows.Forms
Imports Bratelin.Office
Imports AddIns
Imports AddIns.Util

Public Class OrganizationWindow

#Region " Constants "

    ''' <summary>
    ''' Column names used to bind the combo box; ValueMember is also used to collect the codes that
    ''' are allowed.
    ''' </summary>
    Private Class OrgConstants

        Public Const TableName As String = "ORGANIZATIONS"

        Public Const ValueMember As String = "CCFIL_ORG_CODE"
        Public Const DisplayMember As String = "CCFIL_ORG_NAME"

    End Class

#End Region

#Region " Class Members "

    ''' <summary>
    ''' True only while LoadOrganizations runs during form load.
    ''' </summary>
    Private mblnLoading As Boolean

#End Region

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        labelOrganization.DisplayValue = GARSAZAOutlook.Phrases.LookUp(197)
        Text = GARSAZAOutlook.Phrases.LookUp(197)
        buttonOK.Text = GARSAZAOutlook.Phrases.LookUp(182)
        buttonCancel.Text = GARSAZAOutlook.Phrases.LookUp(183)
        labelOrganizationDropDown.Text = GARSAZAOutlook.Phrases.LookUp(151)
    End Sub

#End Region

#Region " Base Overrides "

    ''' <summary>
    ''' Opening is refused with an informational message until the connection is validated;
    ''' otherwise the base class decides.
    ''' </summary>
    Public Overrides Function AllowOpen() As Boolean

        If GARSAZAOutlook.IsConnectionValidated Then
            Return MyBase.AllowOpen()
        End If

        GARSAZAOutlook.ShowMessage(GARSAZAOutlook.Phrases.LookUp(199), _
            GARSAZAOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
        Return False

    End Function

#End Region

#Region " Control Event Handlers "

    Private Sub OrganizationWindow_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try
            Me.UseWaitCursor = True

            ' The Finally block resets the flag and the cursor even if loading throws, but the
            ' exception still propagates.
            mblnLoading = True
            LoadOrganizations()

        Finally
            Me.UseWaitCursor = False
            mblnLoading = False
        End Try

    End Sub

    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonOK.Click

        Dim objSelectedValue As Object = Nothing
        Dim strSelectedValue As String = Nothing

        objSelectedValue = comboOrganization.SelectedValue
        strSelectedValue = StdFuncs.DenullString(objSelectedValue, False)

        Try
            Me.UseWaitCursor = True

            ' Settings are written only when a choice is made and it differs from the current
            ' organization code.
            If strSelectedValue.IsNotNullOrWhitespace AndAlso Not (strSelectedValue = AddInManager.OrgCode) Then
                GARSAZAOutlook.Settings.ChangOrgCode(strSelectedValue)
                GARSAZAOutlook.Settings.Save()
            End If

            ' OK is reported even when nothing was saved, so the caller cannot tell from the
            ' result whether the organization changed.
            MyBase.DialogResult = DialogResult.OK

        Finally
            Me.UseWaitCursor = False
        End Try


        ' Runs after the wait cursor is cleared, outside the Try block.
        OnOkClose()

    End Sub
    Private Sub LoadOrganizations()
        Dim objTable As DataTable = New DataTable()
        Dim blnUseDefaultSettings As Boolean
        Dim strOrgCode As String
        ' Limits the query to the codes the current user has access to, as an SQL IN list.
        Dim Where = $"CCFIL_ORG_CODE IN ({AddIns.Util.AddInUtil.GetOrganizationsUserHasAccessTo.CreateInList(True)})"
        objTable = GARSAZAOutlook.ServiceProxy.GetTableDatamap(AddIns.Constants.TableDatamaps.EbmsOrganizations, AddInManager.OrgCode, Where)

        If (objTable.Rows.Count > 0) Then
            'Append organization code to help differentiate similar-sounding org names
            For Each objRow As DataRow In objTable.Rows
                ' Edits the bound column in place, e.g. name "Acme" with code "01" becomes "Acme
                ' (01)".
                objRow("CCFIL_ORG_NAME") = $"{objRow("CCFIL_ORG_NAME")} ({objRow("CCFIL_ORG_CODE")})"
            Next

            comboOrganization.DataSource = objTable
            comboOrganization.ValueMember = OrgConstants.ValueMember
            comboOrganization.DisplayMember = OrgConstants.DisplayMember
            comboOrganization.Enabled = True

            ' The saved EbmsOrgCode setting takes priority; a blank value falls back to the
            ' add-in's current code.
            strOrgCode = GARSAZAOutlook.Settings.GetSetting("EbmsOrgCode", False, False, blnUseDefaultSettings)
            If strOrgCode.IsNullOrWhiteSpace Then
                strOrgCode = AddInManager.OrgCode
            End If

            If strOrgCode.IsNotNullOrWhitespace AndAlso objTable IsNot Nothing Then
                Dim allowedOrgs As List(Of String) = objTable.AsEnumerable().Select(Function(r) r.Field(Of String)(OrgConstants.ValueMember)).ToList()
                ' A preferred code outside the returned rows is replaced by the first row's code.
                ' For example, "05" against rows {"01","02"} selects "01". A first row always
                ' exists here because the table has at least one row.
                If Not allowedOrgs.Contains(strOrgCode) Then
                    strOrgCode = allowedOrgs.ElementAtOrDefault(0)
                End If

            End If

            comboOrganization.SelectedValue = strOrgCode

        Else
            ' With no rows the combo box has no data source, so OK has no selection to save.
            comboOrganization.Enabled = False

        End If

    End Sub
    Private Sub comboOrganization_DropDown(sender As System.Object, e As System.EventArgs) Handles comboOrganization.DropDown
        ' Highlights the combo box while its list is open; the handler below restores the normal
        ' window colour when it closes.
        comboOrganization.BackColor = Drawing.Color.Aqua
    End Sub

    Private Sub comboOrganization_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles comboOrganization.DropDownClosed
        comboOrganization.BackColor = Drawing.SystemColors.Window
    End Sub

#End Region

End Class
