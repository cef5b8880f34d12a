''' <summary>
''' The Space Finder, booking a meeting when it is sent, and cancelling it when deleted.
''' </summary>
<Collection("Outlook")>
Public Class CalendarTests
    ''' <summary>
    ''' This is the shared host of the Outlook collection. xUnit runs the tests of one collection
    ''' one after another, so the settings and open windows a test leaves behind are seen by the
    ''' next test.
    ''' </summary>
    Private ReadOnly Host As OutlookHost

    Public Sub New(aobjHost As OutlookHost)
        Host = aobjHost
    End Sub

    ''' <summary>
    ''' A space of the organisation in use, among the booking options.
    ''' </summary>
    Private Function Space() As String
        ' Org 02 books ICE and any other org books RM101. The Contains check keeps SpaceCodes free
        ' of duplicates when Space is called again, and the code stays added for later tests
        ' because Settings is shared.
        Dim strSpace As String = If(USIOutlook.Settings.OrgCode = "02", "ICE", "RM101")
        If Not USIOutlook.Settings.SpaceCodes.Contains(strSpace) Then USIOutlook.Settings.SpaceCodes.Add(strSpace)
        Return strSpace
    End Function

    ''' <summary>
    ''' A new meeting tomorrow 10:00-11:00, open in its window; the space is picked in the Space pane.
    ''' </summary>
    Private Function OpenMeeting(astrSubject As String, astrSpace As String) As InspectorWrapper
        ' Setting MeetingStatus to olMeeting makes the item a meeting that DoSend sends. Display
        ' must come before the wrapper lookup, because the wrapper is found by the inspector that
        ' Display opens.
        Dim objMeeting As Outlook.AppointmentItem = Host.App.CreateItem(Outlook.OlItemType.olAppointmentItem)
        objMeeting.Subject = astrSubject
        objMeeting.Start = Today.AddDays(1).AddHours(10)
        objMeeting.End = objMeeting.Start.AddHours(1)
        objMeeting.MeetingStatus = Outlook.OlMeetingStatus.olMeeting
        objMeeting.Display()
        Dim objWrapper As InspectorWrapper = Host.AddIn.InspectorWrappers(objMeeting.GetInspector)
        If astrSpace IsNot Nothing Then objWrapper.SpaceControl.SetSpaceValue(astrSpace, False, True)
        Return objWrapper
    End Function

    ''' <summary>
    ''' Polls every 20 ms for up to 15 seconds, pumping the message loop so the window can fill in.
    ''' It returns quietly on timeout, leaving the caller's next step to fail.
    ''' </summary>
    Private Shared Sub WaitFor(aobjCondition As Func(Of Boolean))
        Dim datUntil As Date = Now.AddSeconds(15)
        Do Until aobjCondition() OrElse Now > datUntil
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Answers the next message box with OK.
    ''' </summary>
    Private Shared Sub AnswerMessage()
        ' The handler is declared before its lambda so the lambda can remove itself. It stays on
        ' Application.Idle until a visible modal form exists, then sets OK on the last one, which
        ' ends that modal loop. Arm it before the call that shows the box, because that call
        ' blocks until the box closes.
        Dim objHandler As EventHandler = Nothing
        objHandler = Sub()
                         Dim frmMessage As Form = Application.OpenForms.OfType(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                         If frmMessage Is Nothing Then Return
                         RemoveHandler Application.Idle, objHandler
                         frmMessage.DialogResult = DialogResult.OK
                     End Sub
        AddHandler Application.Idle, objHandler
    End Sub

    Private Function ServerEvent(aintEventID As Integer) As DataRow
        ' Empty filters and Date.MinValue select by id alone. Rows(0) throws
        ' IndexOutOfRangeException when the server has no such event.
        Return USIOutlook.ServiceProxy.GetEventsDatasetWithStatus(USIOutlook.Settings.OrgCode, aintEventID, "", "", Date.MinValue, Date.MinValue, "").Rows(0)
    End Function

    <Fact>
    Public Sub PickingASuggestedTimeMovesTheAppointment()
        Dim objWrapper As InspectorWrapper = OpenMeeting("Space finder", Space())
        Dim objTimes As ListBox = objWrapper.FinderControl.TimesListBox
        ' Slot gives the index of the first listed time starting at 14:00, or -1 while the list is
        ' disabled or has none. Picking it moves the 10:00-11:00 meeting to 14:00-15:00, keeping
        ' its one hour.
        Dim Slot As Func(Of Integer) = Function() Enumerable.Range(0, objTimes.Items.Count).
            Where(Function(i) objTimes.Enabled AndAlso CDate(CType(objTimes.Items(i), DataRowView)("Start")).Hour = 14).DefaultIfEmpty(-1).First()

        WaitFor(Function() Slot() >= 0)
        objTimes.SelectedIndex = Slot()

        Assert.Equal(Today.AddDays(1).AddHours(14), objWrapper.AppointmentItem.Start)
        Assert.Equal(Today.AddDays(1).AddHours(15), objWrapper.AppointmentItem.End)
    End Sub

    <Fact>
    Public Sub PickingASpaceInTheSpacePaneWritesItsUserProperties()
        Dim strSpace As String = Space()
        Dim objWrapper As InspectorWrapper = OpenMeeting("Space pane", Nothing)

        objWrapper.SpaceControl.SpacesComboBox.SelectedValue = strSpace

        Assert.Equal(strSpace, objWrapper.AppointmentItem.UserProperties("Bratelin Space Code").Value)
        Assert.Equal(USIOutlook.Settings.OrgCode, objWrapper.AppointmentItem.UserProperties("Bratelin Org Code").Value)
    End Sub

    <Fact>
    Public Sub SendingAMeetingBooksItOnlyWithASubjectAndASpace()
        ' Without a space the meeting goes out unbooked (SaveEventFlag); without a subject it is refused.
        Dim objMeeting As Outlook.AppointmentItem = OpenMeeting("No space", Nothing).AppointmentItem
        Assert.True(objMeeting.DoSend())
        Assert.Null(objMeeting.UserProperties("Bratelin Event ID"))

        objMeeting = OpenMeeting("", Space()).AppointmentItem
        ' The refusal shows a message box, so the answer is armed first. The refused meeting is
        ' then discarded so its window does not stay open for later tests.
        AnswerMessage()
        Assert.False(objMeeting.DoSend())
        Assert.Null(objMeeting.UserProperties("Bratelin Event ID"))
        objMeeting.DoClose(Outlook.OlInspectorClose.olDiscard)

        objMeeting = OpenMeeting("Booked", Space()).AppointmentItem
        Assert.True(objMeeting.DoSend())
        Dim intEventID As Integer = CInt(objMeeting.UserProperties("Bratelin Event ID").Value)
        ' The event id that the send stored on the item finds the server's event, whose space and
        ' description must match the meeting.
        Assert.Equal(Space(), ServerEvent(intEventID)("EV200_SPACE"))
        Assert.Equal("Booked", ServerEvent(intEventID)("EV200_EVT_DESC"))
    End Sub

    <Fact>
    Public Sub SendingAMeetingWhoseWindowIsNotActiveBooksIt()
        Dim objMeeting As Outlook.AppointmentItem = OpenMeeting("Behind", Space()).AppointmentItem
        ' A second meeting opened afterwards takes the front, yet sending the one behind still
        ' books it with its own subject.
        OpenMeeting("In front", Nothing)

        Assert.True(objMeeting.DoSend())
        Dim intEventID As Integer = CInt(objMeeting.UserProperties("Bratelin Event ID").Value)
        Assert.Equal("Behind", ServerEvent(intEventID)("EV200_EVT_DESC"))
    End Sub

    <Fact>
    Public Sub DeletingABookedMeetingCancelsItsEvent()
        Dim objMeeting As Outlook.AppointmentItem = OpenMeeting("To cancel", Space()).AppointmentItem
        Assert.True(objMeeting.DoSend())
        Dim intEventID As Integer = CInt(objMeeting.UserProperties("Bratelin Event ID").Value)
        ' Booking creates the event as Tentative. Deleting the item moves it to Deleted Items and
        ' cancels the event on the server.
        Assert.Equal("Tentative", ServerEvent(intEventID)("EV200_EVT_STATUS"))

        objMeeting.Delete()

        Assert.Equal("Deleted Items", objMeeting.Parent.Name)
        Assert.Equal("Cancelled", ServerEvent(intEventID)("EV200_EVT_STATUS"))
    End Sub

    <Fact>
    Public Sub AnotherOrganizersMeetingMovedBackIntoTheCalendarIsRefused()
        Dim objMeeting As Outlook.AppointmentItem = OpenMeeting("Their meeting", Nothing).AppointmentItem
        Dim objCalendar As Outlook.MAPIFolder = Host.App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        ' Another organiser plus a stored event id make the item someone else's booked meeting.
        ' Moving it back is refused with a message, so Move returns Nothing and the item stays
        ' deleted.
        objMeeting.Organizer = "Pat Organizer"
        objMeeting.UserProperties.Add("Bratelin Event ID", Outlook.OlUserPropertyType.olNumber).Value = 1001
        objMeeting.Delete()

        AnswerMessage()
        Assert.Null(objMeeting.Move(objCalendar))
        Assert.Equal("Deleted Items", objMeeting.Parent.Name)
    End Sub

    <Fact>
    Public Sub PostToBratelinStoresTheAppointment()
        Dim objMeeting As Outlook.AppointmentItem = OpenMeeting("Posted meeting", Nothing).AppointmentItem
        Dim strAccount As String = Nothing
        Dim objType As Object = Nothing
        ' The resolved recipient gives the server an address to suggest accounts for, so the grid
        ' has a first row.
        objMeeting.Recipients.Add("alice.brown@contoso.example").Resolve()

        ' Picks the first account and the second appointment type, keeps both for comparison, arms
        ' the answer to the message shown after saving, and clicks OK.
        OutlookHost.OnDialog(Of PostMeetingWindow)(Sub(w)
                                                        w.grdAccounts.Rows(0).Selected = True
                                                        strAccount = CStr(CType(w.grdAccounts.Rows(0).DataBoundItem, DataRowView)("cACCOUNT_CODE"))
                                                        w.cboAppointmentType.SelectedIndex = 1
                                                        objType = w.cboAppointmentType.SelectedValue
                                                        AnswerMessage()
                                                        w.buttonOK.PerformClick()
                                                    End Sub)
        ' Under Mono a modal loop may end at once after an earlier booking's progress thread was aborted: then the window opens again.
        For intTry As Integer = 1 To 3
            ' Opens the window only while strAccount is still Nothing, that is, before the handler
            ' has run, and at most three times. The handler stays registered until it finds the
            ' window.
            If strAccount Is Nothing Then Call New OutlookFunctions(Host.App).OpenPostMeetingWindow(OutlookFunctions.Source.Ribbon)
        Next

        ' The row with the highest rowid is the appointment just saved.
        Dim objStored As DataRow = USIOutlook.ServiceProxy.RetrieveTable("SELECT APPT_ID, ACCT_CODE, SUBJECT, APPT_TYPE FROM OUTLOOK_APPTS ORDER BY rowid DESC LIMIT 1").Rows(0)
        Assert.Equal(objMeeting.GlobalAppointmentID, objStored("APPT_ID"))
        Assert.Equal(strAccount, objStored("ACCT_CODE"))
        Assert.Equal("Posted meeting", objStored("SUBJECT"))
        Assert.Equal(CInt(objType), CInt(objStored("APPT_TYPE")))
    End Sub
End Class
