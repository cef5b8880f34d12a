' A dialog for finding events for one organisation by description and start-date range, showing
' the matches in a grid and reporting the chosen event ID to whoever listens for EventSelected.
' SetFormData must run before the form loads, because every search reads the org code it stores.
' On Load the start date is set to thirty days back and an empty table is bound, so the grid shows
' its columns before any query runs. Each Search click rebuilds mtblEvents, reorders its columns,
' rebinds and relabels the grid. A double-click or Select raises EventSelected with an "EventID"
' entry and then closes the form.
Imports System.ComponentModel
Imports USIOffice

Public Class SearchEvents
    Inherits AlmeTra.USIExcelBaseForm


    ''' <summary>
    ''' Replaced on every LoadEvents call; its DefaultView is the grid's data source, so sorting the
    ''' grid sorts this view.
    ''' </summary>
    Private mtblEvents As DataTable

    ''' <summary>
    ''' Cleared at the start of LoadEvents and set again at its end, so it reads False while the
    ''' grid is being rebuilt.
    ''' </summary>
    Private mblnLoaded As Boolean
    Public Event EventSelected As USIEventHandler

    ''' <summary>
    ''' aobjData must hold an "OrgCode" key; a SortedList returns Nothing for a missing key, and the
    ''' ToString call then throws.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        mstrOrgCode = aobjData("OrgCode").ToString

        'this windowID is for custom saved settings and this window doesn't pass a name in SaveUserGridSettings('strModuleName')
        mstrWindowID = "ZZ1000"


    End Sub


    Private Sub grdEvents_DoubleClick(sender As Object, e As EventArgs) Handles grdEvents.DoubleClick
        ReturnSelectedRow()
    End Sub
    ''' <summary>
    ''' When no single row is selected, intEventId keeps its default of 0, and that 0 is still sent
    ''' to listeners before the form closes.
    ''' </summary>
    Private Sub ReturnSelectedRow()
        Dim objArgs As New GARSAZAEventArgs
        Dim slData As New SortedList

        Dim objSelectedRow As DataGridViewRow = GetSelectedRow()
        Dim intEventId As Integer
        If IsConstructed(objSelectedRow) Then
            intEventId = DenullInteger(objSelectedRow.Cells("EV200_EVT_ID").Value)
        End If
        slData.Add("EventID", intEventId)
        objArgs.mobjData = slData
        ' The event is raised before Close, so handlers run while the form is still open.
        RaiseEvent EventSelected(Me, objArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns a row only when exactly one row is selected; MultiSelect is turned off in
    ''' LoadEvents, so any other case means no selection.
    ''' </summary>
    Private Function GetSelectedRow() As DataGridViewRow
        If IsConstructed(grdEvents.SelectedRows) AndAlso grdEvents.SelectedRows.Count = 1 Then
            Return grdEvents.SelectedRows(0)
        End If

        Return Nothing
    End Function

    Private Function GetSelectedRetrievalsDataGridRow() As DataGridViewRow
        If IsConstructed(grdEvents.SelectedRows) AndAlso grdEvents.SelectedRows.Count = 1 Then
            Return grdEvents.SelectedRows(0)
        End If

        Return Nothing
    End Function


    ''' <summary>
    ''' ablnBlank True binds an empty table with the five expected columns, and False runs the real
    ''' query.
    ''' </summary>
    Private Sub LoadEvents(ByVal ablnBlank As Boolean)
        Dim objException As Exception

        mblnLoaded = False

        Try
            If ablnBlank Then
                mtblEvents = GetBlankDataSet()
            Else
                mtblEvents = GetEV200()
            End If
        Catch objException
            ' On failure, the blank table is bound so the grid keeps its columns and still has a
            ' valid source, and then the error is shown.
            mtblEvents = GetBlankDataSet()
            MessageBox.Show(Me, "The event search could not be completed: " & objException.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        grdEvents.AllowUserToAddRows = False
        grdEvents.AllowUserToDeleteRows = True
        grdEvents.AllowUserToResizeColumns = True
        grdEvents.AllowUserToResizeRows = False
        grdEvents.MultiSelect = False

        grdEvents.BackgroundColor = SystemColors.Window

        ' Cells can only be changed from code, so the grid acts as a read-only pick list.
        grdEvents.EditMode = DataGridViewEditMode.EditProgrammatically
        grdEvents.CellBorderStyle = DataGridViewCellBorderStyle.None
        SetDefaultGridFormats(grdEvents)
        grdEvents.DataSource = mtblEvents.DefaultView

        If grdEvents.Rows.Count > 0 Then
            grdEvents.Rows(0).Selected = True
            ' Sorting the bound view by start date means row order on screen does not follow the
            ' order of the query results.
            grdEvents.Sort(grdEvents.Columns("EV200_EVT_START_DATE"), ListSortDirection.Ascending)
        End If

        ' Runs after DataSource is set, because the grid creates its columns from the bound table.
        CustomizeRetrievalDisplayColumns()

        ' Undoes the row 0 selection made above, so pressing Select without clicking a row sends
        ' EventID 0.
        grdEvents.ClearSelection()

        mblnLoaded = True
    End Sub

    Private Function GetBlankDataSet() As DataTable
        Dim tblData As DataTable
        Dim objColNew As DataColumn

        tblData = New DataTable

        objColNew = New DataColumn("EV200_EVT_ID", GetType(Integer))
        tblData.Columns.Add(objColNew)
        objColNew = New DataColumn("EV200_EVT_DESC", GetType(String))
        tblData.Columns.Add(objColNew)
        objColNew = New DataColumn("EV200_EVT_STATUS", GetType(String))
        tblData.Columns.Add(objColNew)
        objColNew = New DataColumn("EventAccount_EV870_NAME", GetType(String))
        tblData.Columns.Add(objColNew)
        objColNew = New DataColumn("EV200_EVT_START_DATE", GetType(DateTime))
        tblData.Columns.Add(objColNew)

        Return tblData
    End Function

    Private Function GetEV200() As DataTable
        Dim dtmStartDate As DateTime
        Dim dtmEndDate As DateTime
        Dim tblEvents As DataTable

        dtmStartDate = DateTime.MinValue
        dtmEndDate = DateTime.MinValue

        ' With only a start date, the window ends 20 years after it, so a start date alone still
        ' gives a closed range. With neither date, both bounds stay DateTime.MinValue.
        If objStartDate.IsValidDate AndAlso Not objStartDate.IsNull Then
            dtmStartDate = objStartDate.GetDate
            dtmEndDate = objStartDate.GetDate.AddYears(20)
        End If

        If objEndDate.IsValidDate AndAlso Not objEndDate.IsNull Then
            dtmEndDate = objEndDate.GetDate
        End If

        ' Only the description and the dates come from the form; the other filters are passed as 0
        ' or empty strings.
        tblEvents = InternalAccess.GetEventsDatasetWithStatus(mstrOrgCode, 0, txtDescription.Text.Trim, "", dtmStartDate, dtmEndDate, "")

        CustomizeData(tblEvents)

        Return tblEvents
    End Function

    ''' <summary>
    ''' Any column outside the five known names is hidden, so extra columns returned by the query
    ''' never appear.
    ''' </summary>
    Private Sub CustomizeRetrievalDisplayColumns()
        For Each objColumn As DataGridViewColumn In grdEvents.Columns
            Select Case objColumn.Name
                Case "EV200_EVT_ID"
                    objColumn.HeaderText = "Event ID"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 75
                Case "EV200_EVT_DESC"
                    objColumn.HeaderText = "Description"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 300
                Case "EV200_EVT_START_DATE"
                    objColumn.HeaderText = "Start Date"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 75
                Case "EV200_EVT_STATUS"
                    objColumn.HeaderText = "Status"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 125
                Case "EventAccount_EV870_NAME"
                    objColumn.HeaderText = "Event Account Name"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 300
                Case Else
                    objColumn.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Each column is moved to ordinals 0 to 4 in ascending order, so a later move does not shift
    ''' one already placed. The grid's generated columns then follow the order ID, description,
    ''' start date, status, account name.
    ''' </summary>
    Private Sub CustomizeData(ByVal tblEvents As DataTable)
        With tblEvents
            If .Columns.Contains("EV200_EVT_ID") Then
                .Columns("EV200_EVT_ID").SetOrdinal(0)
            End If

            If .Columns.Contains("EV200_EVT_DESC") Then
                .Columns("EV200_EVT_DESC").SetOrdinal(1)
            End If

            If .Columns.Contains("EV200_EVT_START_DATE") Then
                .Columns("EV200_EVT_START_DATE").SetOrdinal(2)
            End If

            If .Columns.Contains("EV200_EVT_STATUS") Then
                .Columns("EV200_EVT_STATUS").SetOrdinal(3)
            End If

            If .Columns.Contains("EventAccount_EV870_NAME") Then
                .Columns("EventAccount_EV870_NAME").SetOrdinal(4)
            End If
        End With
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        LoadEvents(False)
    End Sub

    Private Sub SearchEvents_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default start date only takes effect when Search is pressed, because the load below
        ' binds the blank table.
        objStartDate.SetDate(DateTime.Today.AddDays(-30), False)
        LoadEvents(True)
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ReturnSelectedRow()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub grdEvents_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles grdEvents.CellFormatting
        If grdEvents.Columns(e.ColumnIndex).Name = "EV200_EVT_START_DATE" Then
            ShortFormDateFormat(e)
        End If
    End Sub
    ''' <summary>
    ''' Reformats the start date with EBMSInitializationModel.strDateFormat. If the value does not
    ''' parse, FormattingApplied is left False so the grid's default formatting is used.
    ''' </summary>
    Private Sub ShortFormDateFormat(ByVal formatting As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        If formatting.Value <> Nothing Then
            Try
                Dim parsedDate As DateTime = DateTime.Parse(formatting.Value.ToString)
                Dim formattedDate As String = parsedDate.ToString(EBMSInitializationModel.strDateFormat)
                formatting.Value = formattedDate

                formatting.FormattingApplied = True
            Catch ex As FormatException
                ' Set to false in case  
                ' CellFormatting event 
                ' is handled elsewhere 
                formatting.FormattingApplied = False
            End Try
        End If
    End Sub

End Class
