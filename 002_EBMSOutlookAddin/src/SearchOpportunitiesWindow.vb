' Implements a lookup dialog where the user filters opportunities by account, opportunity text,
' number and type, then picks one row whose occurrence number and account code are stored in the
' Opportunity and AcctCode properties. The constructor localizes the captions and fills the type
' combo once. Refresh validates the filter fields before LoadGrid queries the service, reorders
' the returned columns, sorts and binds them, and then formats the grid. OK and a grid
' double-click both go through OnSelection, which will not proceed without a selected row and
' otherwise copies that row's values before calling OnOkClose.
Imports AddIns.Constants
Imports Bratelin.Office.StdFuncs

Public Class SearchOpportunitiesWindow
  Inherits BaseSelectionWindow
  Implements IUSISelection

#Region " Fields "

  ' Data
  Private mtblTypes As DataTable

#End Region

#Region " Properties "

  ''' <summary>
  ''' Filled only by SetSelection from the CR073_OCCURENCE cell, so it stays 0 until a row has been
  ''' chosen.
  ''' </summary>
  Public Property Opportunity As Integer

  Public Property AcctCode As String

#End Region

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    buttonOK.Text = Phrases.LookUp(PhraseId.OK)
    buttonCancel.Text = Phrases.LookUp(PhraseId.Cancel)
    buttonRefresh.Text = Phrases.LookUp(PhraseId.Refresh)
    lblHeader.Text = Phrases.LookUp(PhraseId.OpportunitySearchHeader)
    lblAccount.Text = Phrases.LookUp(PhraseId.Account)
    lblType.Text = Phrases.LookUp(PhraseId.Type)
    lblNumber.Text = Phrases.LookUp(PhraseId.Number)
    lblOpportunity.Text = Phrases.LookUp(PhraseId.Opportunity)
    Me.Text = Phrases.LookUp(PhraseId.OpportunityLookup)

    ' Load data
    LoadTypesCombo()

  End Sub

#Region " Public Functions "

  Public Sub OnSelection() Implements IUSISelection.OnSelection

    ' SetSelection reads SelectedRows(0), so this guard keeps it from running against an empty
    ' selection.
    If grdOpportunities.SelectedRows.Count = 0 Then
      ShowMessage(Phrases.LookUp(PhraseId.MustIsntSelected), Phrases.LookUp(PhraseId.SelectOpportunity), MessageBoxIcon.Information)
      Exit Sub
    End If
    SetSelection()
    OnOkClose()

  End Sub

  Public Sub SetSelection() Implements IUSISelection.SetSelection

    ' Both cells come from columns that CustomizeGrid hides. They must still be present in the
    ' service result even though the user never sees them.
    Opportunity = CInt(grdOpportunities.SelectedRows(0).Cells("CR073_OCCURENCE").Value)
    AcctCode = CStr(grdOpportunities.SelectedRows(0).Cells("COMP_CR073_EXT_ACCT_CODE").Value)

  End Sub

#End Region

#Region " Event Handlers "

  Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click

    OnSelection()

  End Sub

  Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click

    OnCancel()

  End Sub

  Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click

    'Validate the search parameters
    Dim lValidation As New OutlookValidation With {.AccountName = txtAccount.Text,
                                                   .Opportunity = txtOpportunity.Text,
                                                   .OpportunityType = CStr(cboType.SelectedValue),
                                                   .Number = txtNumber.Text}
    ' When validation fails, the grid keeps the rows from the previous search.
    If Not lValidation.ValidateOpportunitySearch Then
      Exit Sub
    End If

    LoadGrid()

  End Sub

  Private Sub grdOpportunities_DoubleClick(sender As Object, e As EventArgs) Handles grdOpportunities.DoubleClick

    OnSelection()

  End Sub

#End Region

#Region " Private Functions "

  Private Sub LoadGrid()

    ' Without a validated connection, Refresh does nothing and the grid stays as it was.
    If Not IsConnectionValidated Then
      Return
    End If

    Try

      UseWaitCursor = True

      ' Pull the data
      Dim lblOpportunities As DataTable

      ' The type filter is the combo's value member, which AppendDesignationToTypeKey rewrote as
      ' "type|class". The blank row sends an empty string.
      lblOpportunities = ServiceProxy.GetOpportunities(Settings.OrgCode,
                                                       txtAccount.Text,
                                                       txtOpportunity.Text,
                                                       txtNumber.Text,
                                                       CStr(cboType.SelectedValue))

      'Customize the data
      CustomizeData(lblOpportunities)

      ' Get the default view and sort it
      Dim lView As DataView = lblOpportunities.DefaultView
      ' Rows are grouped by account name, then by type, with the highest log number first inside
      ' each group. For example, account rows with log IDs 12 and 7 show 12 above 7.
      lView.Sort = $"OpportunityAccount_EV870_NAME, CR073_ISSUE_TYPE, CR073_ISSUE_LOG_ID DESC"

      ' Load the grid
      grdOpportunities.DataSource = lView

      ' Select first row
      If grdOpportunities.Rows.Count > 0 Then grdOpportunities.Rows(0).Selected = True

      ' Format the grid
      CustomizeGrid()

    Catch ex As Exception
      ' Failures while fetching, sorting or binding are logged rather than rethrown. The Finally
      ' clears the wait cursor on both paths.
      Call OutlookErrorHandler.LogException(ex)
    Finally
      UseWaitCursor = False
    End Try

  End Sub

  Private Sub CustomizeGrid()

    With grdOpportunities

      ' Any column not named below is hidden, so extra columns returned by the service never
      ' appear.
      For Each lColumn As DataGridViewColumn In .Columns
        Select Case lColumn.Name
          Case "OpportunityAccount_EV870_NAME"
            lColumn.HeaderText = Phrases.LookUp(PhraseId.Account)
            lColumn.MinimumWidth = 150
            lColumn.Width = 150

          Case "CR073_ISSUE_DESC"
            lColumn.HeaderText = Phrases.LookUp(PhraseId.Opportunity)
            lColumn.MinimumWidth = 200
            lColumn.Width = 200

          Case "CR040_STS_DESC"
            lColumn.HeaderText = Phrases.LookUp(PhraseId.OpportunityStatus)
            lColumn.MinimumWidth = 100
            lColumn.Width = 100

          Case "OpportunityRep_EV870_NAME"
            lColumn.HeaderText = Phrases.LookUp(PhraseId.OpportunityRepresentative)
            lColumn.MinimumWidth = 150
            lColumn.Width = 150

          Case "CR073_ISSUE_TYPE"
            lColumn.HeaderText = Phrases.LookUp(PhraseId.Type) 'Type
            lColumn.MinimumWidth = 150
            lColumn.Width = 150

          Case "CR073_ISSUE_LOG_ID"
            lColumn.HeaderText = Phrases.LookUp(PhraseId.Number)
            ' The number column takes whatever width the fixed-width columns leave over.
            lColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            lColumn.MinimumWidth = 50

          Case Else
            lColumn.Visible = False
        End Select
      Next

    End With

  End Sub

  ''' <summary>
  ''' This customizes column order to desired layout.
  ''' </summary>
  Private Sub CustomizeData(tblOpportunities As DataTable)

    ' table manipulations
    '--------------------
    With tblOpportunities
      ' Reordering the table columns before binding makes the grid's generated columns follow this
      ' layout. Each move is skipped when its column is absent from the result.
      If .Columns.Contains("OpportunityAccount_EV870_NAME") Then .Columns("OpportunityAccount_EV870_NAME").SetOrdinal(0)
      If .Columns.Contains("CR073_ISSUE_DESC") Then .Columns("CR073_ISSUE_DESC").SetOrdinal(1)
      If .Columns.Contains("CR040_STS_DESC") Then .Columns("CR040_STS_DESC").SetOrdinal(2)
      If .Columns.Contains("OpportunityRep_EV870_NAME") Then .Columns("OpportunityRep_EV870_NAME").SetOrdinal(3)
      If .Columns.Contains("CR073_ISSUE_TYPE") Then .Columns("CR073_ISSUE_TYPE").SetOrdinal(4)
      If .Columns.Contains("CR073_ISSUE_LOG_ID") Then .Columns("CR073_ISSUE_LOG_ID").SetOrdinal(5)
    End With

  End Sub

  Private Sub GetOpportunityTypes(ByRef atblOpportunities As DataTable)

    Dim lSort As New SortedList
    For Each lRow As DataRow In mtblTypes.Rows
      If DenullString(lRow("CR158_ISSUE_TYPE")) <> String.Empty Then lSort.Add(DenullString(lRow("CR158_ISSUE_TYPE")), lRow("CR073_ISSUE_TYPE"))
    Next

    For Each lRow As DataRow In atblOpportunities.Rows
      If lSort.Contains(DenullString(lRow("CR073_ISSUE_TYPE"))) Then lRow("CR073_ISSUE_TYPE") = lSort(DenullString(lRow("CR073_ISSUE_TYPE")))
    Next
  End Sub

  Private Sub AppendDesignationToTypeKey()

    For Each lTypeRow As DataRow In mtblTypes.Rows
      ' Each key becomes type and class joined by a pipe, so type "A" with class "B" gives "A|B".
      lTypeRow("CR158_ISSUE_TYPE") = DenullString(lTypeRow("CR158_ISSUE_TYPE")) & "|" & DenullString(lTypeRow("CR158_ISSUE_CLASS"))
    Next

  End Sub

  Private Sub LoadTypesCombo()

    If IsConnectionValidated Then
      ' Retrieve data
      mtblTypes = ServiceProxy.GetTableDatamap(TableDatamaps.BEH158_Opportunity_Types, Settings.OrgCode)
      ' The keys are rewritten before the blank row is added, so the blank row's key stays empty
      ' and matches the SelectedValue set below.
      AppendDesignationToTypeKey()
      ' Add a blank row
      Dim lRow As DataRow = mtblTypes.NewRow
      lRow("CR158_ISSUE_DESC") = String.Empty
      lRow("CR158_ISSUE_TYPE") = String.Empty
      mtblTypes.Rows.Add(lRow)

      ' Sort the combo
      mtblTypes.DefaultView.Sort = $"{"CR158_ISSUE_DESC"} { " ASC"}"

      ' Set up the combo
      cboType.DataSource = mtblTypes
      cboType.DisplayMember = "CR158_ISSUE_DESC"
      cboType.ValueMember = "CR158_ISSUE_TYPE"
      ' Starting on the blank row means the first search sends an empty type value.
      cboType.SelectedValue = String.Empty

    End If

  End Sub

#End Region

End Class

Public Class OpportunitiesDataCustomization

End Class
