' Runs a dialog that searches requisitions through the service proxy and returns the chosen
' requisition number in RequisitionNbr. Refresh copies the filter boxes into an OutlookValidation
' object, and only if validation passes does LoadGrid fetch a DataTable, reorder its columns, bind
' it, sort it and style the grid. OK and double-click both go through OnSelection, which needs a
' selected row before SetSelection copies its number and the dialog closes. Cancel sets the number
' to 0.
Imports System.Data
Imports Microsoft.Office.Tools.Outlook
Imports Bratelin.Office.StdFuncs

Public Class SearchRequisitionsWindow
	Inherits BaseSelectionWindow
	Implements IUSISelection

#Region "Members"
	''' <summary>
	''' Serves as the number filter for the search (0 when the number box is empty) and as the
	''' dialog's result after OK. Cancel resets it to 0.
	''' </summary>
	Public Property RequisitionNbr As Integer

#End Region

#Region "Event Handlers"

	''' <summary>
	''' Each caption comes from the phrase table by numeric key.
	''' </summary>
	Public Sub New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		buttonOK.Text = USIOutlook.Phrases.LookUp(182)
		buttonCancel.Text = USIOutlook.Phrases.LookUp(183)
		buttonRefresh.Text = USIOutlook.Phrases.LookUp(269)
		lblNumber.Text = USIOutlook.Phrases.LookUp(245)
		lblRequisition.Text = USIOutlook.Phrases.LookUp(212)
		lblSearch.Text = USIOutlook.Phrases.LookUp(262)
		lblSupplier.Text = USIOutlook.Phrases.LookUp(260)
		lblHeader.Text = USIOutlook.Phrases.LookUp(309)
		Text = USIOutlook.Phrases.LookUp(310)

	End Sub
	Public Sub OnSelection() Implements IUSISelection.OnSelection
		' With no row selected, a message is shown and the dialog stays open, so SetSelection
		' never reads SelectedRows(0) from an empty selection.
		If grdRequisitions.SelectedRows.Count = 0 Then
			USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(283), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
			Return
		End If
		SetSelection()
		OnOkClose()
	End Sub

	Public Sub SetSelection() Implements IUSISelection.SetSelection
		' Reads the cell by column name, so it still works after CustomizeData and the sort change
		' the column and row order.
		Dim objReqNbr = grdRequisitions.SelectedRows(0).Cells("PO300_PO_REQ").Value
		RequisitionNbr = DenullInteger(objReqNbr, False)

	End Sub

	Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
		OnSelection()
	End Sub

	Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
		RequisitionNbr = 0
		OnCancel()
	End Sub

	Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
		Dim objValidation As OutlookValidation
		objValidation = New OutlookValidation
		' An empty number box sends 0 as the filter.
		If Not DenullString(txtNumber.Text, False) = String.Empty Then
			RequisitionNbr = CInt(txtNumber.Text)
		Else
			RequisitionNbr = 0
		End If
		objValidation.RequisitionNbr = RequisitionNbr
		objValidation.AccountName = txtSupplier.Text
		objValidation.Requisition = txtRequisition.Text
		objValidation.Search = txtSearch.Text

		' When validation fails, the grid is not reloaded and keeps its earlier rows.
		If objValidation.ValidateRequisitionSearch() Then
			LoadGrid()
		End If
	End Sub

	Private Sub grdRequisitions_DoubleClick(sender As Object, e As EventArgs) Handles grdRequisitions.DoubleClick
		OnSelection()
	End Sub
#End Region

#Region "Methods"
	Private Sub LoadGrid()
		' If the connection is not validated, the method returns without touching the grid.
		If Not USIOutlook.IsConnectionValidated Then Return
		Try
			UseWaitCursor = True
			Dim dtbRequisitions As DataTable
			dtbRequisitions = USIOutlook.ServiceProxy.GetRequisitions(USIOutlook.Settings.OrgCode, RequisitionNbr, txtSearch.Text, txtSupplier.Text, txtRequisition.Text)
			CustomizeData(dtbRequisitions)
			grdRequisitions.DataSource = dtbRequisitions
			' The grid is sorted newest-first by the search column and its top row is selected, so
			' OK works without a click. An empty result skips this step.
			If grdRequisitions.Rows.Count > 0 Then
				grdRequisitions.Sort(grdRequisitions.Columns("PO300_SEARCH"), System.ComponentModel.ListSortDirection.Descending)
				grdRequisitions.Rows(0).Selected = True
			End If
			' Runs after binding because the columns it styles come from the bound table.
			CustomizeGrid()
		Catch ex As Exception
			' Failures are logged and the grid is cleared, so rows from an earlier search are not offered.
			grdRequisitions.DataSource = Nothing
			OutlookErrorHandler.LogException(ex)
		Finally
			' Runs on both success and failure, so the wait cursor is always cleared.
			UseWaitCursor = False
		End Try
	End Sub

	Private Sub CustomizeGrid()
		For Each objColumn As DataGridViewColumn In grdRequisitions.Columns
			' Any column not named below is hidden, so extra columns from the service never show.
			Select Case objColumn.Name
				Case "RequisitionSupplierAccount_EV870_NAME"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(260)
					objColumn.MinimumWidth = 175
					objColumn.Width = 175
				Case "PO300_SEARCH"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(262)
					objColumn.MinimumWidth = 75
					objColumn.Width = 75
				Case "PO300_PO_REQ"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(245)
					objColumn.MinimumWidth = 65
					objColumn.Width = 65
				Case "PO300_DATE"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(261)
					objColumn.MinimumWidth = 70
					objColumn.Width = 70
				Case "PO300_DESC"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(212)
					objColumn.MinimumWidth = 150
					objColumn.Width = 150
				Case "PO300_DEPT"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(263)
					objColumn.MinimumWidth = 90
					objColumn.Width = 90
				Case "PO300_STATUS"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(241)
					objColumn.MinimumWidth = 80
					objColumn.Width = 80
				' Fills the remaining width and shows two decimals with group separators, so
				' 1234.5 displays as 1,234.50 under a culture that uses those marks.
				Case "PO300_TOT_STD_COST"
					objColumn.HeaderText = USIOutlook.Phrases.LookUp(264)
					objColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
					objColumn.MinimumWidth = 40
					objColumn.DefaultCellStyle.Format = "N2"
					objColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
				Case Else
					objColumn.Visible = False
			End Select
		Next
	End Sub

	''' <summary>
	''' Ordinals are assigned in rising order. Moving a column to index k only shifts columns at k
	''' and after, so earlier placements hold. A missing column is skipped: if PO300_SEARCH is
	''' absent, whatever column is first stays at index 0 and PO300_PO_REQ goes to 1.
	''' </summary>
	Private Sub CustomizeData(tblRequisitions As DataTable)
		With tblRequisitions
			If .Columns.Contains("PO300_SEARCH") Then .Columns("PO300_SEARCH").SetOrdinal(0)
			If .Columns.Contains("PO300_PO_REQ") Then .Columns("PO300_PO_REQ").SetOrdinal(1)
			If .Columns.Contains("PO300_DESC") Then .Columns("PO300_DESC").SetOrdinal(2)
			If .Columns.Contains("RequisitionSupplierAccount_EV870_NAME") Then .Columns("RequisitionSupplierAccount_EV870_NAME").SetOrdinal(3)
			If .Columns.Contains("PO300_DATE") Then .Columns("PO300_DATE").SetOrdinal(4)
			If .Columns.Contains("PO300_DEPT") Then .Columns("PO300_DEPT").SetOrdinal(5)
			If .Columns.Contains("PO300_STATUS") Then .Columns("PO300_STATUS").SetOrdinal(6)
			If .Columns.Contains("PO300_TOT_STD_COST") Then .Columns("PO300_TOT_STD_COST").SetOrdinal(7)
		End With
	End Sub

#End Region

End Class
