' Lets the user search spaces by description, code and space type and add the chosen space codes
' to the saved settings. On load, the form fills the type combo once from a copy of the EV050
' datamap, with a blank entry added. Refresh validates the three filters, queries spaces for the
' settings' org code, sorts and formats the grid, and swaps type codes for descriptions. OK or a
' double-click requires a selected row, stores the selected codes, saves the settings once and
' closes the form.
Imports AddIns
Imports Bratelin.Office

Public Class SearchSpacesWindow : Inherits BaseSelectionWindow : Implements IUSISelection

	''' <summary>
	''' Copy of the EV050 space-type datamap, keyed on EV050_SPACE_TYPE. It feeds the type combo and
	''' supplies the descriptions shown in the grid's type column.
	''' </summary>
	Private mtblSpaceTypes As New DataTable

	Public Sub New()
		InitializeComponent()
		' Captions are set after InitializeComponent so the phrase-table text replaces the
		' designer text.
		buttonOK.Text = USIOutlook.Phrases.LookUp(Phrase.OK)
		buttonCancel.Text = USIOutlook.Phrases.LookUp(Phrase.Cancel)
		buttonRefresh.Text = USIOutlook.Phrases.LookUp(Phrase.Refresh)
		lblSpaceDesc.Text = USIOutlook.Phrases.LookUp(Phrase.Description)
		lblSpaceCode.Text = USIOutlook.Phrases.LookUp(Phrase.Code)
		lblSpaceType.Text = USIOutlook.Phrases.LookUp(Phrase.TypeCode)
		lblHeader.Text = USIOutlook.Phrases.LookUp(Phrase.SearchSpace)
		Me.Text = USIOutlook.Phrases.LookUp(Phrase.SearchSpaceTitle)
	End Sub

	Public Sub OnSelection() Implements IUSISelection.OnSelection
		'Make sure user has selected rows
		If grdSpaces.SelectedRows.Count = 0 Then
			USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(Phrase.SelectRow), USIOutlook.Phrases.LookUp(Phrase.NothingSelected), MessageBoxIcon.Asterisk)
			Exit Sub
		End If
		' Settings are saved in SetSelection before OnOkClose closes the window.
		SetSelection()
		OnOkClose()
	End Sub

	Public Sub SetSelection() Implements IUSISelection.SetSelection
		'Update settings for selected space codes
		For Each row As DataGridViewRow In grdSpaces.SelectedRows
			' AddIfNew keeps repeated selections from adding duplicate codes, and DenullString
			' turns a null cell into a string.
			USIOutlook.Settings.SpaceCodes.AddIfNew(StdFuncs.DenullString(row.Cells("EV800_SPACE_CODE").Value))
		Next
		'The select will run very slow if this save will be done for each selected rows
		USIOutlook.Settings.Save()
	End Sub

	Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
		OnCancel()
	End Sub

	Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
		OnSelection()
	End Sub

	Private Sub grdSpaces_DoubleClick(sender As Object, e As EventArgs) Handles grdSpaces.DoubleClick
		OnSelection()
	End Sub

	Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
		Dim validation As New OutlookValidation
		validation.SpaceDesc = txtSpaceDesc.Text
		validation.SpaceCode = txtSpaceCode.Text
		validation.SpaceType = cboSpaceType.Text
		' When validation fails, LoadGrid is skipped and the grid keeps its previous results.
		If validation.ValidateSpaceSearch() = True Then
			LoadGrid()
		End If
	End Sub

	Private Sub SearchSpacesWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		If USIOutlook.IsConnectionValidated Then
			' The HasRows check fetches the datamap only once per form instance.
			If Not mtblSpaceTypes.HasRows Then
				' The table is copied so the primary key and the extra blank row change the copy,
				' not the table the proxy returned.
				mtblSpaceTypes = USIOutlook.ServiceProxy.GetTableDatamap(AddIns.Constants.TableDatamaps.EV050).Copy
				mtblSpaceTypes.PrimaryKey = New DataColumn() {mtblSpaceTypes.Columns("EV050_SPACE_TYPE")}
				' The first two columns are set to a single space, giving a blank choice in the
				' combo. That space is what GetSpaces receives as the type.
				Dim newRow As DataRow = mtblSpaceTypes.NewRow
				newRow(0) = " "
				newRow(1) = " "
				mtblSpaceTypes.Rows.Add(newRow)
				Dim dv As DataView = mtblSpaceTypes.DefaultView
				dv.Sort = "EV050_SPACE_TYPE"
				cboSpaceType.DisplayMember = "EV050_SPACE_TYPE_DESC"
				cboSpaceType.ValueMember = "EV050_SPACE_TYPE"
				cboSpaceType.DataSource = dv
			End If
		End If
	End Sub

	Private Sub LoadGrid()
		Try
			UseWaitCursor = True
			Dim dt As DataTable = USIOutlook.ServiceProxy.GetSpaces(USIOutlook.Settings.OrgCode, txtSpaceCode.Text, txtSpaceDesc.Text, cboSpaceType.SelectedValue.ToString)
			' Rows are ordered by abbreviated description, with ties broken by description, then
			' code, then type.
			dt.DefaultView.Sort = "EV800_ABBR_SPC_DESC, EV800_SPACE_DESC, EV800_SPACE_CODE, EV800_SPACE_TYPE"
			grdSpaces.DataSource = dt.DefaultView
			CustomizeGridData()
			' The first row is preselected so OK works without a click. An empty result leaves
			' nothing selected, and OnSelection then shows the nothing-selected message.
			If grdSpaces.Rows.Count > 0 Then grdSpaces.Rows(0).Selected = True
		Catch ex As Exception
			OutlookErrorHandler.LogException(ex)
		Finally
			UseWaitCursor = False
		End Try
	End Sub

	Private Sub CustomizeGridData()
		For Each column As DataGridViewColumn In grdSpaces.Columns
			Select Case column.Name
				Case "EV800_ABBR_SPC_DESC"
					column.HeaderText = USIOutlook.Phrases.LookUp(Phrase.AbbvSpace)
					column.MinimumWidth = 150
					column.Width = 150
				Case "EV800_SPACE_DESC"
					column.HeaderText = USIOutlook.Phrases.LookUp(Phrase.Description)
					column.MinimumWidth = 150
					column.Width = 150
				Case "EV800_SPACE_CODE"
					column.HeaderText = USIOutlook.Phrases.LookUp(Phrase.Code)
					column.MinimumWidth = 150
					column.Width = 150
				Case "EV800_SPACE_TYPE"
					column.HeaderText = USIOutlook.Phrases.LookUp(Phrase.TypeCode)
					column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
					column.MinimumWidth = 150
				Case Else
					column.Visible = False
			End Select
		Next

		Dim spaceTypeCode As String
		' Each type code is replaced by its description. Blank codes and codes missing from the
		' datamap stay as they are. SetSelection reads only EV800_SPACE_CODE, so this change does
		' not affect it.
		For Each row As DataGridViewRow In grdSpaces.Rows
			'Enhancement #13975
			spaceTypeCode = StdFuncs.DenullString(row.Cells("EV800_SPACE_TYPE").Value)
			If spaceTypeCode.IsNotNullOrWhitespace Then
				Dim spaceTypeArr As DataRow() = mtblSpaceTypes.SelectColumnEquals("EV050_SPACE_TYPE", spaceTypeCode)
				If spaceTypeArr.Length > 0 Then
					Dim spaceTypeDesc As String = StdFuncs.DenullString(spaceTypeArr(0)("EV050_SPACE_TYPE_DESC"))
					row.Cells("EV800_SPACE_TYPE").Value = spaceTypeDesc
				End If
			End If
		Next

	End Sub

End Class
