' Searches accounts by first name, last name and company name and lets the user pick one row.
' Refresh validates the three search boxes, then LoadWindow fetches matches from the web service
' through GetAccountsByName, sorts them and binds them to the grid. OK or a double-click runs
' OnSelection, which needs a selected row, stores its codes and a filtered view through
' SetSelection, and closes the dialog.
Imports System.Web.Services.Protocols
Imports Bratelin.Office
Imports AddIns
Imports System.Windows.Forms

Public Class SearchAccountsWindow
    Inherits BaseSelectionWindow
    Implements IUSISelection

    Public Property ContactCode() As String
    Public Property AccountCode() As String
    Public Property SelectedView() As DataView

    Private Property tblAccounts As DataTable

    ''' <summary>
    ''' Captions are looked up by phrase number rather than hard-coded.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        buttonOK.Text = Phrases.LookUp(182)
        buttonCancel.Text = Phrases.LookUp(183)
        buttonRefresh.Text = Phrases.LookUp(269)
        lblHeader.Text = Phrases.LookUp(248) & "  " & Phrases.LookUp(249)
        lblCompanyName.Text = Phrases.LookUp(292)
        lblFirstName.Text = Phrases.LookUp(293)
        lblLastName.Text = Phrases.LookUp(294)
        Me.Text = Phrases.LookUp(291)
    End Sub

    Private Sub GetAccountsByName()
        ' Without a validated connection this returns early, and tblAccounts keeps what the
        ' previous search loaded.
        If Not IsConnectionValidated Then Return

        tblAccounts = Nothing
        Try
            Dim FirstName = StdFuncs.DenullString(txtFirstName.Text)
            Dim LastName = StdFuncs.DenullString(txtLastName.Text)
            Dim CompanyName = StdFuncs.DenullString(txtCompanyName.Text)

            tblAccounts = ServiceProxy.GetAccountsByName(Settings.OrgCode, FirstName, LastName, CompanyName)

        Catch soapex As SoapException When ClassModule.IsConstructed(soapex.Detail.SelectSingleNode("ClientErrorMessage"))
            OutlookErrorHandler.DisplayWebServiceErrorDetails(soapex)
        Catch ex As Exception
            OutlookErrorHandler.HandleException(ex)
        End Try
        tblAccounts.ConstructIfNeeded()
    End Sub

    Private Sub LoadWindow()
        Try
            UseWaitCursor = True
            GetAccountsByName()
            ' After a failed call the table may still be missing, so an empty table is bound
            ' instead.
            If IsNotConstructed(tblAccounts) Then
                tblAccounts = New DataTable()
            End If

            AccountDataCustomization.CustomizeTable(tblAccounts)
            tblAccounts.DefaultView.Sort = "cACCOUNT_NAME, cCONTACT_NAME"
            grdAccounts.DataSource = tblAccounts.DefaultView

            AccountDataCustomization.CustomizeGridData(grdAccounts)

            ' Preselecting the first row lets OK work without a click; on an empty result
            ' OnSelection shows a message instead.
            If grdAccounts.Rows.Count > 0 Then
                grdAccounts.Rows.Item(0).Selected = True
            End If
        Finally
            UseWaitCursor = False
        End Try
    End Sub

    Public Sub OnSelection() Implements IUSISelection.OnSelection
        If grdAccounts.SelectedRows.Count = 0 Then
            GARSAZAOutlook.ShowMessage(Phrases.LookUp(247), Phrases.LookUp(390), MessageBoxIcon.Information)
            Return
        End If
        SetSelection()
        OnOkClose()
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        AccountCode = CStr(grdAccounts.SelectedRows(0).Cells("cACCOUNT_CODE").Value)
        ContactCode = CStr(grdAccounts.SelectedRows(0).Cells("cCONTACT_CODE").Value)

        SelectedView = New DataView(tblAccounts)
        ' Quotes are doubled, so O'Neil becomes O''Neil and cannot break the filter expression.
        ' The filter uses the codes as read, before the swap below.
        SelectedView.RowFilter = String.Format("cACCOUNT_CODE = '{0}' AND cCONTACT_CODE = '{1}'", Replace(AccountCode, "'", "''"), Replace(ContactCode, "'", "''"))
        'Added for contact code validation
        If DenullString(AccountCode) = String.Empty Then
            AccountCode = ContactCode
            ContactCode = String.Empty
        End If
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
        Dim OutlookValidation As New OutlookValidation() With {
            .FirstName = txtFirstName.Text,
            .LastName = txtLastName.Text,
            .CompanyName = txtCompanyName.Text
        }
        ' The grid reloads only when the search fields pass validation.
        If OutlookValidation.ValidateAccountSearch Then
            LoadWindow()
        End If
    End Sub

    Private Sub grdAccounts_DoubleClick(sender As Object, e As EventArgs) Handles grdAccounts.DoubleClick
        OnSelection()
    End Sub
End Class
