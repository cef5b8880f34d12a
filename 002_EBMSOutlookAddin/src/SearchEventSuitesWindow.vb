' A dialog for searching event suites and choosing one of them. The user's event ID, function,
' event description and suite description filters go to GARSAZAOutlook.ServiceProxy, and the
' resulting table is sorted and shown in grdEventSuites. Refresh first refills the function combo,
' but only when the event ID has changed, and then reloads the grid. OK needs a selected row; its
' event suite ID and function ID are then exposed through the read-only properties before the
' window closes.
Imports Bratelin.Office

Public Class SearchEventSuitesWindow
    Inherits BaseSelectionWindow
    Implements IUSISelection

    #Region "Private Members"
    Private _EventSuiteId As Integer
    Private _FunctionId As Integer
    ''' <summary>
    ''' Event ID the function combo was last filled for. Because it starts at 0, a blank or zero
    ''' event ID on the first refresh leaves the combo as the designer set it.
    ''' </summary>
    Private LastSearchedEventID As Integer

    Private EventSuitesTable As DataTable
    Private EventFunctionsTable As DataTable
    #End Region

    #Region "Constructors"
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Initialize Component Text
        btnOK.Text = GARSAZAOutlook.Phrases.LookUp(182)
        btnCancel.Text = GARSAZAOutlook.Phrases.LookUp(183)
        btnRefresh.Text = GARSAZAOutlook.Phrases.LookUp(269)
        lblEventID.Text = GARSAZAOutlook.Phrases.LookUp(257)
        lblEventDesc.Text = GARSAZAOutlook.Phrases.LookUp(165)
        lblSuiteDesc.Text = GARSAZAOutlook.Phrases.LookUp(302)

        LastSearchedEventID = 0
    End Sub
    #End Region

    #Region "Public Methods"
    Public ReadOnly Property EventSuiteId As Integer
        Get
            Return _EventSuiteId
        End Get
    End Property

    Public ReadOnly Property FunctionId As Integer
        Get
            Return _FunctionId
        End Get
    End Property
    #End Region

    #Region "Private Methods"

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        ' The function list is refilled first, so the grid's function filter comes from the list of
        ' the event ID being searched.
        SearchEventFunctions()
        LoadGrid()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        OnSelection()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        OnCancel()
    End Sub

    Public Sub OnSelection() Implements IUSISelection.OnSelection
        ' With no selected row the message is shown and the window stays open, so SetSelection
        ' never reads an empty selection from here.
        If grdEventSuites.SelectedRows.Count = 0 Then
            GARSAZAOutlook.ShowMessage("Please select an Event Suite.", GARSAZAOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
        Else
            SetSelection()

            'Close this window
            OnOkClose()
        End If
    End Sub

    Public Sub SetSelection() Implements IUSISelection.SetSelection
        ' Reads the first selected row by column name, so the returned table must contain
        ' EVENT_SUITE_ID and FUNC_ID.
        _EventSuiteId = StdFuncs.DenullInteger(grdEventSuites.SelectedRows(0).Cells(Columns.EventSuiteId).Value)
        _FunctionId = StdFuncs.DenullInteger(grdEventSuites.SelectedRows(0).Cells(Columns.FuncId).Value)
    End Sub

    Private Sub LoadGrid()
        Try
            Me.UseWaitCursor = True

            EventSuitesTable = GetEventSuitesDataTable()
            ' The sort is set on the DefaultView that the grid binds to. Rows sharing a SUITE_ID
            ' are ordered by suite description, then event ID, then event description.
            EventSuitesTable.DefaultView.Sort = String.Format("{0}, {1}, {2}, {3}", Columns.SuiteId, Columns.SuiteDesc, Columns.EventId, Columns.EventDesc)

            grdEventSuites.DataSource = EventSuitesTable.DefaultView

            ' Runs after binding, because the grid's columns come from the bound view and are
            ' renamed by their data column names.
            CustomizeGrid()

            If grdEventSuites.Rows.Count > 0 Then
                ' Preselecting the first row lets OK work without a click.
                grdEventSuites.Rows(0).Selected = True
            End If

        Catch ex As Exception

        Finally
            ' Restores the cursor even when the service call throws and the Catch drops the error.
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub CustomizeGrid()
        For Each gridColumn As DataGridViewColumn In grdEventSuites.Columns
            ' Any column whose name is not matched here keeps its data column name as its header.
            Select Case gridColumn.Name
                Case Columns.EventDesc
                    gridColumn.HeaderText = "Event Description"
                Case Columns.EventId
                    gridColumn.HeaderText = "Event ID"
                Case Columns.EventSuiteDesc
                    gridColumn.HeaderText = "Event Suite Description"
                Case Columns.EventSuiteId
                    gridColumn.HeaderText = "Event Suite ID"
                Case Columns.FuncDesc
                    gridColumn.HeaderText = "Function Description"
                Case Columns.FuncId
                    gridColumn.HeaderText = "Function ID"
                Case Columns.SuiteDesc
                    gridColumn.HeaderText = "Suite Description"
                Case Columns.SuiteId
                    gridColumn.HeaderText = "Suite ID"
                Case Columns.VenueDesc
                    gridColumn.HeaderText = "Venue Description"
                Case Columns.VenueId
                    gridColumn.HeaderText = "Venue ID"
            End Select
        Next
    End Sub

    Private Sub SearchEventFunctions()
        Dim eventId As Integer = StdFuncs.DenullInteger(txbxEventID.Text)

        ' Refreshing twice with event ID 42 fetches the function list only once.
        If LastSearchedEventID <> eventId Then
            Me.UseWaitCursor = True

            ' Only positive IDs load functions. Zero or below clears and disables the combo, so
            ' GetFunctionIDForSearch returns 0.
            If eventId > 0 Then
                Try
                    EventFunctionsTable = GetEventFunctionsDataTable(eventId)
                    cmbxFunctions.DataSource = EventFunctionsTable
                    cmbxFunctions.DisplayMember = Columns.FuncDesc
                    cmbxFunctions.Enabled = True
                    lblFunctions.Enabled = True
                Catch ex As Exception

                End Try
            Else
                cmbxFunctions.DataSource = Nothing
                cmbxFunctions.SelectedItem = Nothing
                cmbxFunctions.Enabled = False
                lblFunctions.Enabled = False
            End If

            Me.UseWaitCursor = False

            ' Recorded even if the fetch threw, so the same ID is not fetched again until the text
            ' changes.
            LastSearchedEventID = eventId
        End If
    End Sub

    Private Function GetEventSuitesDataTable() As DataTable
        ' The event ID is read from the text box at query time, not from LastSearchedEventID.
        Return GARSAZAOutlook.ServiceProxy.GetEventSuitesDataTable(GARSAZAOutlook.Settings.OrgCode,
                                                            StdFuncs.DenullInteger(txbxEventID.Text),
                                                            GetFunctionIDForSearch(),
                                                            StdFuncs.DenullString(txbxEventDesc.Text),
                                                            StdFuncs.DenullString(txbxSuiteDesc.Text))
    End Function

    Private Function GetEventFunctionsDataTable(ByVal aintEventId As Integer) As DataTable
        Return GARSAZAOutlook.ServiceProxy.GetFunctionsDataTable(GARSAZAOutlook.Settings.OrgCode, aintEventId)
    End Function

    Private Function GetFunctionIDForSearch() As Integer
        ' 0 is sent when no function list is bound or nothing in it is selected.
        If cmbxFunctions.DataSource Is Nothing OrElse cmbxFunctions.SelectedItem Is Nothing Then
            Return 0
        Else
            ' The function ID is taken from the first column of the selected row, which must hold
            ' an Integer. Any other type makes DirectCast throw, and LoadGrid's Catch then leaves
            ' the grid unchanged.
            Return DirectCast(DirectCast(cmbxFunctions.SelectedItem, DataRowView).Row(0), Integer)
        End If
    End Function
    #End Region

    ''' <summary>
    ''' Data column names shared by the sort, the header text, the combo's DisplayMember and the
    ''' values read in SetSelection.
    ''' </summary>
    Public Class Columns
        Public Const EventSuiteId As String = "EVENT_SUITE_ID"
        Public Const SuiteId As String = "SUITE_ID"
        Public Const SuiteDesc As String = "SUITE_DESC"
        Public Const EventId As String = "EVENT_ID"
        Public Const EventDesc As String = "EventSuiteEvent_EV200_EVT_DESC"
        Public Const EventSuiteDesc As String = "EventSuiteSuite_DESCRIPTION"
        Public Const FuncId As String = "FUNC_ID"
        Public Const FuncDesc As String = "FUNC_DESC"
        Public Const VenueId As String = "VENUE_ID"
        Public Const VenueDesc As String = "VENUE_DESC"
    End Class
End Class
