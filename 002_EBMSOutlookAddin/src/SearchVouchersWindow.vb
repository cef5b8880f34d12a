' Shows a searchable grid of vouchers and lets the user pick one, storing its voucher number and
' supplier account code in the public properties. On load, a default date window is set, then
' LoadGrid queries the service proxy using the organisation code, invoice number, supplier code
' and dates. LoadGrid reorders the returned table, binds it, then relabels, sizes and hides grid
' columns and colours each status cell. The OK button and a double-click both go through
' OnSelection, which fills the properties via SetSelection before closing.
Imports EBMS_Outlook_Add_in.OutlookErrorHandler


Public Class SearchVouchersWindow
    Implements IUSISelection

    ''' <summary>
    ''' Filled only by SetSelection, from the AP100_VOUCHER cell of the first selected row.
    ''' </summary>
    Public Property Voucher As Integer

    Public Property SupplierAcctCode As String

    ''' <summary>
    ''' Every caption comes from Phrases.LookUp by numeric key, so the labels follow whatever phrase
    ''' set is loaded.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        buttonOK.Text = GARSAZAOutlook.Phrases.LookUp(182)
        buttonCancel.Text = GARSAZAOutlook.Phrases.LookUp(183)
        buttonRefresh.Text = GARSAZAOutlook.Phrases.LookUp(269)

        lblHeader.Text = GARSAZAOutlook.Phrases.LookUp(425)
        lblSupplier.Text = GARSAZAOutlook.Phrases.LookUp(260)
        lblInvoice.Text = GARSAZAOutlook.Phrases.LookUp(416)
        lblStartDate.Text = GARSAZAOutlook.Phrases.LookUp(418)

        Me.Text = GARSAZAOutlook.Phrases.LookUp(424)

    End Sub

    ''' <summary>
    ''' The date range must be set first, because LoadGrid queries only when both date masks hold
    ''' valid dates.
    ''' </summary>
    Private Sub frmVouchersSearchWindow_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadDateRange()
        LoadGrid()
    End Sub

    ''' <summary>
    ''' The default window runs from seven days before today to fourteen days after, 21 days in all.
    ''' </summary>
    Private Sub LoadDateRange()
        StartDateMask.SetDate(Today.AddDays(-7), False)
        EndDateMask.SetDate(Today.AddDays(14), False)
    End Sub

    Private Sub LoadGrid()
        ' With no validated connection the grid is left as it is and no message is shown.
        If Not GARSAZAOutlook.IsConnectionValidated Then Return

        Try
            If StartDateMask.IsValidDate AndAlso EndDateMask.IsValidDate Then
                Dim tblVouchers As DataTable = GARSAZAOutlook.ServiceProxy.GetVouchers(GARSAZAOutlook.Settings.OrgCode, txtInvoiceNbr.Text, txtSupplierAcctCode.Text, StartDateMask.GetDate, EndDateMask.GetDate)
                ' Reordering happens before binding so that the grid's generated columns follow
                ' the table's column order.
                BuildDisplayColumns(tblVouchers)
                grdVouchers.DataSource = tblVouchers
                ' Preselecting the first row lets OK or OnSelection succeed without the user
                ' clicking a row.
                If grdVouchers.Rows.Count > 0 Then
                    grdVouchers.Rows(0).Selected = True
                    grdVouchers.Sort(grdVouchers.Columns("AP100_TRANS_DATE"), System.ComponentModel.ListSortDirection.Descending)
                End If

                ' This runs after binding because it works on the grid's columns. The colour step
                ' that follows reads the bound DataRow, so it still sees hidden columns.
                CustomizeDisplayColumns()
                CustomizeCellStyle()
            Else
                GARSAZAOutlook.ShowMessage(GARSAZAOutlook.Phrases.LookUp(426), GARSAZAOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any column not named here is hidden, including the COMP_ columns used for colours and the
    ''' account code read by SetSelection. Fill lets the status column take the width the others
    ''' leave.
    ''' </summary>
    Private Sub CustomizeDisplayColumns()
        For Each col As System.Windows.Forms.DataGridViewColumn In grdVouchers.Columns
            Select Case col.Name
                Case "AP100_VOUCHER"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(420)
                    col.MinimumWidth = 75
                    col.Width = 75

                Case "AP100_VOUCHER_TYPE"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(244)
                    col.MinimumWidth = 100
                    col.Width = 100

                Case "SupplierAccountDetails_EV870_NAME"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(164)
                    col.MinimumWidth = 200
                    col.Width = 200

                Case "AP100_INVOICE_AMT"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(417)
                    col.MinimumWidth = 100
                    col.Width = 100

                Case "AP100_TRANS_DATE"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(418)
                    col.MinimumWidth = 50
                    col.Width = 50

                Case "AP100_DUE_DATE"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(419)
                    col.MinimumWidth = 50
                    col.Width = 50

                Case "AP100_VENDOR_INVOICE"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(416)
                    col.MinimumWidth = 75
                    col.Width = 75

                Case "AP100_STATUS"
                    col.HeaderText = GARSAZAOutlook.Phrases.LookUp(241)
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    col.MinimumWidth = 100
                    col.Width = 100

                Case Else
                    col.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Columns missing from the result are skipped; each one present is moved to a fixed position
    ''' from 0 to 7, in the order listed.
    ''' </summary>
    Private Sub BuildDisplayColumns(tblVouchers As DataTable)
        With tblVouchers
            If .Columns.Contains("AP100_VOUCHER") Then .Columns("AP100_VOUCHER").SetOrdinal(0)
            If .Columns.Contains("AP100_VOUCHER_TYPE") Then .Columns("AP100_VOUCHER_TYPE").SetOrdinal(1)
            If .Columns.Contains("SupplierAccountDetails_EV870_NAME") Then .Columns("SupplierAccountDetails_EV870_NAME").SetOrdinal(2)
            If .Columns.Contains("AP100_INVOICE_AMT") Then .Columns("AP100_INVOICE_AMT").SetOrdinal(3)
            If .Columns.Contains("AP100_TRANS_DATE") Then .Columns("AP100_TRANS_DATE").SetOrdinal(4)
            If .Columns.Contains("AP100_DUE_DATE") Then .Columns("AP100_DUE_DATE").SetOrdinal(5)
            If .Columns.Contains("AP100_VENDOR_INVOICE") Then .Columns("AP100_VENDOR_INVOICE").SetOrdinal(6)
            If .Columns.Contains("AP100_STATUS") Then .Columns("AP100_STATUS").SetOrdinal(7)
        End With
    End Sub

    ''' <summary>
    ''' Each row gets its own style object, so one row's status colours don't carry over to another.
    ''' The colours come from COMP_BACKGROUND_COLOR and COMP_TEXT_COLOR in the underlying DataRow.
    ''' </summary>
    Private Sub CustomizeCellStyle()
        For Each dgvRow As DataGridViewRow In grdVouchers.Rows

            Dim statusCell As DataGridViewCell = dgvRow.Cells("AP100_STATUS")
            Dim statusCellStyle As New DataGridViewCellStyle()

            Dim dr As DataRow = DirectCast(dgvRow.DataBoundItem, DataRowView).Row
            Dim astrColorBackground As String = PrepareColorString(Bratelin.Office.StdFuncs.DenullString(dr("COMP_BACKGROUND_COLOR"), False))
            Dim astrColorFont As String = PrepareColorString(Bratelin.Office.StdFuncs.DenullString(dr("COMP_TEXT_COLOR"), False))

            statusCellStyle.BackColor = System.Drawing.ColorTranslator.FromHtml(astrColorBackground)
            statusCellStyle.ForeColor = System.Drawing.ColorTranslator.FromHtml(astrColorFont)

            statusCell.Style = statusCellStyle

        Next
    End Sub

    ''' <summary>
    ''' "LightGrey" in any letter case becomes Color.LightGray's name, "LightGray". Every other
    ''' value is returned unchanged.
    ''' </summary>
    Private Function PrepareColorString(astrColor As String) As String
        If String.Equals(astrColor, "LightGrey", StringComparison.OrdinalIgnoreCase) Then
            Return Drawing.Color.LightGray.Name
        End If
        Return astrColor
    End Function

    ''' <summary>
    ''' With nothing selected, a message is shown and the window stays open.
    ''' </summary>
    Public Sub OnSelection() Implements IUSISelection.OnSelection
        If grdVouchers.SelectedRows.Count = 0 Then
            GARSAZAOutlook.ShowMessage(GARSAZAOutlook.Phrases.LookUp(427), GARSAZAOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
        Else
            SetSelection()
            OnOkClose()
        End If
    End Sub

    ''' <summary>
    ''' Only the first selected row is read. The account code comes from a column the grid hides but
    ''' whose cell values stay readable.
    ''' </summary>
    Public Sub SetSelection() Implements IUSISelection.SetSelection
        Voucher = Bratelin.Office.StdFuncs.DenullInteger(grdVouchers.SelectedRows(0).Cells("AP100_VOUCHER").Value, False)
        SupplierAcctCode = Bratelin.Office.StdFuncs.DenullString(grdVouchers.SelectedRows(0).Cells("COMP_AP100_EXT_ACCT_CODE").Value, False)
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    ''' <summary>
    ''' Refresh reruns the query with the current filter boxes and dates, replacing the grid's data
    ''' source.
    ''' </summary>
    Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
        LoadGrid()
    End Sub

    ''' <summary>
    ''' A double-click follows the same path as OK, including the check for a selected row.
    ''' </summary>
    Private Sub grdVouchers_DoubleClick(sender As Object, e As EventArgs) Handles grdVouchers.DoubleClick
        OnSelection()
    End Sub

End Class
