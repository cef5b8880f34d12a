' A dialog for searching meetings by account text, meeting text and a date range and picking one,
' whose sequence number and account code are then exposed through the two properties. On load the
' date range is seeded and the grid filled from the service, and Refresh reruns the same query
' with the current filters. OK and double-click both go through OnSelection, which needs a
' selected row, copies its values with SetSelection and then closes through OnOkClose. Before
' binding, CustomizeData reorders the returned table's columns, and CustomizeGrid then labels five
' columns and hides every other one.
Imports Bratelin.Office

Public Class SearchMeetingsWindow
  Inherits BaseSelectionWindow
  Implements IUSISelection
  '
  Public Property MeetingSequence As Integer
  ''' <summary>
  ''' Both properties only hold a chosen meeting's values once SetSelection has run.
  ''' </summary>
  Public Property AcctCode As String
  '
  Public Sub New()
    '
    ' This call is required by the designer.
    InitializeComponent()
    '
    ' Add any initialization after the InitializeComponent() call.
    buttonOK.Text = Phrases.LookUp(Phrase.OK)
    buttonCancel.Text = Phrases.LookUp(Phrase.Cancel)
    buttonRefresh.Text = Phrases.LookUp(Phrase.Refresh)
    '
    lblHeader.Text = Phrases.LookUp(Phrase.OutlookAddInMeetingSearchLabel)
    lblAccount.Text = Phrases.LookUp(Phrase.Account)
    lblMeeting.Text = Phrases.LookUp(Phrase.Meeting)
    lblStartDate.Text = Phrases.LookUp(Phrase.Start)
    Me.Text = Phrases.LookUp(Phrase.SearchForMeeting)
    '
  End Sub
  '
  Public Sub OnSelection() Implements IUSISelection.OnSelection
    '
    If grdMeetings.SelectedRows.Count = 0 Then
      ' With nothing selected the window stays open and both properties keep their previous
      ' values.
      ShowMessage(Phrases.LookUp(Phrase.NoRowSelected), Phrases.LookUp(Phrase.Validation), MessageBoxIcon.Information)
    Else
      ' SetSelection reads Item(0) of SelectedRows, so it relies on the count check above to have
      ' a row.
      SetSelection()
      OnOkClose()
    End If
    '
  End Sub
  '
  Public Sub SetSelection() Implements IUSISelection.SetSelection
    '
    MeetingSequence = DenullInteger(grdMeetings.SelectedRows.Item(0).Cells("CM961_SEQ_NBR").Value)
    ' Only the first entry of SelectedRows is read, even if more than one row is selected.
    AcctCode = DenullString(grdMeetings.SelectedRows.Item(0).Cells("COMP_CM961_EXT_ACCT_CODE").Value)
    '
  End Sub
  '
  Private Sub frmMeetingsSearchWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' The dates must be set before LoadGrid, which validates and reads both date masks.
    LoadDateRange()
    LoadGrid()
  End Sub
  Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
    OnSelection()
  End Sub
  Private Sub grdMeetings_DoubleClick(sender As Object, e As EventArgs) Handles grdMeetings.DoubleClick
    OnSelection()
  End Sub
  Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
    OnCancel()
  End Sub
  Private Sub buttonRefresh_Click(sender As Object, e As EventArgs) Handles buttonRefresh.Click
    LoadGrid()
  End Sub
  Private Sub LoadDateRange()
    '
    StartDateMask.SetDate(Today.AddDays(-7), False)
    ' Opened on the 10th, for example, the range runs from the 3rd to the 24th.
    EndDateMask.SetDate(Today.AddDays(+14), False)
    '
  End Sub
  Private Sub LoadGrid()
    '
    If Not IsConnectionValidated Then
      ' Without a validated connection the grid is left as it was and no message is shown.
      Exit Sub
    End If
    '
    'Validate date range
    If Not StartDateMask.IsValidDate OrElse Not EndDateMask.IsValidDate Then
      ShowMessage(Phrases.LookUp(Phrase.DateRangeIsInvalidMessage), Phrases.LookUp(Phrase.Validation), MessageBoxIcon.Information)
      Exit Sub
    End If
    '
    Dim dtMeetings As DataTable = ServiceProxy.GetMeetings(Settings.OrgCode, txtAccount.Text, txtMeeting.Text, StartDateMask.GetDate(), EndDateMask.GetDate())
    ' Reordering happens on the table before binding, so the grid's generated columns follow the
    ' new order.
    CustomizeData(dtMeetings)
    '
    'Populate grid
    grdMeetings.DataSource = dtMeetings
    '
    If grdMeetings.Rows.Count > 0 Then
      grdMeetings.Rows.Item(0).Selected = True
      ' Rows are shown with the latest start date first.
      grdMeetings.Sort(grdMeetings.Columns.Item("CM961_MTG_ST_DATE"), System.ComponentModel.ListSortDirection.Descending)
    End If
    '
    'Customize grid
    CustomizeGrid()
    '
  End Sub
  ''' <summary>
  ''' Runs after every binding, since rebinding can recreate the columns and undo earlier labels and
  ''' widths.
  ''' </summary>
  Private Sub CustomizeGrid()
    '
    'set up visible columns, hide all others
    For Each oColumn As DataGridViewColumn In grdMeetings.Columns
      Select Case oColumn.Name
        Case "CM961_MTG_ST_DATE"                             'start date
          oColumn.HeaderText = Phrases.LookUp(Phrase.Start)
          oColumn.MinimumWidth = 95
          oColumn.Width = 95
        Case "CM961_MTG_EN_DATE"                             'end date
          oColumn.HeaderText = Phrases.LookUp(Phrase.End)
          oColumn.MinimumWidth = 95
          oColumn.Width = 95
        Case "CM961_MTG_NAME_L1"                             'temp meeting description
          oColumn.HeaderText = Phrases.LookUp(Phrase.Meeting)
          oColumn.MinimumWidth = 250
          oColumn.Width = 250
        Case "EV870_NAME"                                 'Account Description
          oColumn.HeaderText = Phrases.LookUp(Phrase.Account)
          oColumn.MinimumWidth = 200
          oColumn.Width = 200
        Case "COMP_MTG_STATUS_DESC"                             'meeting status desc
          oColumn.HeaderText = Phrases.LookUp(Phrase.Status)
          oColumn.MinimumWidth = 100
          ' Status has no fixed width and takes whatever width the other columns leave.
          oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Case Else
          oColumn.Visible = False
      End Select
    Next oColumn
    '
  End Sub
  ''' <summary>
  ''' Each SetOrdinal moves one column to a fixed position and shifts the rest. Applying positions 0
  ''' to 3 in turn leaves start date, end date, meeting name and account first, skipping any that
  ''' are absent.
  ''' </summary>
  Private Sub CustomizeData(tblMeetings As System.Data.DataTable)
    '
    With tblMeetings
      'Reorder columns
      If .Columns.Contains("CM961_MTG_ST_DATE") Then
        .Columns("CM961_MTG_ST_DATE").SetOrdinal(0) 'start date
      End If
      If .Columns.Contains("CM961_MTG_EN_DATE") Then
        .Columns("CM961_MTG_EN_DATE").SetOrdinal(1) 'end date
      End If
      If .Columns.Contains("CM961_MTG_NAME_L1") Then
        .Columns("CM961_MTG_NAME_L1").SetOrdinal(2) 'temp meeting description
      End If
      If .Columns.Contains("EV870_NAME") Then
        .Columns("EV870_NAME").SetOrdinal(3) 'Account Description
      End If
    End With
    '
  End Sub
  '
End Class
