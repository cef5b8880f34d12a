' Wraps one Outlook inspector window. Construction wraps its current item in a MeetingWrapper and
' hooks the inspector's Close event. When space codes are configured, it also adds a finder task
' pane and a space task pane and starts their background loading. Meeting property changes refresh
' the finder's suggested times or time selection, and meeting status changes re-evaluate pane
' visibility and the ribbon. Closing the inspector removes this wrapper's entry from the add-in's
' InspectorWrappers and disposes the meeting.
Imports Microsoft.Office.Core
Imports Bratelin.Office
Imports AddIns
Imports Outlook = Microsoft.Office.Interop.Outlook

<CLSCompliant(False)>
Partial Public Class InspectorWrapper
    ' ============================================================================================================
    '   Private Members
    ' ============================================================================================================
    Private mobjInspector As Outlook.Inspector

    ' ============================================================================================================
    '   Public Members
    ' ============================================================================================================
    Public WithEvents Meeting As MeetingWrapper

    Private WithEvents mobjInspectorEvents As Outlook.InspectorEvents_10_Event

    ''' <summary>
    ''' These panes and controls stay Nothing when the connection is not validated or no space codes
    ''' exist, so their event handlers only run once WrapInspector has built them.
    ''' </summary>
    Private WithEvents mobjFinderTaskPane As Microsoft.Office.Tools.CustomTaskPane
    Private WithEvents mobjFinderControl As SpaceFinderControl
    Private WithEvents mobjSpaceTaskPane As Microsoft.Office.Tools.CustomTaskPane
    Private WithEvents mobjSpaceControl As SpaceControl

    ' ============================================================================================================
    '   Properties
    ' ============================================================================================================
    Public ReadOnly Property FinderTaskPane As Microsoft.Office.Tools.CustomTaskPane
        Get
            Return mobjFinderTaskPane
        End Get
    End Property

    Public ReadOnly Property FinderControl As SpaceFinderControl
        Get
            Return mobjFinderControl
        End Get
    End Property

    Public ReadOnly Property SpaceTaskPane As Microsoft.Office.Tools.CustomTaskPane
        Get
            Return mobjSpaceTaskPane
        End Get
    End Property

    Public ReadOnly Property SpaceControl As SpaceControl
        Get
            Return mobjSpaceControl
        End Get
    End Property

    Public ReadOnly Property AppointmentItem As Outlook.AppointmentItem
        Get
            ' Meeting is Nothing when wrapping returned early or after the inspector closed, so
            ' this property is only usable on a fully wrapped, open inspector.
            Return Meeting.AppointmentItem
        End Get
    End Property

    Sub New(ByVal Inspector As Outlook.Inspector)
        WrapInspector(Inspector)
    End Sub

    Private Sub OnInspectorClose()
        '//
        '//  Release objects and event handlers.
        '//
        UnWrapInspector()
    End Sub

    Private Sub mobjInspectorEvents_Close() Handles mobjInspectorEvents.Close
        OnInspectorClose()
    End Sub

    ''' <summary>
    ''' Drops this wrapper from the add-in and lets the meeting's original values go.
    ''' </summary>
    Private Sub UnWrapInspector()
        ' The entry is removed by inspector first, then the meeting is disposed and the Close hook
        ' dropped so nothing keeps the inspector alive.
        Globals.ThisAddIn.InspectorWrappers.Remove(mobjInspector)
        If Meeting IsNot Nothing Then Meeting.Dispose()
        Meeting = Nothing
        mobjInspectorEvents = Nothing
    End Sub

    Private Sub WrapInspector(ByVal Inspector As Outlook.Inspector)

        ' Returning here leaves every field Nothing: no meeting, no Close hook and no panes.
        If USIOutlook.IsConnectionValidated = False Then Return

        mobjInspector = Inspector
        Meeting = New MeetingWrapper(mobjInspector.CurrentItem)
        mobjInspectorEvents = mobjInspector

        ' Without space codes the wrapper still tracks the meeting and Close, but creates no task
        ' panes.
        If USIOutlook.Settings.SpaceCodes.HasItems = False Then Return

        ' Both controls must exist before the threads are started below.
        AddSpaceFinderControl(Inspector)
        AddSpaceControl(Inspector)

        '//
        '//  Start the thread that collects spaces, 
        '//  control text, and space search results.
        '//
        mobjFinderControl.StartSpacesThread()
        mobjSpaceControl.StartSpacesThread(Me)
    End Sub

    Private Sub AddSpaceFinderControl(ByVal Inspector As Outlook.Inspector)

        Dim strFinderPaneTitle As String = USIOutlook.Phrases.LookUp(332)

        mobjFinderControl = New SpaceFinderControl(Me)
        mobjFinderControl.SpacesLabel.Text = USIOutlook.Phrases.LookUp(356)
        mobjFinderControl.SuggestedTimesLabel.Text = USIOutlook.Phrases.LookUp(357)

        ' The pane is tied to this inspector, so it shows only in this window.
        mobjFinderTaskPane = Globals.ThisAddIn.CustomTaskPanes.Add(mobjFinderControl, strFinderPaneTitle, Inspector)
        ' Initial visibility comes from the control's IsVisible for this wrapper and is re-checked
        ' when MeetingStatus changes.
        mobjFinderTaskPane.Visible = FinderControl.IsVisible(Me)
        ' The dock position is restored from saved settings, and docking at the top or bottom is
        ' disallowed.
        mobjFinderTaskPane.DockPosition = USIOutlook.Settings.RoomFinderPosition
        mobjFinderTaskPane.DockPositionRestrict = MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoHorizontal

    End Sub

    Private Sub AddSpaceControl(ByVal Inspector As Outlook.Inspector)

        Dim strSpacePaneTitle As String = USIOutlook.Phrases.LookUp(354)

        mobjSpaceControl = New SpaceControl
        mobjSpaceControl.SpaceLabel.Text = USIOutlook.Phrases.LookUp(349)

        mobjSpaceTaskPane = Globals.ThisAddIn.CustomTaskPanes.Add(mobjSpaceControl, strSpacePaneTitle, Inspector)
        mobjSpaceTaskPane.Visible = SpaceControl.IsVisible(Me)
        ' The space pane is fixed at the bottom and NoChange stops the user moving it, so, unlike
        ' the finder pane, its position is never saved.
        mobjSpaceTaskPane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionBottom
        mobjSpaceTaskPane.DockPositionRestrict = MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange

    End Sub

    '       __  ___          __  _                 ____                     __
    '      /  |/  /__  ___  / /_(____  ___  ___ _/ __/  _____ ____  ___  / /____
    '     / /|_/ / _ \/ -_)/ __/ / _ \/ _ `/___/ _ \|  |/ / -_) __/ / _ \/ __(_-<
    '    /_/  /_/\___/\__/ \__/_/_//_/\_, /   / .__/|___/\__/_/   /_//_/\__/___/
    '                                  /___/  /_/                                  

    Private Sub OnMeetingPropertyChange(ByVal Name As String) Handles Meeting.PropertyChange, Meeting.CustomPropertyChange

        ' Name is the changed property's name and comes from both standard and custom property
        ' change events.
        Select Case Name
            Case "Bratelin Space Code"
                '//
                '// Bug 19565
                '//
                If mobjFinderControl.IsConstructed Then _
                    mobjFinderControl.LoadSuggestedTime(Meeting.Space, "")

            ' Changes to either time-zone-aware time are treated as a change of the meeting's
            ' start or end.
            Case "StartInStartTimeZone", "EndInEndTimeZone"
                If mobjFinderControl.IsConstructed Then

                    ' Duration in hours, e.g. 9:00 to 10:30 gives 1.5.
                    Dim dbl As Double = (Meeting.AppointmentItem.End - Meeting.AppointmentItem.Start).TotalHours
                    ' A new date or duration with a space set reloads suggested times and returns.
                    ' Shifting 9:00–10:00 to 11:00–12:00 on the same day keeps both values equal
                    ' and falls through to SetTimeSelection.
                    If Meeting.AppointmentItem.Start.Date <> mobjFinderControl.CurrentStartDate.Date OrElse dbl <> mobjFinderControl.CurrentDuration Then
                        If Meeting.HasSpace Then

                            '//
                            '//  OK - The space in the Singleton instance cache is likely holding
                            '//       values set by the last SuggestedTimes search. We can leave those
                            '//       plugged in and just refresh the control. 
                            '//
                            mobjFinderControl.LoadSuggestedTime(Meeting.Space, "")
                            Return

                        End If

                    End If

                    ' Reached when the date and duration are unchanged, or when the meeting has no
                    ' space.
                    mobjFinderControl.SetTimeSelection(Meeting.AppointmentItem.Start, Meeting.AppointmentItem.End)

                End If

            Case "MeetingStatus"
                ' Both panes exist only when space codes were configured at wrap time.
                If mobjFinderTaskPane.IsConstructed AndAlso mobjSpaceTaskPane.IsConstructed Then
                    mobjFinderTaskPane.Visible = FinderControl.IsVisible(Me)
                    mobjSpaceTaskPane.Visible = SpaceControl.IsVisible(Me)
                    ThisAddIn.mobjRibbon.InvalidateControl("EBMS")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The cancel flag is handed on by reference to SaveMeetingAsEvent together with the
    ''' inspector's current item.
    ''' </summary>
    Public Sub OnMeetingSend(ByRef cancel As Boolean) Handles Meeting.Send
        Dim Functions As New OutlookFunctions(Meeting.AppointmentItem.Application)
        Functions.SaveMeetingAsEvent(cancel, mobjInspector.CurrentItem)
    End Sub

    Public Sub OnMeetingClose(ByRef cancel As Boolean) Handles Meeting.Close
        ' The null checks cover wrappers built without space codes; background work is stopped
        ' before the item closes.
        If mobjFinderControl IsNot Nothing Then mobjFinderControl.CancelAllThreads()
        If mobjSpaceControl IsNot Nothing Then mobjSpaceControl.CancelSpacesThread()

    End Sub
    Private Sub mobjFinderTaskPane_DockPositionChanged(sender As Object, e As EventArgs) Handles mobjFinderTaskPane.DockPositionChanged
        USIOutlook.Settings.RoomFinderPosition = mobjFinderTaskPane.DockPosition
        USIOutlook.Settings.Save()
    End Sub

    Private Sub FinderTaskPane_VisibleChanged() Handles mobjFinderTaskPane.VisibleChanged
        ' The ribbon toggle is refreshed only once the control has loaded.
        If FinderControl.IsLoaded Then
            ThisAddIn.mobjRibbon.InvalidateControl("ToggleFinderPane")
        End If
    End Sub
    Private Sub SpaceTaskPane_VisibleChanged() Handles mobjSpaceTaskPane.VisibleChanged
        ' The ribbon re-queries the space pane toggle so its state follows the pane's visibility.
        If mobjSpaceControl.IsLoaded Then
            ThisAddIn.mobjRibbon.InvalidateControl("ToggleSpacePane")
        End If
    End Sub
End Class
