' Suggests accounts or contacts for an email list by combining the service's default accounts with
' accounts the user earlier picked through the search dialog for that list. Those picks live in
' the add-in cache under two keys: one holds the list of email lists searched, the other holds a
' table per email list. On load, GetAccountsByEmail reads both cache entries, fetches the defaults
' and merges in the cached picks before the grid is bound. It must run before a search, because
' the search handler writes to the collections it loaded. OK and double-click go through
' OnSelection, while a successful search stores its row and closes the window directly.
Imports System.Data
Imports EBMS_Outlook_Add_in.USIOutlook
Imports Bratelin.Office
Imports AddIns

Public Class SuggestAccountsWindow
    Implements IUSISelection

#Region " Properties "
    Public Property EmailList As String
    Public Property ContactCode As String
    Public Property AccountCode As String

    ''' <summary>
    ''' This is a cache key prefix; the table key is this text plus the email list, so for list "L1"
    ''' it is "SuggestAccountsL1".
    ''' </summary>
    Private Property SuggestAccounts As String = "SuggestAccounts"
    Private Property EmailsSearched As String = "EmailsSearched"

    Private Property mobjEmails As List(Of String)
    Private Property mtblSuggestedAccounts As DataTable

#End Region

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        Me.OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        Me.OnCancel()
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles buttonSearch.Click
        Dim objSearchAccountWindow = New SearchAccountsWindow
        objSearchAccountWindow.ShowDialog()

        If objSearchAccountWindow.DialogResult = DialogResult.OK AndAlso
            Not String.IsNullOrWhiteSpace(objSearchAccountWindow.AccountCode) Then
            Me.AccountCode = objSearchAccountWindow.AccountCode
            Me.ContactCode = objSearchAccountWindow.ContactCode

            ' Recording the email list makes later loads for it add its cached accounts to the
            ' service defaults.
            If Not mobjEmails.Contains(Me.EmailList) Then mobjEmails.Add(Me.EmailList)

            ' Only the first row of the search window's selection is recorded.
            Dim row As DataRow = objSearchAccountWindow.SelectedView(0).Row
            If Not mtblSuggestedAccounts.HasRows Then
                ' When the cached table has no rows it is replaced by an empty clone of the search
                ' result's table, so the added ItemArray matches its columns.
                mtblSuggestedAccounts = row.Table.Clone()
            End If

            ' Rows are kept unique by account and contact code. Single quotes are doubled so that
            ' a code like O'Neil becomes O''Neil inside the filter expression.
            If (mtblSuggestedAccounts.Select($"cACCOUNT_CODE = '{Replace(row.GetString("cACCOUNT_CODE"), "'", "''")}' AND cCONTACT_CODE = '{Replace(row.GetString("cCONTACT_CODE"), "'", "''")}'").DoesNotHaveItems()) Then
                mtblSuggestedAccounts.Rows.Add(row.ItemArray())
            End If

            AddInManager.SetAddinCache(Me.EmailsSearched, mobjEmails)
            AddInManager.SetAddinCache(Me.SuggestAccounts & Me.EmailList, mtblSuggestedAccounts)

            ' AccountCode and ContactCode were already set from the search, so the window closes
            ' without reading the grid.
            Me.OnOkClose()
        End If
        objSearchAccountWindow.Dispose()
    End Sub
    Private Sub grdAccounts_DoubleClick(sender As Object, e As EventArgs) Handles grdAccounts.DoubleClick
        Me.OnSelection()
    End Sub


    ''' <summary>
    ''' Handles the creation of a window when no account code is present
    ''' </summary>
    ''' <param name="astrEmailList">Only has email list parameter</param>
    Public Sub New(astrEmailList As String)
        Me.New(String.Empty, String.Empty, astrEmailList)
    End Sub

    Public Sub New(astrAccountCode As String, astrContactCode As String, astrEmailList As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.EmailList = astrEmailList
        Me.AccountCode = astrAccountCode
        Me.ContactCode = astrContactCode

        SetDictionaryPhrases()
    End Sub

#Region "IUSISelection"

    ''' <summary>
    ''' Handles what happens on selection.
    ''' </summary>
    Public Sub OnSelection() Implements IUSISelection.OnSelection
        ' At least one row must be selected; otherwise a message is shown and the window stays
        ' open.
        If grdAccounts.SelectedRows.Count = 0 Then
            ShowMessage(Phrases.LookUp(247), Phrases.LookUp(390), MessageBoxIcon.Information)
            Exit Sub
        End If
        SetSelection()
        OnOkClose()
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        AccountCode = CStr(grdAccounts.SelectedRows(0).Cells("cACCOUNT_CODE").Value)
        ContactCode = CStr(grdAccounts.SelectedRows(0).Cells("cCONTACT_CODE").Value)
        ' A row with a blank account code is treated as a contact-only row: account "" with
        ' contact "C1" ends as AccountCode "C1" and ContactCode "".
        If AccountCode.IsNullOrWhiteSpace Then
            AccountCode = ContactCode
            ContactCode = String.Empty
        End If
    End Sub

#End Region

    Private Sub frmAccountsWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Get Data.
        Dim tblAccounts = GetAccountsByEmail()
        '' Customize Data in DT.
        AccountDataCustomization.CustomizeTable(tblAccounts)
        ' Set Data in Grid.
        grdAccounts.DataSource = tblAccounts.DefaultView
        AccountDataCustomization.CustomizeGridData(grdAccounts)

        If grdAccounts.Rows.Count > 0 Then
            grdAccounts.Rows(0).Selected = True
        End If
    End Sub

    Private Function GetAccountsByEmail() As DataTable
        ' Without a validated connection an empty table is returned and the cache is not read.
        If Not IsConnectionValidated Then Return New DataTable

        mobjEmails = AddInManager.GetAddinCache(Of List(Of String))(Me.EmailsSearched)
        mtblSuggestedAccounts = AddInManager.GetAddinCache(Of DataTable)(Me.SuggestAccounts & Me.EmailList)

        Dim dt As DataTable
        dt = ServiceProxy.GetDefaultAccountsByEmail(Settings.OrgCode, Me.EmailList)
        ' The Merge below then changes a copy rather than the table the proxy returned.
        If dt.IsConstructed Then dt = dt.Copy

        dt.ConstructIfNeeded
        ' The accounts searched for this email list are added to the service's defaults.
        If mobjEmails.Contains(Me.EmailList) Then dt.Merge(mtblSuggestedAccounts)
        Return dt
    End Function

    Private Sub SetDictionaryPhrases()

        buttonOK.Text = Phrases.LookUp(182) '"OK"
        buttonCancel.Text = Phrases.LookUp(183) ' "Cancel"
        buttonSearch.Text = Phrases.LookUp(262) ' "Search"
        lblHeader.Text = Phrases.LookUp(252) & " " & EmailList & ".  " & Phrases.LookUp(249) & "  " & Phrases.LookUp(254)
        Me.Text = Phrases.LookUp(295) ' "Select Account/Contact"

    End Sub

End Class
