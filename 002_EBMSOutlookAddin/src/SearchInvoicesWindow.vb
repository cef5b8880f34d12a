''' <summary>
''' A dialog for finding an invoice and choosing it. It filters by invoice number, event text,
''' bill-to account text and a date range, and shows the matches in a grid. On load it sets a 30-day
''' default range and runs the query. Refresh runs the query again with the current filters. OK and
''' a double-click on the grid both go through OnSelection. OnSelection copies the first selected
''' row into Invoice and BillToAccount before closing, so callers can read those properties
''' afterwards.
''' </summary>
Public Class SearchInvoicesWindow
    Inherits BaseSelectionWindow
    Implements IUSISelection

    Public Property Invoice As Integer
    Public Property BillToAccount As String

    ''' <summary>
    ''' Captions are set after InitializeComponent because the controls only exist once that call
    ''' has run; each caption is looked up by phrase key.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        buttonOK.Text = USIOutlook.Phrases.LookUp(Phrase.OK)
        buttonCancel.Text = USIOutlook.Phrases.LookUp(Phrase.Cancel)
        buttonRefresh.Text = USIOutlook.Phrases.LookUp(Phrase.Refresh)

        lblHeader.Text = USIOutlook.Phrases.LookUp(Phrase.InvoiceWindowInstructions)
        lblBillToAccount.Text = USIOutlook.Phrases.LookUp(Phrase.BillToAccountLabel)
        lblEvent.Text = USIOutlook.Phrases.LookUp(Phrase.EventLabel)
        lblInvoice.Text = USIOutlook.Phrases.LookUp(Phrase.InvoiceLabel)
        lblInvoiceDate.Text = USIOutlook.Phrases.LookUp(Phrase.InvoiceDateLabel)
        Me.Text = USIOutlook.Phrases.LookUp(Phrase.SearchForInvoice)
    End Sub

    ''' <summary>
    ''' LoadControls must run before LoadGrid, because the query only runs when both date masks hold
    ''' valid dates.
    ''' </summary>
    Private Sub frmInvoicesSearchWindow_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        LoadControls()
        LoadGrid()
    End Sub

    Private Sub LoadControls()
        ' The default range runs from 30 days before today up to today, so on the 31st of a month
        ' the range starts on the 1st.
        InvoiceDateMask1.SetDate(Today.AddDays(-30), False)
        InvoiceDateMask2.SetDate(Today, False)
    End Sub

    Private Sub LoadGrid()
        ' Without a validated connection nothing happens: there is no query and no message.
        If USIOutlook.IsConnectionValidated Then
            Try
                If InvoiceDateMask1.IsValidDate AndAlso InvoiceDateMask2.IsValidDate Then

                    Dim intInvoice As Integer
                    ' A blank or non-numeric invoice box fails TryParse and leaves intInvoice at
                    ' 0, which is what gets passed to GetInvoices.
                    Integer.TryParse(mskInvoice.Text, intInvoice)
                    Dim tblInvoices As DataTable = USIOutlook.ServiceProxy.GetInvoices(USIOutlook.Settings.OrgCode, intInvoice, txtEvent.Text, txtBillToAccount.Text, InvoiceDateMask1.GetDate(), InvoiceDateMask2.GetDate())

                    ' Reordering the table before binding makes the grid's generated columns
                    ' follow that order.
                    BuildDisplayColumns(tblInvoices)

                    grdInvoices.DataSource = tblInvoices

                    If grdInvoices.Rows.Count > 0 Then
                        grdInvoices.Rows(0).Selected = True
                        ' If the result has no AR030_INVOICE_DATE column, the lookup returns
                        ' Nothing and Sort throws; the Catch below handles that.
                        grdInvoices.Sort(grdInvoices.Columns("AR030_INVOICE_DATE"), System.ComponentModel.ListSortDirection.Descending)
                    End If

                    CustomizeDisplayColumns()
                Else
                    USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(Phrase.InvalidDateRange), USIOutlook.Phrases.LookUp(Phrase.FixInvalidDate), MessageBoxIcon.Information)
                End If

            Catch ex As Exception
                OutlookErrorHandler.HandleException(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only the five known columns stay visible. Every other column is hidden, not removed, so
    ''' SetSelection can still read hidden cells such as COMP_AR030_EXT_ACCT_CODE.
    ''' </summary>
    Private Sub CustomizeDisplayColumns()
        For Each col As DataGridViewColumn In grdInvoices.Columns

            Select Case col.Name
                Case "AR030_INVOICE"
                    col.HeaderText = USIOutlook.Phrases.LookUp(Phrase.InvoiceLabel)
                    col.MinimumWidth = 75
                    col.Width = 75
                Case "AR030_INVOICE_DATE"
                    col.HeaderText = USIOutlook.Phrases.LookUp(Phrase.InvoiceDateLabel)
                    col.MinimumWidth = 75
                    col.Width = 75
                Case "InvoiceBillToAccount_EV870_NAME"
                    col.HeaderText = USIOutlook.Phrases.LookUp(Phrase.BillToAccountLabel)
                    col.MinimumWidth = 200
                    col.Width = 200
                Case "InvoiceEvent_EV200_EVT_DESC"
                    col.HeaderText = USIOutlook.Phrases.LookUp(Phrase.EventLabel)
                    col.MinimumWidth = 200
                    col.Width = 200
                Case "AR030_AMT"
                    col.HeaderText = USIOutlook.Phrases.LookUp(Phrase.Amount)
                    col.MinimumWidth = 200
                    col.Width = 200
                Case Else
                    col.Visible = False
            End Select

        Next
    End Sub

    ''' <summary>
    ''' The positions are set in ascending order so each move leaves earlier placements alone.
    ''' Moving a column to index 2 shifts only the columns at index 2 and above. A missing column is
    ''' skipped, so a later column may end up at a different index.
    ''' </summary>
    Private Sub BuildDisplayColumns(tblInvoices As DataTable)

        With tblInvoices
            ' move grid columns we want to display to left
            If .Columns.Contains("AR030_INVOICE") Then
                .Columns("AR030_INVOICE").SetOrdinal(0)
            End If
            If .Columns.Contains("AR030_INVOICE_DATE") Then
                .Columns("AR030_INVOICE_DATE").SetOrdinal(1)
            End If
            If .Columns.Contains("InvoiceBillToAccount_EV870_NAME") Then
                .Columns("InvoiceBillToAccount_EV870_NAME").SetOrdinal(2)
            End If
            If .Columns.Contains("InvoiceEvent_EV200_EVT_DESC") Then
                .Columns("InvoiceEvent_EV200_EVT_DESC").SetOrdinal(3)
            End If
            If .Columns.Contains("AR030_AMT") Then
                .Columns("AR030_AMT").SetOrdinal(4)
            End If

        End With
    End Sub

    ''' <summary>
    ''' SetSelection runs only when a row is selected, so it never indexes an empty SelectedRows.
    ''' </summary>
    Public Sub OnSelection() Implements IUSISelection.OnSelection

        If grdInvoices.SelectedRows.Count = 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(Phrase.NoInvoiceSelected), USIOutlook.Phrases.LookUp(Phrase.FixInvalidDate), MessageBoxIcon.Information)
        Else
            SetSelection()
            OnOkClose()
        End If
    End Sub

    ''' <summary>
    ''' This reads only the first selected row. A caller outside OnSelection must make sure a row is
    ''' selected first.
    ''' </summary>
    Public Sub SetSelection() Implements IUSISelection.SetSelection
        Invoice = Bratelin.Office.StdFuncs.DenullInteger(grdInvoices.SelectedRows(0).Cells("AR030_INVOICE").Value, False)
        BillToAccount = Bratelin.Office.StdFuncs.DenullString(grdInvoices.SelectedRows(0).Cells("COMP_AR030_EXT_ACCT_CODE").Value, False)
    End Sub

#Region " Event Handlers "

    Private Sub buttonOK_Click(sender As System.Object, e As System.EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As System.Object, e As System.EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    ''' <summary>
    ''' This runs the query again with whatever the filter boxes and date masks currently hold.
    ''' </summary>
    Private Sub buttonRefresh_Click(sender As System.Object, e As System.EventArgs) Handles buttonRefresh.Click
        LoadGrid()
    End Sub

    Private Sub grdInvoices_DoubleClick(sender As System.Object, e As System.EventArgs) Handles grdInvoices.DoubleClick
        OnSelection()
    End Sub
#End Region

End Class
