' Provides an Outlook meeting side panel that lists bookable spaces and, for the chosen space,
' suggested time slots with their booking conflicts. One BackgroundWorker fetches the space list
' once and binds it through LoadSpaceFinderHandler. A second worker asks the service for suggested
' times; CustomizeSuggestedTimes converts them to local times, and SetSuggestedTimesHandler binds
' them to TimesListBox. Status text such as loading or no suggestions is shown as a one-row table
' named MessagesOnly, and the drawing and selection code tell it apart from real suggestions by
' the table name. Picking a suggestion rewrites the appointment's start and end, and flags such as
' mblnIsLoading and mblnDoNotChangeAppointment stop selections made by the code from writing back.
Imports System.ComponentModel
Imports System.Threading
Imports AddIns.Constants
Imports AddIns.Extensions
Imports Bratelin.Office
Imports Bratelin.Office.DataSetModule
Imports Outlook = Microsoft.Office.Interop.Outlook

<CLSCompliant(False)>
Public Class SpaceFinderControl
    Inherits UserControl

    Private WithEvents WebSpaceThread As New BackgroundWorker
    Private WithEvents SuggestedTimesThread As New BackgroundWorker
    ''' <summary>
    ''' Icon drawn at the right of each suggestion row whose Conflict value is true, unless that row
    ''' is the current meeting.
    ''' </summary>
    Private mobjConflictImage As Image = My.Resources.BookingConflict
    ''' <summary>
    ''' Space code requested through SetSpaceSelection before the space list was bound;
    ''' LoadSpaceFinderHandler selects it once binding finishes.
    ''' </summary>
    Private mstrSpaceToSelect As String
    ''' <summary>
    ''' Space whose suggestions were last requested; the completion handlers compare it with the
    ''' meeting's Space to decide whether to start another load.
    ''' </summary>
    Private mstrLoadedSpace As String
    Private mstrLoadedSpaceDesc As String
    ''' <summary>
    ''' Focus flags are kept by the GotFocus and LostFocus handlers and passed to FillRectangle to
    ''' pick the selected-row colour.
    ''' </summary>
    Private mblnTimesListBoxHasFocus As Boolean
    Private mblnSpacesListBoxHasFocus As Boolean
    ''' <summary>
    ''' Set by CancelAllThreads; after that, both completion handlers and CustomizeSuggestedTimes
    ''' return without touching the UI.
    ''' </summary>
    Private mblnInvokeCancelled As Boolean
    ''' <summary>
    ''' True while the code rebinds or selects in TimesListBox, so TimesListBox_SelectedIndexChanged
    ''' does not move the appointment.
    ''' </summary>
    Private mblnIsLoading As Boolean
    Private mobjWrappedMeeting As InspectorWrapper
    ''' <summary>
    ''' True only around the selection in SetTimeSelection, so ChangeAppointment leaves the
    ''' appointment alone.
    ''' </summary>
    Private mblnDoNotChangeAppointment As Boolean
    ''' <summary>
    ''' Cleared after the first space selection, which is the only one that starts a suggestion load
    ''' from SpacesListBox_SelectedIndexChanged.
    ''' </summary>
    Private mblnInitialLoad As Boolean = True

    ''' <summary>
    ''' Table names used to tell the status-message table apart from the suggestions table;
    ''' selection code acts only on a table named by Suggestions.
    ''' </summary>
    Private Const MessagesOnly As String = "MessagesOnly"
    Private Const Suggestions As String = "Times"

    Private ReadOnly mobjLightGrayBrush As Brush = Brushes.LightGray
    Private ReadOnly mobjGrayBrush As Brush = Brushes.Gray
    Private ReadOnly mobjConflictBrush As Brush = Brushes.DimGray

    Private mblnIsLoaded As Boolean
    Private mblnSpaceFinderLoaded As Boolean
    Private mdatCurrentStartDate As Date
    Private mdatCurrentEndDate As Date

    Public ReadOnly Property IsLoaded As Boolean
        Get
            Return mblnIsLoaded
        End Get
    End Property

    Public Property ChangeSpaceComboSelection As Boolean

    Public ReadOnly Property SpaceFinderLoaded As Boolean
        Get
            Return mblnSpaceFinderLoaded
        End Get
    End Property

    Public ReadOnly Property CurrentStartDate As Date
        Get
            Return mdatCurrentStartDate
        End Get
    End Property

    Public ReadOnly Property CurrentEndDate As Date
        Get
            Return mdatCurrentEndDate
        End Get
    End Property

    Public Sub New(ByVal aobjWrappedMeeting As InspectorWrapper)
        InitializeComponent()
        ' Defaults to true, so a space change cancels a suggestion load that is still running (see
        ' SpacesListBox_SelectedIndexChanged).
        ChangeSpaceComboSelection = True
        SuggestedTimesThread.WorkerSupportsCancellation = True
        WebSpaceThread.WorkerSupportsCancellation = True
        mobjWrappedMeeting = aobjWrappedMeeting
    End Sub

    ''' <summary>
    ''' Records the range and highlights the suggestion whose start, with seconds dropped, equals
    ''' adatStartDate. For example, a row starting at 10:00:30 matches 10:00:00. Nothing is selected
    ''' while the status-message table is bound.
    ''' </summary>
    Public Sub SetTimeSelection(ByVal adatStartDate As Date, ByVal adatEndDate As Date)
        Dim objRowview As DataRowView
        Dim datRowDate As Date
        Dim objDataView As DataView

        mdatCurrentStartDate = adatStartDate
        mdatCurrentEndDate = adatEndDate

        If TimesListBox.DataSource IsNot Nothing Then
            objDataView = DirectCast(TimesListBox.DataSource, DataView)
            If objDataView.Table.TableName = Suggestions Then
                For Each objRowview In objDataView
                    datRowDate = CDate(objRowview("Start"))
                    datRowDate = datRowDate.AddSeconds(-datRowDate.Second)
                    If datRowDate = adatStartDate Then
                        ' The flag makes ChangeAppointment ignore the SelectedIndexChanged raised
                        ' by this selection, so the appointment is not written back to itself.
                        mblnDoNotChangeAppointment = True
                        Me.TimesListBox.SelectedItem = objRowview
                        mblnDoNotChangeAppointment = False
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Length of the recorded range in hours; for example, 9:00 to 10:30 gives 1.5.
    ''' </summary>
    Public ReadOnly Property CurrentDuration As Double
        Get
            Return mdatCurrentEndDate.Subtract(mdatCurrentStartDate).TotalHours
        End Get
    End Property

    ''' <summary>
    ''' Sets mblnInvokeCancelled first, so completion events that arrive after cancellation are
    ''' ignored rather than updating a control that may be closing.
    ''' </summary>
    Public Sub CancelAllThreads()
        mblnInvokeCancelled = True
        WebSpaceThread.CancelAsync()
        SuggestedTimesThread.CancelAsync()
    End Sub

    Public Sub StartSpacesThread()
        ' RunWorkerAsync throws if this worker is already running, so this should be called only
        ' once per load.
        WebSpaceThread.RunWorkerAsync("LoadSpaces")
    End Sub

    ''' <summary>
    ''' Returns the VB default False when the user has no booking access; otherwise the panel shows
    ''' only for meetings or items with an event, and only when the ShowSpaceFinder setting allows
    ''' it.
    ''' </summary>
    Public Function IsVisible(ByVal aobjWrappedMeeting As InspectorWrapper) As Boolean
        If USIOutlook.HasAccessToBookings() Then
            With aobjWrappedMeeting.Meeting
                If .IsMeeting OrElse .HasBratelinEvent Then
                    IsVisible = USIOutlook.Settings.ShowSpaceFinder
                Else
                    IsVisible = False
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Before the space list is bound, the code is kept in mstrSpaceToSelect for
    ''' LoadSpaceFinderHandler to apply.
    ''' </summary>
    Public Sub SetSpaceSelection(ByVal astrSpaceCode As String)
        If mblnSpaceFinderLoaded Then
            SpacesListBox.SelectedValue = astrSpaceCode
        Else
            mstrSpaceToSelect = astrSpaceCode
        End If
    End Sub

    ''' <summary>
    ''' Checks the appointment, then shows a status message or starts the suggestion worker. It does
    ''' nothing without an active inspector or while a suggestion load is still running. Each failed
    ''' rule replaces the list with a message and stops.
    ''' </summary>
    Public Sub LoadSuggestedTime(ByVal astrSpaceCode As String, Optional ByVal astrSpaceCodeDesc As String = "")
        Dim lobjAppointmentItem As Outlook.AppointmentItem
        Dim larrArguments As ArrayList

        If Globals.ThisAddIn.Application.ActiveInspector() IsNot Nothing AndAlso Not SuggestedTimesThread.IsBusy Then
            ' Set before the checks so the completion handler can later compare it with the
            ' meeting's current space, even when no load is started.
            mstrLoadedSpace = astrSpaceCode

            If IsNullOrWhiteSpace(astrSpaceCodeDesc) Then
                If SpacesListBox.SelectedItem Is Nothing Then
                    mstrLoadedSpaceDesc = String.Empty
                Else
                    ' Column 0 of the selected space row supplies the text shown in the Loading
                    ' message.
                    mstrLoadedSpaceDesc = DenullString(DirectCast(SpacesListBox.SelectedItem, DataRowView)(0))
                End If
            Else
                mstrLoadedSpaceDesc = astrSpaceCodeDesc
            End If

            If IsNullOrWhiteSpace(astrSpaceCode) Then
                SetSuggestionMessage(Messages.NoSpace)
                Exit Sub
            End If

            lobjAppointmentItem = mobjWrappedMeeting.AppointmentItem

            ' Only the Day numbers are compared, so an appointment from 23:00 to 00:30 the next
            ' day shows Over1Day.
            If lobjAppointmentItem.Start.Day <> lobjAppointmentItem.End.Day Then
                SetSuggestionMessage(Messages.Over1Day)
                Exit Sub
            End If

            If lobjAppointmentItem.Start < Today OrElse lobjAppointmentItem.End < Today Then
                SetSuggestionMessage(Messages.OccursInPast)
                Exit Sub
            End If

            ' Outlook's Duration is in minutes, so a 20-minute appointment is rejected here.
            If lobjAppointmentItem.Duration < 30 Then
                SetSuggestionMessage(Messages.LessThan30Minutes)
                Exit Sub
            End If

            SetSuggestionMessage(Messages.Loading)

            ' The worker starts only while the finder pane is visible; otherwise the Loading
            ' message stays until a later call starts a load.
            If mobjWrappedMeeting.FinderTaskPane IsNot Nothing AndAlso mobjWrappedMeeting.FinderTaskPane.Visible Then
                larrArguments = New ArrayList
                larrArguments.Add(astrSpaceCode)
                SuggestedTimesThread.RunWorkerAsync(larrArguments)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds a single-row table named MessagesOnly whose Display text is the message. The Start
    ''' value "0" is not a date, which is why selection code skips this table by name. The list is
    ''' disabled so the message cannot be picked.
    ''' </summary>
    Private Sub SetSuggestionMessage(ByVal aintProgress As Messages)
        Dim ltblMessages As New DataTable

        ltblMessages.Columns.Add("Start", GetType(String))
        ltblMessages.Columns.Add("Display", GetType(String))
        ltblMessages.TableName = MessagesOnly

        Select Case aintProgress
            Case Messages.Loading
                ltblMessages.Rows.Add(New String() {"0", USIOutlook.Phrases.LookUp(343) & " " & mstrLoadedSpaceDesc & "..."})
            Case Messages.Over1Day
                ltblMessages.Rows.Add(New String() {"0", USIOutlook.Phrases.LookUp(344)})
            Case Messages.LessThan30Minutes
                ltblMessages.Rows.Add(New String() {"0", USIOutlook.Phrases.LookUp(345)})
            Case Messages.OccursInPast
                ltblMessages.Rows.Add(New String() {"0", USIOutlook.Phrases.LookUp(346)})
            Case Messages.NoSpace
                ltblMessages.Rows.Add(New String() {"0", USIOutlook.Phrases.LookUp(347)})
            Case Messages.NoSuggestions
                ltblMessages.Rows.Add(New String() {"0", USIOutlook.Phrases.LookUp(348)})
        End Select

        TimesListBox.ValueMember = "Start"
        TimesListBox.DisplayMember = "Display"
        ' Rebinding can raise SelectedIndexChanged; the flag makes that handler ignore it.
        mblnIsLoading = True
        TimesListBox.DataSource = ltblMessages.DefaultView
        mblnIsLoading = False
        TimesListBox.ScrollAlwaysVisible = False
        TimesListBox.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. It computes a UTC search window for the appointment's day and asks
    ''' the service for free slots, then stores the converted table in e.Result. If the connection
    ''' is not validated or the space is empty, it returns with no result, so the completion handler
    ''' receives Nothing.
    ''' </summary>
    Private Sub SuggestedTimesThread_DoWork(sender As Object,
                e As DoWorkEventArgs) Handles SuggestedTimesThread.DoWork

        Dim lstrSpaceCode As String = String.Empty
        Dim ldatStartDate As Date
        Dim ldatEndDate As Date
        Dim lobjTimeSpan As TimeSpan
        Dim ldatTempEndDate As Date
        Dim ltblSuggestedTimes As DataTable = Nothing
        Dim lobjAppointmentItem As Outlook.AppointmentItem

        If Not USIOutlook.IsConnectionValidated Then Exit Sub

        If SuggestedTimesThread.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        lstrSpaceCode = DenullString(DirectCast(e.Argument, ArrayList)(0))
        If lstrSpaceCode.IsNotNullOrEmpty Then
            lobjAppointmentItem = mobjWrappedMeeting.AppointmentItem

            ldatEndDate = OutlookFunctions.GetCalendarEndTime(lobjAppointmentItem.End)
            ' The UTC offset of the appointment start, used to convert both ways. For example, at
            ' UTC-5 a 10:00 start has StartUTC 15:00, giving +5 hours.
            lobjTimeSpan = lobjAppointmentItem.StartUTC.Subtract(lobjAppointmentItem.Start)
            ' The appointment's date with the current local clock time, moved to UTC. It tests
            ' whether the appointment's day is today in UTC terms.
            ldatTempEndDate = (New Date(lobjAppointmentItem.Start.Date.Year,
                                        lobjAppointmentItem.Start.Date.Month,
                                        lobjAppointmentItem.Start.Date.Day,
                                        Date.Now.Hour,
                                        Date.Now.Minute,
                                        Date.Now.Second)).Add(lobjTimeSpan)

            If ldatTempEndDate.Date = Date.UtcNow.Date Then
                ' For today the search starts now, so slots already past are not asked for; for
                ' other days it starts at the calendar start time of that day, moved to UTC.
                ldatStartDate = Date.UtcNow
            Else
                ldatStartDate = OutlookFunctions.GetCalendarStartTime(lobjAppointmentItem.Start)
                ldatStartDate = ldatStartDate.Add(lobjTimeSpan)
            End If
            ldatEndDate = ldatEndDate.Add(lobjTimeSpan)

            ltblSuggestedTimes =
                USIOutlook.ServiceProxy.GetSuggestedTimes(USIOutlook.Settings.OrgCode,
                                                   lstrSpaceCode,
                                                   ldatStartDate,
                                                   ldatEndDate,
                                                   lobjAppointmentItem.Start,
                                                   lobjAppointmentItem.End)
            ' Converts the service's times back to local time with the same offset before the
            ' table goes to the UI thread.
            CustomizeSuggestedTimes(ltblSuggestedTimes, lobjTimeSpan)

            e.Result = ltblSuggestedTimes
        End If
    End Sub

    ''' <summary>
    ''' Replaces each row's JSON Start and End with local dates by subtracting the offset; for
    ''' example, 15:00 UTC with +5 hours becomes 10:00. It then fills Display from the culture's
    ''' short time pattern, such as "10:00 AM - 11:00 AM". It also adds CurrentMeeting and Display
    ''' columns when they are missing.
    ''' </summary>
    Private Sub CustomizeSuggestedTimes(ByVal atblSuggestedTimes As DataTable, ByVal aobjTimeSpan As TimeSpan)
        Dim ldatStartDate As Date
        Dim ldatEndDate As Date
        Dim lobjStartDateInfo As DateTimeInfo
        Dim lobjEndDateInfo As DateTimeInfo
        Dim lblnHasBratelinEvent As Boolean

        If mblnInvokeCancelled Then Exit Sub
        If mobjWrappedMeeting Is Nothing Then Exit Sub
        If mobjWrappedMeeting.AppointmentItem Is Nothing Then Exit Sub

        lblnHasBratelinEvent = mobjWrappedMeeting.Meeting.HasBratelinEvent

        If Not atblSuggestedTimes.Columns.Contains("CurrentMeeting") Then
            atblSuggestedTimes.Columns.Add("CurrentMeeting", GetType(Boolean))
        End If
        If Not atblSuggestedTimes.Columns.Contains("Display") Then
            atblSuggestedTimes.Columns.Add("Display", GetType(String))
        End If

        For Each ldrRow As DataRow In atblSuggestedTimes.Rows
            lobjStartDateInfo = DirectCast(USIOfficeJSON.JSONToObject(
                DenullString(ldrRow("Start")), GetType(DateTimeInfo)), DateTimeInfo)
            lobjEndDateInfo = DirectCast(USIOfficeJSON.JSONToObject(
                DenullString(ldrRow("End")), GetType(DateTimeInfo)), DateTimeInfo)
            ldatStartDate = lobjStartDateInfo.UniversalDateTime.Subtract(aobjTimeSpan)
            ldatEndDate = lobjEndDateInfo.UniversalDateTime.Subtract(aobjTimeSpan)
            ldrRow("Start") = ldatStartDate
            ldrRow("End") = ldatEndDate
            ldrRow("Display") =
                ldatStartDate.ToString(Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern) & " - " &
                ldatEndDate.ToString(Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortTimePattern)

            ' A row with exactly one booking whose start and end hour and minute equal the
            ' meeting's original values is treated as the meeting itself, not as a conflict.
            If lblnHasBratelinEvent AndAlso (DenullInteger(ldrRow("Count")) = 1) Then
                If mobjWrappedMeeting.Meeting.OriginalValues.End.Hour = ldatEndDate.Hour Then
                    If mobjWrappedMeeting.Meeting.OriginalValues.End.Minute = ldatEndDate.Minute Then
                        If mobjWrappedMeeting.Meeting.OriginalValues.Start.Hour = ldatStartDate.Hour Then
                            If mobjWrappedMeeting.Meeting.OriginalValues.Start.Minute = ldatStartDate.Minute Then
                                ldrRow("CurrentMeeting") = True
                                ' Conflict -1 sorts ahead of any row with a non-negative Conflict
                                ' value when SetSuggestedTimesHandler sorts by Conflict, so this
                                ' row can come first and be preselected.
                                ldrRow("Conflict") = -1
                                Continue For
                            End If
                        End If
                    End If
                End If
            End If
            ldrRow("CurrentMeeting") = False
        Next
    End Sub

    ''' <summary>
    ''' Fetches the event-space table, filtered to the configured space codes, and returns a copy
    ''' inside a new DataSet for the completion handler.
    ''' </summary>
    Private Sub WebSpaceThread_DoWork(sender As Object,
                ByVal e As DoWorkEventArgs) Handles WebSpaceThread.DoWork

        Dim lstrSpaceCode As String = String.Empty
        Dim tblTable As DataTable
        Dim dstSpaces As DataSet

        If mobjWrappedMeeting IsNot Nothing Then
            lstrSpaceCode = mobjWrappedMeeting.Meeting.Space
        End If
        tblTable = USIOutlook.ServiceProxy.GetTableDatamap(TableDatamaps.EventSpace, USIOutlook.Settings.OrgCode,
                                             USIOutlook.Settings.SpaceCodes.CreateInListFilter("EV800_SPACE_CODE"))

        dstSpaces = New DataSet
        dstSpaces.Tables.Add(tblTable.Copy)
        e.Result = dstSpaces
    End Sub

    ''' <summary>
    ''' Binds the space list only once: results that arrive after it is loaded, after cancellation,
    ''' or with an error are dropped.
    ''' </summary>
    Private Sub WebSpaceThread_RunWorkerCompleted(sender As Object,
                e As RunWorkerCompletedEventArgs) Handles WebSpaceThread.RunWorkerCompleted
        Dim ltblSpaces As DataTable
        Dim adstSpaces As DataSet

        If Me Is Nothing OrElse mblnSpaceFinderLoaded OrElse mblnInvokeCancelled OrElse e.Error IsNot Nothing Then Exit Sub

        adstSpaces = DirectCast(e.Result, DataSet)

        If HasTables(adstSpaces) Then
            ltblSpaces = adstSpaces.Tables(0)
            ' Invoke runs the binding on the control's thread and waits for it to finish.
            Me.Invoke(New LoadSpaceFinder(AddressOf LoadSpaceFinderHandler), New Object() {ltblSpaces})
        End If
    End Sub

    ''' <summary>
    ''' Delegate types used with Me.Invoke to run the two binding handlers on the UI thread.
    ''' </summary>
    Public Delegate Sub LoadSpaceFinder(ByVal atblSpaces As DataTable)


    Public Delegate Sub SetSuggestedTimes(ByVal atblSuggestedTimes As DataTable)

    ''' <summary>
    ''' Status messages shown by SetSuggestionMessage in place of suggestions; each maps to one
    ''' phrase lookup.
    ''' </summary>
    Private Enum Messages
        Loading
        Over1Day
        LessThan30Minutes
        OccursInPast
        NoSpace
        NoSuggestions
    End Enum

    ''' <summary>
    ''' A cancelled run is dropped, but if the meeting's space changed meanwhile, a load for the new
    ''' space is started. A failed run shows NoSuggestions, and a successful run is bound on the UI
    ''' thread.
    ''' </summary>
    Private Sub SuggestedTimesThread_RunWorkerCompleted(sender As Object,
                e As RunWorkerCompletedEventArgs) Handles SuggestedTimesThread.RunWorkerCompleted

        If Me Is Nothing OrElse mblnInvokeCancelled Then Exit Sub
        If SuggestedTimesThread.CancellationPending OrElse e.Cancelled Then
            If mstrLoadedSpace <> mobjWrappedMeeting.Meeting.Space Then
                LoadSuggestedTime(mobjWrappedMeeting.Meeting.Space)
            End If
            Exit Sub
        End If
        If e.Error IsNot Nothing Then
            SetSuggestionMessage(Messages.NoSuggestions)
            Exit Sub
        End If

        Me.Invoke(New SetSuggestedTimes(AddressOf SetSuggestedTimesHandler), New Object() {e.Result})

    End Sub

    ''' <summary>
    ''' Binds the suggestions sorted by Conflict, or shows NoSuggestions for an empty table. It then
    ''' reloads if the meeting's space changed during the load, and finally highlights the row
    ''' matching the appointment.
    ''' </summary>
    Private Sub SetSuggestedTimesHandler(ByVal atblSuggestedTimes As DataTable)

        If atblSuggestedTimes IsNot Nothing Then
            If atblSuggestedTimes.Rows.Count = 0 Then
                SetSuggestionMessage(Messages.NoSuggestions)
            Else
                atblSuggestedTimes.DefaultView.Sort = "Conflict"
                TimesListBox.ValueMember = "Start"
                TimesListBox.DisplayMember = "Display"
                ' Binding with SelectionMode.None keeps the list from selecting a row during
                ' binding, which would otherwise move the appointment through
                ' SelectedIndexChanged.
                TimesListBox.SelectionMode = SelectionMode.None
                Try
                    TimesListBox.DataSource = atblSuggestedTimes.DefaultView
                Catch ex As ArgumentException ' Mono's ListBox selects the first row even with SelectionMode.None: the view is bound then.
                End Try
                TimesListBox.SelectionMode = SelectionMode.One
                TimesListBox.ScrollAlwaysVisible = True
                TimesListBox.Enabled = True
                ' The first row is preselected only when it is the current meeting; mblnIsLoading
                ' keeps that selection from changing the appointment.
                If atblSuggestedTimes.DefaultView.Count > 0 Then
                    If DenullBoolean(atblSuggestedTimes.DefaultView(0)("CurrentMeeting")) Then
                        mblnIsLoading = True
                        TimesListBox.SelectedIndex = 0
                        mblnIsLoading = False
                    End If
                End If
            End If
        End If

        If mstrLoadedSpace <> mobjWrappedMeeting.Meeting.Space Then
            LoadSuggestedTime(mobjWrappedMeeting.Meeting.Space)
        End If

        ' Highlights the suggestion matching the appointment's present start, if there is one.
        SetTimeSelection(mobjWrappedMeeting.AppointmentItem.Start,
                            mobjWrappedMeeting.AppointmentItem.End)
    End Sub

    ''' <summary>
    ''' An empty or missing table leaves the list unbound and mblnSpaceFinderLoaded false, so a
    ''' later completion may still bind it. The value member is the space code and the display
    ''' member is the abbreviated description.
    ''' </summary>
    Private Sub LoadSpaceFinderHandler(atblSpaces As DataTable)
        If HasRows(atblSpaces) Then
            SpacesListBox.SelectionMode = SelectionMode.None
            SpacesListBox.ValueMember = "EV800_SPACE_CODE"
            SpacesListBox.DisplayMember = "EV800_ABBR_SPC_DESC"
            Try
                SpacesListBox.DataSource = atblSpaces.DefaultView
            Catch ex As ArgumentException ' As in SetSuggestedTimesHandler.
            End Try
            ' Set before a pending selection is applied, so SetSpaceSelection selects directly
            ' from now on.
            mblnSpaceFinderLoaded = True
            SpacesListBox.SelectionMode = SelectionMode.One
            If IsNotNullOrWhitespace(mstrSpaceToSelect) Then
                SpacesListBox.SelectedValue = mstrSpaceToSelect
            End If
        End If
    End Sub

    Private Sub SpacesListBox_GotFocus(sender As Object, e As EventArgs) Handles SpacesListBox.GotFocus
        mblnSpacesListBoxHasFocus = True
    End Sub

    Private Sub SpacesListBox_LostFocus(sender As Object, e As EventArgs) Handles SpacesListBox.LostFocus
        mblnSpacesListBoxHasFocus = False
    End Sub

    Private Sub TimesListBox_GotFocus(sender As Object, e As EventArgs) Handles TimesListBox.GotFocus
        mblnTimesListBoxHasFocus = True
    End Sub

    Private Sub TimesListBox_LostFocus(sender As Object, e As EventArgs) Handles TimesListBox.LostFocus
        mblnTimesListBoxHasFocus = False
    End Sub

    ''' <summary>
    ''' Draws the row's Display text 1 pixel right and 5 pixels down: bold for suggestions, the
    ''' list's own font for status messages. Only the bold font created here is disposed.
    ''' </summary>
    Private Sub DrawDisplayString(ByVal e As DrawItemEventArgs)
        Dim lobjBounds As Rectangle
        Dim lobjFont As Font

        If e.Index >= 0 Then
            If DirectCast(TimesListBox.DataSource, DataView).Table.TableName = MessagesOnly Then
                lobjFont = e.Font
            Else
                lobjFont = New Font(e.Font.FontFamily, e.Font.Size, FontStyle.Bold)
            End If
            lobjBounds = e.Bounds
            lobjBounds.X = lobjBounds.X + 1
            lobjBounds.Y = lobjBounds.Y + 5
            e.Graphics.DrawString(DirectCast(TimesListBox.Items(e.Index), DataRowView)("Display").ToString(),
                                  lobjFont, Brushes.Black, lobjBounds)
            If lobjFont IsNot e.Font Then lobjFont.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Only suggestion rows have a Count column, so status messages never get the icon. The icon
    ''' sits 20 pixels from the right edge and 15 pixels down.
    ''' </summary>
    Private Sub DrawCustomImage(ByVal e As DrawItemEventArgs)
        Dim lobjDataView As DataView

        If e.Index >= 0 Then
            lobjDataView = DirectCast(TimesListBox.DataSource, DataView)
            If lobjDataView.Table.Columns.Contains("Count") Then
                If Not DenullBoolean(lobjDataView(e.Index)("CurrentMeeting")) AndAlso
                        lobjDataView.Table.Columns.Contains("Conflict") Then
                    If DenullBoolean(lobjDataView(e.Index)("Conflict")) Then
                        e.Graphics.DrawImage(mobjConflictImage, e.Bounds.X + e.Bounds.Width - 20, e.Bounds.Y + 15)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub DrawCustomString(ByVal e As DrawItemEventArgs)
        Dim lobjDataView As DataView
        Dim lintCount As Integer
        Dim lintX As Integer
        Dim lintY As Integer
        Dim lstrConflictSpaces As String = String.Empty
        Dim lstrText As String
        Dim lblnSelected As Boolean
        Dim lblnCurrentMeeting As Boolean
        Dim lobjTextSize As SizeF

        If e.Index >= 0 Then
            lobjDataView = DirectCast(TimesListBox.DataSource, DataView)
            lintX = e.Bounds.X + 1
            lintY = e.Bounds.Y + 20
            lblnSelected = (e.State And DrawItemState.Selected) = DrawItemState.Selected

            If lobjDataView.Table.Columns.Contains("Count") Then
                lintCount = DenullInteger(lobjDataView(e.Index)("Count"))
                lblnCurrentMeeting = DenullBoolean(lobjDataView(e.Index)("CurrentMeeting"))

                If lblnCurrentMeeting Then
                    lstrText = USIOutlook.Phrases.LookUp(350)
                ElseIf lintCount = 0 Then
                    lstrText = USIOutlook.Phrases.LookUp(351)
                ElseIf lintCount > 1 Then
                    lstrText = CStr(lintCount) & " " & USIOutlook.Phrases.LookUp(352) & ": "
                Else
                    lstrText = CStr(1) & " " & USIOutlook.Phrases.LookUp(353) & ": "
                End If

                If lblnSelected Then
                    e.Graphics.DrawString(lstrText, e.Font, Brushes.Black, CSng(lintX), CSng(lintY))
                Else
                    e.Graphics.DrawString(lstrText, e.Font, Brushes.DimGray, CSng(lintX), CSng(lintY))
                End If

                ' Names of the conflicting spaces follow the measured phrase width, and only while
                ' a space is selected in the spaces list.
                If Not lblnCurrentMeeting AndAlso lintCount > 0 AndAlso SpacesListBox.SelectedIndex <> -1 Then
                    lstrConflictSpaces = DenullString(lobjDataView(e.Index)("ConflictSpaces"))
                    lobjTextSize = e.Graphics.MeasureString(lstrText, e.Font)
                    e.Graphics.DrawString(lstrConflictSpaces, e.Font, Brushes.Black, lobjTextSize.Width + 2.0F, CSng(lintY))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Paints the row background. An enabled, selected row gets a light blue fill when the list has
    ''' focus and light gray when it does not; unselected rows get only a light gray border; a
    ''' disabled list paints white.
    ''' </summary>
    Private Sub FillRectangle(ByVal sender As Object, ByVal e As DrawItemEventArgs,
                              ByVal ablnSenderIsEnabled As Boolean, ByVal ablnSenderHasFocus As Boolean)
        If ablnSenderIsEnabled Then
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                If ablnSenderHasFocus Then
                    Using lobjBrush As New SolidBrush(Color.FromArgb(153, 204, 255))
                        e.Graphics.FillRectangle(lobjBrush, e.Bounds)
                    End Using
                    e.Graphics.DrawRectangle(Pens.LightGray, e.Bounds)
                Else
                    e.Graphics.FillRectangle(Brushes.LightGray, e.Bounds)
                    e.Graphics.DrawRectangle(Pens.LightGray, e.Bounds)
                End If
            Else
                e.Graphics.DrawRectangle(Pens.LightGray, e.Bounds)
            End If
        Else
            e.Graphics.FillRectangle(Brushes.White, e.Bounds)
            e.Graphics.DrawRectangle(Pens.White, e.Bounds)
        End If
    End Sub

    Private Sub TimesListBox_DrawItem(sender As Object, e As DrawItemEventArgs) Handles TimesListBox.DrawItem
        If e.Index < 0 OrElse TimesListBox.DataSource IsNot Nothing Then
            e.DrawBackground()
            FillRectangle(sender, e, TimesListBox.Enabled, mblnTimesListBoxHasFocus)
            DrawDisplayString(e)
            DrawCustomString(e)
            DrawCustomImage(e)
        End If
    End Sub

    ''' <summary>
    ''' Only user selections in the suggestions table move the appointment; selections during
    ''' binding (mblnIsLoading) and the status-message table are ignored.
    ''' </summary>
    Private Sub TimesListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TimesListBox.SelectedIndexChanged
        Dim lobjListBox As ListBox
        Dim ldatSelectedStart As Date

        If Not mblnIsLoading Then
            lobjListBox = DirectCast(sender, ListBox)
            If lobjListBox.DataSource IsNot Nothing AndAlso
                    DirectCast(lobjListBox.DataSource, DataView).Table.TableName = Suggestions Then
                ldatSelectedStart = CDate(DirectCast(lobjListBox.SelectedItem, DataRowView)("Start"))
                ChangeAppointment(ldatSelectedStart)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The duration is taken from the old start and end before Start is assigned, so the original
    ''' length is kept. For example, for a 10:00 to 11:30 meeting, selecting 14:00:45 gives 14:00:00
    ''' to 15:30:00.
    ''' </summary>
    Private Sub ChangeAppointment(ByVal adateSelectedValue As Date)
        Dim lobjAppointmentItem As Outlook.AppointmentItem
        Dim lobjDuration As TimeSpan
        Dim ldatStartDate As Date
        Dim ldatEndDate As Date

        If Not mblnDoNotChangeAppointment Then
            lobjAppointmentItem = mobjWrappedMeeting.AppointmentItem
            lobjDuration = lobjAppointmentItem.End - lobjAppointmentItem.Start
            ldatStartDate = adateSelectedValue
            ldatStartDate = ldatStartDate.AddSeconds(-ldatStartDate.Second)
            lobjAppointmentItem.Start = ldatStartDate
            ldatEndDate = lobjAppointmentItem.Start.Add(lobjDuration)
            ldatEndDate = ldatEndDate.AddSeconds(-ldatEndDate.Second)
            lobjAppointmentItem.End = ldatEndDate
        End If
    End Sub

    ''' <summary>
    ''' Each space is drawn in bold from the full description column, although the list's
    ''' DisplayMember is the abbreviated description.
    ''' </summary>
    Private Sub SpacesListBox_DrawItem(sender As Object, e As DrawItemEventArgs) Handles SpacesListBox.DrawItem
        Dim lobjFont As Font

        If SpacesListBox.DataSource IsNot Nothing Then
            lobjFont = New Font(e.Font.FontFamily, e.Font.Size, FontStyle.Bold)
            e.DrawBackground()
            FillRectangle(sender, e, SpacesListBox.Enabled, mblnSpacesListBoxHasFocus)
            e.Graphics.DrawString(DirectCast(SpacesListBox.Items(e.Index), DataRowView)("EV800_SPACE_DESC").ToString(),
                                  lobjFont, Brushes.Black, CSng(e.Bounds.X + 3), CSng(e.Bounds.Y + 3))
            lobjFont.Dispose()
        End If
    End Sub

    Private Sub SpaceFinderControl_Load(ByVal sender As Object,
                ByVal e As EventArgs) Handles Me.Load

        ' BeginInvoke delays AfterLoad until queued messages are processed, so IsLoaded turns true
        ' only after the Load event has finished.
        Me.BeginInvoke(New MethodInvoker(AddressOf AfterLoad))
    End Sub

    Private Sub AfterLoad()
        mblnIsLoaded = True
    End Sub

    Private Sub SpacesListBox_SelectedIndexChanged(
                sender As Object, e As EventArgs) Handles SpacesListBox.SelectedIndexChanged

        ' Changing space abandons any suggestion load still running, unless the change only
        ' follows the Space pane (ChangeSpaceComboSelection off), whose space started that load.
        If ChangeSpaceComboSelection AndAlso SuggestedTimesThread.IsBusy Then
            SuggestedTimesThread.CancelAsync()
        End If

        ' Passes the selected space code, or the Denull result when nothing is selected, to the
        ' meeting's space control.
        mobjWrappedMeeting.SpaceControl.SetSpaceValue(
            DenullString(SpacesListBox.SelectedValue), False, False)

        ' Only the first space selection, for an item that already has an event, starts a
        ' suggestion load; later loads come through LoadSuggestedTime or the completion handlers.
        If mblnInitialLoad AndAlso mobjWrappedMeeting.Meeting.HasBratelinEvent Then
            LoadSuggestedTime(mobjWrappedMeeting.Meeting.Space)
        End If

        If mblnInitialLoad Then
            mblnInitialLoad = False
        End If
    End Sub
End Class
