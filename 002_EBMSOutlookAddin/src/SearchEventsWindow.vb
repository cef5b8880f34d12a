' A search dialog for picking one event: the user filters by ID, description, account, date range
' and status, the matches are listed in a grid, and the chosen row's event ID is returned through
' EventId. On load the status table is fetched first, then the default dates are set, then the
' grid is filled; Refresh reruns only the grid query. The status table kept in mtblStatus feeds
' both the status combo and the colouring of the grid's status cells. OK and double-click both go
' through OnSelection, which stores the ID before closing.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports AddIns
Imports Bratelin.Office

Public Class SearchEventsWindow
    Inherits BaseSelectionWindow
    Implements IUSISelection

    ''' <summary>
    ''' Set by SetSelection from the selected row's EV200_EVT_ID column, just before the dialog
    ''' closes with OK.
    ''' </summary>
    Public Property EventId() As Integer
    ''' <summary>
    ''' Event status datamap, fetched once per load; LoadGrid and SetCellStyle read it to colour and
    ''' relabel status cells.
    ''' </summary>
    Private mtblStatus As DataTable

    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set captions in the current language
        buttonOK.Text = Phrases.LookUp(182)
        buttonCancel.Text = Phrases.LookUp(183)
        buttonRefresh.Text = Phrases.LookUp(269)
        lblHeader.Text = Phrases.LookUp(271)
        lblAccountName.Text = Phrases.LookUp(164)
        lblEventDesc.Text = Phrases.LookUp(302)
        lblEventID.Text = Phrases.LookUp(257)
        lblStartDate.Text = Phrases.LookUp(255)
        lblStatus.Text = Phrases.LookUp(241)
        Me.Text = Phrases.LookUp(307)
    End Sub

    Public Sub OnSelection() Implements IUSISelection.OnSelection

        ' Without a selected row there is no ID to return, so the dialog stays open and shows a
        ' notice.
        If grdEvents.SelectedRows.Count = 0 Then
            ShowMessage(Phrases.LookUp(258), Phrases.LookUp(390), MessageBoxIcon.Information)
            Exit Sub
        End If

        Call SetSelection()
        OnOkClose()
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection

        Dim vntEventID As Object

        ' Only the first selected row is used, even if several are selected.
        vntEventID = grdEvents.SelectedRows(0).Cells("EV200_EVT_ID").Value
        EventId = StdFuncs.DenullInteger(vntEventID)
    End Sub

    Private Sub frmEventsSearchWindow_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The status table must be loaded before LoadGrid, which reads mtblStatus to colour the
        ' status cells.
        Call LoadStatusCombo()
        Call LoadDateRange()
        Call LoadGrid()
    End Sub

    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    Private Sub buttonRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonRefresh.Click
        LoadGrid()
    End Sub

    Private Sub grdEvents_DoubleClick(sender As Object, e As EventArgs) Handles grdEvents.DoubleClick
        OnSelection()
    End Sub

    Private Sub LoadStatusCombo()

        If IsConnectionValidated Then
            mtblStatus = ServiceProxy.GetTableDatamap(AddIns.Constants.TableDatamaps.EventStatus)
            cboStatus.LoadColorCombo(mtblStatus, String.Empty, True)
        End If

    End Sub

    Private Sub LoadDateRange()

        ' Default window runs from 7 days back to 14 days ahead, e.g. today the 10th gives the 3rd
        ' through the 24th.
        StartDateMask.SetDate(Today.AddDays(-7.0), False)
        EndDateMask.SetDate(Today.AddDays(14.0), False)
    End Sub

    Private Sub LoadGrid()

        Dim intEventID As Integer
        Dim tblEvents As DataTable
        Dim dtmStartDate, dtmEndDate As Date
        Dim blnDateRangeNotSet As Boolean

        If (IsConnectionValidated) Then
            ' A blank or non-numeric ID leaves intEventID at 0, which means no ID filter.
            Integer.TryParse(txtEventID.Text, intEventID)

            ' AndAlso binds tighter than OrElse, so the search runs when both dates are valid or
            ' when a positive ID is given; ID "123" with blank dates passes, and blank dates are
            ' then sent as Date.MinValue.
            blnDateRangeNotSet = StartDateMask.IsValidDate AndAlso EndDateMask.IsValidDate OrElse intEventID > 0

            If blnDateRangeNotSet Then
                If StartDateMask.IsValidDate Then dtmStartDate = StartDateMask.GetDate Else dtmStartDate = Date.MinValue
                If EndDateMask.IsValidDate Then dtmEndDate = EndDateMask.GetDate Else dtmEndDate = Date.MinValue
                ' The selected status value goes to the service as a string filter.
                tblEvents = ServiceProxy.GetEventsDatasetWithStatus(Settings.OrgCode, intEventID, txtEventDesc.Text, txtAccountName.Text, dtmStartDate, dtmEndDate, StdFuncs.DenullString(cboStatus.SelectedValue))
                CustomizeDataAndSetGrid(tblEvents)
                If grdEvents.Rows.Count > 0 Then
                    grdEvents.Rows(0).Selected = True
                    ' Results are shown newest start date first.
                    grdEvents.Sort(grdEvents.Columns("EV200_EVT_START_DATE"), ListSortDirection.Descending)

                    ' Each status cell is looked up in the status table and recoloured; an empty
                    ' status table leaves the cells as plain text.
                    If mtblStatus.HasRows() Then
                        Dim datGridRow As DataGridViewRow

                        For Each datGridRow In grdEvents.Rows
                            Call Me.SetCellStyle(datGridRow.Cells("EV200_EVT_STATUS"))
                        Next
                    End If
                End If
            Else
                Call ShowMessage(Phrases.LookUp(368), Phrases.LookUp(390), MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches the cell's displayed text against EV130_STATUS_DESC and, on the first match, applies
    ''' that status's colours and appends its code.
    ''' </summary>
    Private Sub SetCellStyle(ByVal aobjGridCell As DataGridViewCell)

        If ClassModule.IsConstructed(Of DataGridViewCell)(aobjGridCell) Then
            Dim objDataGridTextBoxCell As DataGridViewTextBoxCell
            Dim objDataRow As DataRow
            Dim objSelectedRows() As DataRow
            Dim strStatusDescription, strStatusReadable As String

            objDataGridTextBoxCell = TryCast(aobjGridCell, DataGridViewTextBoxCell)
            If ClassModule.IsConstructed(Of DataGridViewTextBoxCell)(objDataGridTextBoxCell) Then
                strStatusDescription = StdFuncs.DenullString(objDataGridTextBoxCell.FormattedValue)
                ' The match is on the description text, so the cell must still hold the plain
                ' description when this runs.
                objSelectedRows = mtblStatus.SelectColumnEquals("EV130_STATUS_DESC", strStatusDescription, "")

                If objSelectedRows.HasItems() Then
                    objDataRow = objSelectedRows(0)
                    strStatusReadable = StdFuncs.DenullString(objDataRow("EV130_STATUS_CODE"))

                    objDataGridTextBoxCell.Style = New DataGridViewCellStyle()
                    ' Back and text colours are stored as OLE colour integers and converted with
                    ' ColorTranslator.FromOle.
                    objDataGridTextBoxCell.Style.BackColor = System.Drawing.ColorTranslator.FromOle(StdFuncs.DenullInteger(objDataRow("EV130_STS_COLOR")))
                    objDataGridTextBoxCell.Style.ForeColor = System.Drawing.ColorTranslator.FromOle(StdFuncs.DenullInteger(objDataRow("EV130_TXT_COLOR")))
                    ' A status "Tentative" with code "T" is shown as "Tentative (T)".
                    objDataGridTextBoxCell.Value = $"{strStatusDescription} ({strStatusReadable})"
                End If
            End If
        End If
    End Sub

    Private Sub CustomizeDataAndSetGrid(ByVal tblEvents As DataTable)

        ' Each named column must exist in the result, since Columns(name) returns Nothing for a
        ' missing one and SetOrdinal would then fail.
        tblEvents.Columns("cSTART_DATE_TIME").SetOrdinal(0)
        tblEvents.Columns("cEND_DATE_TIME").SetOrdinal(1)
        tblEvents.Columns("EV200_EVT_DESC").SetOrdinal(2)
        tblEvents.Columns("EventAccount_EV870_NAME").SetOrdinal(3)
        tblEvents.Columns("EV200_EVT_STATUS").SetOrdinal(4)
        tblEvents.Columns("EV200_EVT_ID").SetOrdinal(5)
        tblEvents.Columns("EventRep_EV870_NAME").SetOrdinal(6)

        grdEvents.DataSource = tblEvents
        For Each grdColumn As DataGridViewColumn In grdEvents.Columns
            Select Case grdColumn.Name
                Case "cSTART_DATE_TIME"
                    grdColumn.HeaderText = Phrases.LookUp(255)
                    grdColumn.MinimumWidth = 95
                    grdColumn.Width = 95
                    Continue For
                Case "cEND_DATE_TIME"
                    grdColumn.HeaderText = Phrases.LookUp(256)
                    grdColumn.MinimumWidth = 95
                    grdColumn.Width = 95
                    Continue For
                Case "EV200_EVT_DESC"
                    grdColumn.HeaderText = Phrases.LookUp(165)
                    grdColumn.MinimumWidth = 250
                    grdColumn.Width = 250
                    Continue For
                Case "EventAccount_EV870_NAME"
                    grdColumn.HeaderText = Phrases.LookUp(164)
                    grdColumn.MinimumWidth = 250
                    grdColumn.Width = 250
                    Continue For
                Case "EV200_EVT_STATUS"
                    grdColumn.HeaderText = Phrases.LookUp(241)
                    grdColumn.MinimumWidth = 150
                    grdColumn.Width = 150
                    Continue For
                Case "EV200_EVT_ID"
                    grdColumn.HeaderText = Phrases.LookUp(257)
                    ' The ID column takes up whatever width the other columns leave.
                    grdColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    grdColumn.MinimumWidth = 150
                    grdColumn.Width = 150
                    Continue For
                Case "EventRep_EV870_NAME"
                    grdColumn.HeaderText = Phrases.LookUp(243)
                    grdColumn.MinimumWidth = 250
                    grdColumn.Width = 250
                    Continue For
                Case Else
                    ' Any column not named above is hidden.
                    grdColumn.Visible = False
            End Select
        Next
    End Sub

End Class
