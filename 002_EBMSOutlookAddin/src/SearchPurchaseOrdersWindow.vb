' A search window for choosing a purchase order. The constructor fills its captions from the
' phrase table. Refresh validates the filter boxes and loads a grid from the service proxy; OK or
' a double-click copies the selected row's PO100_PO_REQ value into PurchaseOrderNbr. Before
' binding, LoadGrid calls CustomizeData to reorder the returned table's columns, and after binding
' it calls CustomizeGrid to set headers and widths and hide the rest. PurchaseOrderNbr is shared
' state: Refresh fills it from the number box as a filter, and selection overwrites it with the
' chosen order's number.
Imports USIOutlook
Imports Bratelin.Office.StdFuncs
Imports System.Windows.Forms

Public Class SearchPurchaseOrdersWindow
    Implements IUSISelection

    ''' <summary>
    ''' Holds the typed number filter after Refresh and the chosen order's number after a selection;
    ''' Cancel sets it to Nothing, which for an Integer is 0.
    ''' </summary>
    Public Property PurchaseOrderNbr As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Set Phrases
        lblHeader.Text = USIOutlook.Phrases.LookUp(282) ' Search for a Purchase Order here
        buttonOK.Text = USIOutlook.Phrases.LookUp(182) ' OK
        buttonCancel.Text = USIOutlook.Phrases.LookUp(183) ' Cancel
        buttonRefresh.Text = USIOutlook.Phrases.LookUp(269) ' Refresh

        lblNumber.Text = USIOutlook.Phrases.LookUp(245) ' Number
        lblPurchaseOrder.Text = USIOutlook.Phrases.LookUp(213) ' Purchase Order
        lblSearch.Text = USIOutlook.Phrases.LookUp(262) ' Search
        lblSupplier.Text = USIOutlook.Phrases.LookUp(260) ' Supplier
        Me.Text = USIOutlook.Phrases.LookUp(304) 'Search for Purchase Order

    End Sub

    Public Sub OnSelection() Implements IUSISelection.OnSelection
        ' SetSelection reads SelectedRows(0), which would throw on an empty selection, so a
        ' message is shown instead and the method returns early.
        If grdPurchaseOrders.SelectedRows.Count = 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(287), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The number is stored before OnOkClose runs, so it is already filled when the caller
        ' reacts to OK.
        SetSelection()
        OnOkClose()
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        ' When several rows are selected, only the first entry of SelectedRows is used.
        Dim valPurchaseOrderNbr = grdPurchaseOrders.SelectedRows(0).Cells("PO100_PO_REQ").Value
        PurchaseOrderNbr = DenullInteger(valPurchaseOrderNbr, False)
    End Sub

    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonCancel.Click
        PurchaseOrderNbr = Nothing
        OnCancel()
    End Sub

    Private Sub buttonRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonRefresh.Click
        Dim validator As New OutlookValidation()
        ' TryParse writes 0 when the text is empty or not a whole number, so "12a" or a blank box
        ' gives 0 and no earlier value survives.
        Integer.TryParse(txtNumber.Text, PurchaseOrderNbr)
        validator.PurchaseOrderNbr = PurchaseOrderNbr
        validator.AccountName = txtSupplier.Text
        validator.OrderSearch = txtPurchaseOrder.Text
        validator.Search = txtSearch.Text
        ' The grid reloads only if validation passes; otherwise it keeps its previous rows.
        If validator.ValidatePurchaseOrderSearch() = True Then
            LoadGrid()
        End If
    End Sub

    Private Sub grdPurchaseOrders_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPurchaseOrders.DoubleClick
        OnSelection()
    End Sub

    Private Sub LoadGrid()
        ' Without a validated connection nothing happens and the grid is left unchanged.
        If USIOutlook.IsConnectionValidated Then
            Try
                Me.UseWaitCursor = True
                Dim tblPurchaseOrders = USIOutlook.ServiceProxy.GetPurchaseOrders(USIOutlook.Settings.OrgCode, PurchaseOrderNbr,
                                                                                        txtSearch.Text, txtSupplier.Text, txtPurchaseOrder.Text)
                CustomizeData(tblPurchaseOrders)
                grdPurchaseOrders.DataSource = tblPurchaseOrders
                ' Sorting first and then selecting Rows(0) makes the top row after the descending
                ' sort the default choice, so OK works without a click.
                If grdPurchaseOrders.Rows.Count > 0 Then
                    ' sort decendingly
                    grdPurchaseOrders.Sort(Me.grdPurchaseOrders.Columns("PO100_SEARCH"), System.ComponentModel.ListSortDirection.Descending)
                    ' select first row
                    grdPurchaseOrders.Rows(0).Selected = True
                End If
                ' This runs after binding so that it sees the columns created from the new table.
                CustomizeGrid()
            Finally
                Me.UseWaitCursor = False
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Any column not named in a case is hidden. Total Price fills the remaining width with two
    ''' decimals, so 1234.5 shows as 1,234.50 in a culture with comma grouping.
    ''' </summary>
    Private Sub CustomizeGrid()
        For Each c As DataGridViewColumn In grdPurchaseOrders.Columns
            Select Case c.Name
                Case "POSupplierAccount_EV870_NAME"
                    c.HeaderText = USIOutlook.Phrases.LookUp(260) ' Supplier
                    c.MinimumWidth = 175
                    c.Width = 175
                Case "PO100_SEARCH"
                    c.HeaderText = USIOutlook.Phrases.LookUp(262) ' Search
                    c.MinimumWidth = 75
                    c.Width = 75
                Case "PO100_PO_REQ"
                    c.HeaderText = USIOutlook.Phrases.LookUp(245) ' Number
                    c.MinimumWidth = 65
                    c.Width = 65
                Case "PO100_DATE"
                    c.HeaderText = USIOutlook.Phrases.LookUp(261) ' Date
                    c.MinimumWidth = 70
                    c.Width = 70
                Case "PO100_DESC"
                    c.HeaderText = USIOutlook.Phrases.LookUp(213) ' Purchase Order
                    c.MinimumWidth = 150
                    c.Width = 150
                Case "PO100_DEPT"
                    c.HeaderText = USIOutlook.Phrases.LookUp(263) ' Department
                    c.MinimumWidth = 90
                    c.Width = 90
                Case "PO100_STATUS"
                    c.HeaderText = USIOutlook.Phrases.LookUp(241) ' Status
                    c.MinimumWidth = 80
                    c.Width = 80
                Case "PO100_TOT_STD_COST"
                    c.HeaderText = USIOutlook.Phrases.LookUp(264) ' Total Price
                    c.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    c.MinimumWidth = 40
                    c.DefaultCellStyle.Format = "N2"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case Else
                    c.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Targets are set in ascending order, so moving a column to index k only shifts columns at k
    ''' or later and earlier placements stay put; when a column is missing, its slot keeps whatever
    ''' column already sits there.
    ''' </summary>
    Private Sub CustomizeData(tblPurchaseOrders As DataTable)
        With tblPurchaseOrders
            If .Columns.Contains("PO100_SEARCH") Then .Columns("PO100_SEARCH").SetOrdinal(0)
            If .Columns.Contains("PO100_PO_REQ") Then .Columns("PO100_PO_REQ").SetOrdinal(1)
            If .Columns.Contains("PO100_DESC") Then .Columns("PO100_DESC").SetOrdinal(2)
            If .Columns.Contains("POSupplierAccount_EV870_NAME") Then .Columns("POSupplierAccount_EV870_NAME").SetOrdinal(3)
            If .Columns.Contains("PO100_DATE") Then .Columns("PO100_DATE").SetOrdinal(4)
            If .Columns.Contains("PO100_DEPT") Then .Columns("PO100_DEPT").SetOrdinal(5)
            If .Columns.Contains("PO100_STATUS") Then .Columns("PO100_STATUS").SetOrdinal(6)
            If .Columns.Contains("PO100_TOT_STD_COST") Then .Columns("PO100_TOT_STD_COST").SetOrdinal(7)
        End With
    End Sub

End Class

Public Class PurchaseOrdersDataCustomization

End Class
