' A Windows Forms dialog that searches quotes by account name, event description and quote
' description, and returns the sequence number of the chosen quote. The Refresh button validates
' the three filters through OutlookValidation, and only then does LoadGrid fetch matching quotes
' from the service proxy, sort them, bind them to the grid and relabel the columns. The OK button
' or a double-click on the grid goes through OnSelection. OnSelection needs a selected row, copies
' that row's CA100_SEQ cell into QuoteSeqNbr through SetSelection, and then closes the form as
' accepted. QuoteSeqNbr keeps the Integer default of 0 until SetSelection runs.
Imports Bratelin.Office

'QuoteSeqNbr = CA100_SEQ
Public Class SearchQuotesWindow : Inherits EBMS_Outlook_Add_in.BaseSelectionWindow
    Implements IUSISelection

#Region "Properties"
    ''' <summary>
    ''' Property where the selected Quote Seq Nbr is stored
    ''' </summary>
    ''' <returns></returns>
    Property QuoteSeqNbr As Integer
#End Region

    ''' <summary>
    ''' Every caption comes from the phrase table. Keys 164, 165 and 232 are also used as grid
    ''' headers in CustomizeGridData, so the filter labels match the columns they filter.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        '
        ' Localize form's controls and phrases.
        '
        buttonOK.Text = USIOutlook.Phrases.LookUp(182)
        buttonCancel.Text = USIOutlook.Phrases.LookUp(183)
        buttonRefresh.Text = USIOutlook.Phrases.LookUp(269)
        lblAccountName.Text = USIOutlook.Phrases.LookUp(164)
        lblEventDesc.Text = USIOutlook.Phrases.LookUp(165)
        lblQuoteDesc.Text = USIOutlook.Phrases.LookUp(232)
        lblHeader.Text = USIOutlook.Phrases.LookUp(305)
        Me.Text = USIOutlook.Phrases.LookUp(306) 'Search for Quote
    End Sub

    ''' <summary>
    ''' The guard keeps SetSelection from indexing SelectedRows(0) when nothing is selected. In that
    ''' case a message is shown and the dialog stays open.
    ''' </summary>
    Public Sub OnSelection() Implements IUSISelection.OnSelection
        If grdQuotes.SelectedRows.Count = 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(268),
             USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
        Else
            SetSelection()
            OnOkClose()
        End If
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        ' This reads the CA100_SEQ column of the first selected row. The column is hidden but
        ' still bound, so its value stays readable. DenullInteger converts the cell value, which
        ' may be DBNull, to Integer.
        Dim selectedQuoteSeqNbr As Object = grdQuotes.SelectedRows(index:=0) _
                                           .Cells(columnName:="CA100_SEQ").Value
        Me.QuoteSeqNbr = DenullInteger(selectedQuoteSeqNbr)
    End Sub

#Region "Control Events"
    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
        Dim validation As New OutlookValidation
        Dim isValid As Boolean

        With validation
            .AccountName = txtAccountName.Text
            .EventDesc = txtEventDesc.Text
            .QuoteDesc = txtQuoteDesc.Text
            isValid = .ValidateQuoteSearch()
        End With
        ' When validation fails, no search runs and the grid keeps its previous contents.
        If isValid Then
            LoadGrid()
        End If
    End Sub

    Private Sub grdQuotes_DoubleClick(sender As Object, e As EventArgs) Handles grdQuotes.DoubleClick
        OnSelection()
    End Sub
#End Region

#Region "Population"
    Private Sub LoadGrid()
        Try
            ' Finally resets the cursor even when the fetch or the binding throws. Errors are only
            ' logged, so after a failure the previously bound results stay on screen.
            Me.UseWaitCursor = True
            Dim dtResults As DataTable = GetQuotesDataSet()
            '
            If dtResults.Columns.Count > 0 Then
                dtResults.DefaultView.Sort = "QuoteAccount_EV870_NAME DESC, QuoteEvent_EV200_EVT_DESC DESC, " +
                    "CA100_DESC DESC"
            End If
            grdQuotes.DataSource = dtResults.DefaultView
            CustomizeGridData()
            ' Preselecting the first row lets OK accept the top result without a click.
            If grdQuotes.Rows.Count > 0 Then
                grdQuotes.Rows(0).Selected = True
            End If
        Catch ex As Exception
            OutlookErrorHandler.LogException(ex)
        Finally
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Function GetQuotesDataSet() As DataTable
        ' Without a validated connection, an empty table is returned, so the grid clears instead
        ' of querying.
        If Not USIOutlook.IsConnectionValidated Then
            Return New DataTable
        End If
        '
        Dim accontName As String = txtAccountName.Text
        Dim acctNameFilter As String = DenullString(accontName)
        Dim quoteDescText As String = txtQuoteDesc.Text
        Dim quoteDescFilter As String = DenullString(quoteDescText)
        Dim eventText As String = txtEventDesc.Text
        Dim eventDescFilter As String = DenullString(eventText)
        '
        Dim dtResults As DataTable = USIOutlook.ServiceProxy _
                                     .GetQuotes(USIOutlook.Settings.OrgCode, acctNameFilter,
                                                quoteDescFilter, eventDescFilter)

        ' A result without rows becomes a new table with no columns, which LoadGrid treats as a
        ' signal to skip sorting.
        If DataTableModule.HasRows(dtResults) Then
            Return dtResults
        Else
            Return New DataTable
        End If
    End Function

    ''' <summary>
    ''' Customize Headers and show/hide columns
    ''' </summary>
    Private Sub CustomizeGridData()
        ' Four columns are shown: account, quote and event at a fixed width of 150, and status
        ' filling the rest. Every other column is hidden.
        For Each column As DataGridViewColumn In grdQuotes.Columns
            Select Case column.Name
                Case "QuoteAccount_EV870_NAME"
                    column.HeaderText = USIOutlook.Phrases.LookUp(164)
                    column.MinimumWidth = 150
                    column.Width = 150
                Case "CA100_DESC"
                    column.HeaderText = USIOutlook.Phrases.LookUp(232)
                    column.MinimumWidth = 150
                    column.Width = 150
                Case "QuoteEvent_EV200_EVT_DESC"
                    column.HeaderText = USIOutlook.Phrases.LookUp(165)
                    column.MinimumWidth = 150
                    column.Width = 150
                Case "CA100_STATUS"
                    column.HeaderText = USIOutlook.Phrases.LookUp(241)
                    column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    column.MinimumWidth = 150
                Case Else
                    column.Visible = False
            End Select
        Next
    End Sub
#End Region

End Class
