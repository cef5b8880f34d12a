' Provides a dialog for searching contracts by account name, event, contract description and
' contract ID, and for returning the chosen row's contract sequence, event ID and account code
' through public properties. Refresh checks the four filter boxes with OutlookValidation and then
' calls LoadGrid. LoadGrid fetches rows through ServiceProxy.GetContracts, binds them, relabels
' the columns and preselects the first row. OK or a double-click runs OnSelection, which needs a
' selected row, copies its values with SetSelection and then closes with OnOkClose, so the caller
' reads the properties after the dialog closes.
Imports Bratelin.Office

Public Class SearchContractsWindow
    Inherits BaseSelectionWindow
    Implements IUSISelection

#Region " Properties "

    ''' <summary>
    ''' Holds the CA200_SEQ cell of the selected row once SetSelection runs, and stays at the
    ''' Integer default of 0 before that.
    ''' </summary>
    Public Property ContractSeqNbr As Integer

    Public Property EventID As Integer

    Public Property AccountCode As String

#End Region

#Region " Ctor "

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblHeader.Text = Phrases.LookUp(Phrase.PleaseSearchForContract)
        buttonOK.Text = Phrases.LookUp(Phrase.OK)
        buttonCancel.Text = Phrases.LookUp(Phrase.Cancel)
        buttonRefresh.Text = Phrases.LookUp(Phrase.Refresh)
        lblAccountName.Text = Phrases.LookUp(Phrase.Account)
        lblContractDesc.Text = Phrases.LookUp(Phrase.Contract)
        lblContractId.Text = Phrases.LookUp(Phrase.ContractID)
        lblEventDesc.Text = Phrases.LookUp(Phrase.Event)
        Me.Text = Phrases.LookUp(Phrase.SearchForContract)
    End Sub

#End Region

#Region " IUSISelection Methods "

    Public Sub OnSelection() Implements IUSISelection.OnSelection

        ' With no row selected, a validation message is shown and the dialog stays open with the
        ' properties unchanged.
        If (grdContracts.SelectedRows.Count = 0) Then
            ShowMessage(Phrases.LookUp(Phrase.PleaseSelectAnItem), Phrases.LookUp(Phrase.Validation), MessageBoxIcon.Information)
            Return
        Else
            ' The properties must be filled before OnOkClose so that the caller sees the chosen
            ' row once the dialog has closed.
            SetSelection()
            OnOkClose()
        End If

    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection

        ' Only the first selected row is read, and cells are found by column name, so the service
        ' result must keep these column names.
        ContractSeqNbr = DenullInteger(grdContracts.SelectedRows(0).Cells("CA200_SEQ").Value)
        EventID = DenullInteger(grdContracts.SelectedRows(0).Cells("COMP_CA200_EVT_ID").Value)
        AccountCode = DenullString(grdContracts.SelectedRows(0).Cells("COMP_CA200_ACCOUNT_ID").Value)

    End Sub

#End Region

#Region " UI Events "

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs)

        OnCancel()

    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click

        OnSelection()
    End Sub

    Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click

        Dim ContractValidation As OutlookValidation = New OutlookValidation
        With ContractValidation
            .AccountName = txtAccountName.Text
            .EventDesc = txtEventDesc.Text
            .ContractDesc = txtContractDesc.Text
            .ContractId = txtContractId.Text
        End With
        ' The grid is reloaded only when validation passes, and otherwise it keeps its earlier
        ' rows.
        If (ContractValidation.ValidateContractSearch()) Then
            LoadGrid()
        End If

    End Sub

    Private Sub grdQuotes_DoubleClick(sender As Object, e As EventArgs) Handles grdContracts.DoubleClick

        OnSelection()

    End Sub

#End Region

#Region " Private Methods "

    Private Sub LoadGrid()

        Try
            UseWaitCursor = True
            Dim ContractsDataSet As DataTable = GetContractsDataSet()
            grdContracts.DataSource = ContractsDataSet.DefaultView

            CustomizeGridData()

            If (grdContracts.Rows.Count > 0) Then
                ' Preselecting the first row lets OK succeed without the user clicking a row
                ' first.
                grdContracts.Rows.Item(0).Selected = True
            End If

        Catch ex As Exception
            Cursor = Cursors.Default
            ' The exception is logged and not rethrown, so a failed search leaves the dialog open,
            ' and Finally still clears the wait cursor.
            OutlookErrorHandler.LogException(ex)
        Finally
            UseWaitCursor = False
        End Try

    End Sub

    Private Function GetContractsDataSet() As DataTable

        ' Without a validated connection, an empty table is returned and the service is never
        ' called, so the grid simply shows no rows.
        If Not IsConnectionValidated Then
            Return New DataTable
        End If

        Dim ContractsDataSet As DataTable = ServiceProxy.GetContracts(Settings.OrgCode, txtContractId.Text, txtEventDesc.Text, txtAccountName.Text, txtContractDesc.Text)
        ' A result that IsConstructed rejects is replaced by an empty table, so LoadGrid always
        ' gets a DataTable to bind.
        If ClassModule.IsConstructed(ContractsDataSet) Then
            Return ContractsDataSet
        Else
            Return New DataTable()
        End If

    End Function

    Private Sub CustomizeGridData()

        Dim Column As DataGridViewColumn

        ' Five columns get localized headers and a minimum width of 150, and Status also fills the
        ' leftover width. Every other column is hidden but stays bound, including the three key
        ' columns that SetSelection reads.
        For Each Column In grdContracts.Columns

            Select Case Column.Name
                Case "ContractAccount_EV870_NAME"
                    Column.HeaderText = Phrases.LookUp(Phrase.Account)
                    Column.MinimumWidth = 150
                    Column.Width = 150
                Case "CA200_DESC"
                    Column.HeaderText = Phrases.LookUp(Phrase.Contract)
                    Column.MinimumWidth = 150
                    Column.Width = 150
                Case "ContractEvent_EV200_EVT_DESC"
                    Column.HeaderText = Phrases.LookUp(Phrase.Event)
                    Column.MinimumWidth = 150
                    Column.Width = 150
                Case "CA200_STATUS"
                    Column.HeaderText = Phrases.LookUp(Phrase.Status)
                    Column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    Column.MinimumWidth = 150
                Case "cCONTRACT_ID"
                    Column.HeaderText = Phrases.LookUp(Phrase.ContractID)
                    Column.MinimumWidth = 150
                    Column.Width = 150
                Case Else
                    Column.Visible = False
            End Select

        Next

    End Sub

#End Region

End Class
