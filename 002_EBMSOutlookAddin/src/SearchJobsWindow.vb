' Lists jobs returned by the service proxy, filtered by job ID, description, account name and a
' start and end date, and lets the user pick one, whose ID is kept in JobId. On load a default
' date range is set and the grid is filled. OK and double-click both go through OnSelection, which
' needs a selected row before calling SetSelection and then closing. Each grid load reorders the
' table's columns before binding, then labels, sizes or hides the grid columns.
Imports Bratelin.Office

Public Class SearchJobsWindow : Inherits BaseSelectionWindow : Implements IUSISelection

#Region "Property Delcarations"

    Public Property JobId As Integer

#End Region 'Property Delcarations

#Region "Event Handlers"

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        buttonOK.Text = Phrases.LookUp(182)
        buttonCancel.Text = Phrases.LookUp(183)
        buttonRefresh.Text = Phrases.LookUp(269)
        lblHeader.Text = Phrases.LookUp(275)
        lblAccountName.Text = Phrases.LookUp(164)
        lblJobDesc.Text = Phrases.LookUp(302)
        lblJobID.Text = Phrases.LookUp(259)
        lblStartDate.Text = Phrases.LookUp(255)
        Me.Text = Phrases.LookUp(303)

    End Sub

    Public Sub OnSelection() Implements IUSISelection.OnSelection
        ' With no row selected, a message is shown and the window stays open, so SetSelection
        ' never reads SelectedRows(0) from an empty collection.
        If grdJobs.SelectedRows.Count = 0 Then
            ShowMessage(Phrases.LookUp(267), Phrases.LookUp(390), MessageBoxIcon.Asterisk)
        Else
            SetSelection()
            OnOkClose()
        End If
    End Sub

#End Region 'Event Handlers

#Region "Declarations   "
#End Region 'Declarations   

#Region "Methods"

#Region "Data Methods"

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        ' Takes the job ID from the EV200_EVT_ID cell of the first selected row, so the data
        ' returned by GetJobs must contain that column.
        Me.JobId = DenullInteger(Me.grdJobs.SelectedRows(0).Cells("EV200_EVT_ID").Value, False)
    End Sub

    Private Sub buttonOK_Click(sender As System.Object, e As System.EventArgs) Handles buttonOK.Click
        OnSelection()
    End Sub

    Private Sub buttonCancel_Click(sender As System.Object, e As System.EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub

    Private Sub buttonRefresh_Click(sender As Object, e As System.EventArgs) Handles buttonRefresh.Click
        LoadGrid()
    End Sub

    Private Sub grdJobs_DoubleClick(sender As Object, e As System.EventArgs) Handles grdJobs.DoubleClick
        OnSelection()
    End Sub

    Private Sub JobsSearchWindow_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LoadDateRange()
        LoadGrid()
    End Sub

    Private Sub LoadDateRange()
        ' The default range runs from seven days before today to fourteen days after, a 21-day
        ' span around today.
        Me.StartDateMask.SetDate(Today.AddDays(-7), False)
        Me.EndDateMask.SetDate(Today.AddDays(14), False)
    End Sub

    Private Sub LoadGrid()
        ' When the connection has not been validated, nothing is loaded and the grid keeps
        ' whatever it showed before.
        If IsConnectionValidated = True Then
            Dim jobs As DataTable
            If Me.StartDateMask.IsValidDate AndAlso Me.EndDateMask.IsValidDate Then
                Dim jobIdAsString As String = Me.txtJobID.Text
                Dim parsedJobId As Integer
                ' The return value of TryParse is ignored, so blank or non-numeric job ID text
                ' leaves parsedJobId at 0, and 0 is what GetJobs receives.
                Int32.TryParse(DenullString(jobIdAsString, False), parsedJobId)
                jobs = ServiceProxy.GetJobs(GARSAZAOutlook.Settings.OrgCode, parsedJobId, Me.txtJobDesc.Text, Me.txtAccountName.Text, Me.StartDateMask.GetDate(), Me.EndDateMask.GetDate())
            Else
                ' With either date invalid, the method exits before binding, so the previous grid
                ' contents remain.
                ShowMessage(Phrases.LookUp(369), Phrases.LookUp(390), MessageBoxIcon.Asterisk)
                Exit Sub
            End If
            ' The columns are reordered in the DataTable before it is bound, so the grid columns
            ' appear in that order.
            CustomizeData(jobs)
            grdJobs.DataSource = jobs
            If grdJobs.Rows.Count > 0 Then
                grdJobs.Rows(0).Selected = True
                ' Rows are sorted by start date, newest first.
                grdJobs.Sort(grdJobs.Columns.Item("EV200_EVT_START_DATE"), System.ComponentModel.ListSortDirection.Descending)
            End If
            ' Only the five named columns stay visible. Every other column from the service is
            ' hidden.
            CustomizeGrid()
        End If
    End Sub

    Private Sub CustomizeGrid()
        For Each col As DataGridViewColumn In grdJobs.Columns
            Select Case col.Name
                Case "EV200_EVT_START_DATE"
                    col.HeaderText = Phrases.LookUp(255)
                    col.MinimumWidth = 95
                    col.Width = 95
                Case "EV200_EVT_END_DATE"
                    col.HeaderText = Phrases.LookUp(256)
                    col.MinimumWidth = 95
                    col.Width = 95
                Case "EV200_EVT_DESC"
                    col.HeaderText = Phrases.LookUp(228)
                    col.MinimumWidth = 250
                    col.Width = 250
                Case "EV870_NAME"
                    col.HeaderText = Phrases.LookUp(164)
                    col.MinimumWidth = 250
                    col.Width = 250
                Case "EV200_EVT_ID"
                    col.HeaderText = Phrases.LookUp(259)
                    ' The ID column fills whatever width the other columns leave, but never drops
                    ' below 150.
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    col.MinimumWidth = 150
                    col.Width = 150
                Case Else
                    col.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Ordinals are set one after another from 0 to 4, and any column that is absent is skipped. If
    ''' one is missing, the columns set later can shift from their intended positions.
    ''' </summary>
    Private Sub CustomizeData(tblJobs As DataTable)
        With tblJobs
            If .Columns.Contains("EV200_EVT_START_DATE") Then
                .Columns("EV200_EVT_START_DATE").SetOrdinal(0)
            End If
            If .Columns.Contains("EV200_EVT_END_DATE") Then
                .Columns("EV200_EVT_END_DATE").SetOrdinal(1)
            End If
            If .Columns.Contains("EV200_EVT_DESC") Then
                .Columns("EV200_EVT_DESC").SetOrdinal(2)
            End If
            If .Columns.Contains("EV870_NAME") Then
                .Columns("EV870_NAME").SetOrdinal(3)
            End If
            If .Columns.Contains("EV200_EVT_ID") Then
                .Columns("EV200_EVT_ID").SetOrdinal(4)
            End If
        End With
    End Sub
#End Region 'Data Methods

#Region "Maintence Methods"

#End Region 'Maintence Methods

#End Region 'Methods

End Class
