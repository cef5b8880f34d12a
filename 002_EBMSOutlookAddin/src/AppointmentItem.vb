' Wraps an Outlook appointment so the add-in can read and write three custom user properties, pass
' the item's events on, and decide whether a linked event needs saving. The constructor looks up a
' snapshot of the item's start, end, subject, busy status and space code in the add-in's shared
' OriginalMeetingValues dictionary, keyed by the item, and creates and stores one if none is
' found. SaveEventFlag compares that snapshot with the item's current values. Dispose removes the
' dictionary entry, so the next wrapper for the item starts from a fresh baseline.
Imports Microsoft.Office.Interop

<CLSCompliant(False)>
Public Class MeetingWrapper
	Implements IDisposable

	Public Event PropertyChange(Name As String)
	Public Event CustomPropertyChange(Name As String)
	Public Event Send(ByRef Cancel As Boolean)
	Public Event Close(ByRef Cancel As Boolean)

	<CLSCompliant(False)>
	Public WithEvents AppointmentItem As Outlook.AppointmentItem

	<CLSCompliant(False)>
	Public Property OriginalValues As OriginalValues

	Public Sub New(aobjAppointmentItem As Outlook.AppointmentItem)
		Me.AppointmentItem = aobjAppointmentItem

		' When the item is already a key, the stored snapshot is reused, so the baseline is the
		' item's state when it was first recorded, not when this wrapper was built.
		If (Globals.ThisAddIn.OriginalMeetingValues.ContainsKey(aobjAppointmentItem)) Then
			Me.OriginalValues = Globals.ThisAddIn.OriginalMeetingValues(aobjAppointmentItem)
		End If

		If Me.OriginalValues Is Nothing Then
			Me.OriginalValues = New OriginalValues(aobjAppointmentItem)
			Globals.ThisAddIn.OriginalMeetingValues.Add(aobjAppointmentItem, Me.OriginalValues)
		End If
	End Sub

	'Below property use event ID as 0 if not found 
	Public ReadOnly Property HasBratelinEvent As Boolean
		Get
			' EventID returns 0 when the property is missing, so only a positive stored value
			' counts as linked.
			Return Me.EventID > 0
		End Get
	End Property

	Public ReadOnly Property HasSpace() As Boolean
		Get
			Return Not String.IsNullOrWhiteSpace(Me.Space)
		End Get
	End Property

	Friend ReadOnly Property IsMeeting As Boolean
		Get
			If Me.AppointmentItem.MeetingStatus = Outlook.OlMeetingStatus.olMeeting Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	Friend ReadOnly Property CanSaveChanges As Boolean
		Get
			' True only when the current MAPI user's name exactly equals the Organizer string.
			Return (_AppointmentItem.Application.GetNamespace("MAPI").CurrentUser.Name = _AppointmentItem.Organizer)
		End Get
	End Property

	Public ReadOnly Property SaveEventFlag As Boolean
		Get
			Dim lobjOriginalValues As OriginalValues = Me.OriginalValues

			' The dictionary is read again so a replaced entry is used; if the entry is gone, the
			' wrapper's own snapshot stays the baseline.
			If Globals.ThisAddIn.OriginalMeetingValues.ContainsKey(Me.AppointmentItem) Then
				lobjOriginalValues = Globals.ThisAddIn.OriginalMeetingValues(Me.AppointmentItem)
			End If

			' Order matters: cancelled meetings never save, a space without a linked event always
			' saves, and no space never saves. Otherwise it saves only if a tracked field changed.
			' Example: event 42 with space code A and an edited subject returns True.
			If Me.AppointmentItem Is Nothing Then
				Return False
			ElseIf Me.AppointmentItem.MeetingStatus = Outlook.OlMeetingStatus.olMeetingCanceled OrElse Me.AppointmentItem.MeetingStatus = Outlook.OlMeetingStatus.olMeetingReceivedAndCanceled Then
				Return False
			ElseIf Not Me.HasBratelinEvent AndAlso Me.HasSpace Then
				Return True
			ElseIf Not Me.HasSpace Then
				Return False
			ElseIf lobjOriginalValues.Subject <> Me.AppointmentItem.Subject OrElse lobjOriginalValues.BusyStatus <> Me.AppointmentItem.BusyStatus OrElse lobjOriginalValues.Start <> Me.AppointmentItem.Start OrElse lobjOriginalValues.End <> Me.AppointmentItem.End OrElse lobjOriginalValues.SpaceCode <> Me.Space Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	''' <summary>
	''' Nothing means the user property has not been read yet, so the item is read at most once per
	''' wrapper unless the setter runs.
	''' </summary>
	Private Property myEvent As Integer?
	Public Property EventID() As Integer
		Get
			If Not Me.myEvent.HasValue Then
				If Me.AppointmentItem.UserProperties("Bratelin Event ID") Is Nothing Then
					Me.myEvent = 0 'Just because property is not present that means meeting is not linked with Bratelin.
				Else
					' The setter creates this property as text, so CInt parses it here; text that
					' is not numeric makes CInt throw.
					Me.myEvent = CInt(Me.AppointmentItem.UserProperties("Bratelin Event ID").Value)
				End If
			End If
			Return Me.myEvent
		End Get
		Set(ByVal value As Integer)
			' The cache is updated first, then the property is created if missing and written. The
			' item itself is not saved here.
			Me.myEvent = value
			If Me.AppointmentItem.UserProperties("Bratelin Event ID") Is Nothing Then
				Me.AppointmentItem.UserProperties.Add("Bratelin Event ID", Outlook.OlUserPropertyType.olText)
			End If
			Me.AppointmentItem.UserProperties("Bratelin Event ID").Value = value
		End Set
	End Property

	Private Property myOrgCode As String
	Public Property OrgCode() As String
		Get
			' A missing property is cached as an empty string, so later reads skip the lookup.
			If Me.myOrgCode Is Nothing Then
				If Me.AppointmentItem.UserProperties("Bratelin Org Code") Is Nothing Then
					Me.myOrgCode = String.Empty
				Else
					Me.myOrgCode = Me.AppointmentItem.UserProperties("Bratelin Org Code").Value
				End If
			End If
			Return Me.myOrgCode
		End Get
		Set(ByVal value As String)
			Me.myOrgCode = value
			If Me.AppointmentItem.UserProperties("Bratelin Org Code") Is Nothing Then
				Me.AppointmentItem.UserProperties.Add("Bratelin Org Code", Outlook.OlUserPropertyType.olText)
			End If
			Me.AppointmentItem.UserProperties("Bratelin Org Code").Value = value
		End Set
	End Property

	Private Property mySpace As String
	Public Property Space() As String
		Get
			' The value is cached, so changes made straight to the item's property after the first
			' read are not seen by HasSpace or SaveEventFlag.
			If Me.mySpace Is Nothing Then
				If Me.AppointmentItem.UserProperties("Bratelin Space Code") Is Nothing Then
					Me.mySpace = String.Empty
				Else
					Me.mySpace = Me.AppointmentItem.UserProperties("Bratelin Space Code").Value
				End If
			End If
			Return Me.mySpace
		End Get
		Set(ByVal value As String)
			Me.mySpace = value
			If Me.AppointmentItem.UserProperties("Bratelin Space Code") Is Nothing Then
				Me.AppointmentItem.UserProperties.Add("Bratelin Space Code", Outlook.OlUserPropertyType.olText)
			End If
			Me.AppointmentItem.UserProperties("Bratelin Space Code").Value = value
		End Set
	End Property

	Private Sub OnMeetingPropertyChange(Name As String) Handles AppointmentItem.PropertyChange
		RaiseEvent PropertyChange(Name)
	End Sub

	Private Sub OnMeetingCustomPropertyChange(Name As String) Handles AppointmentItem.CustomPropertyChange
		RaiseEvent CustomPropertyChange(Name)
	End Sub

	''' <summary>
	''' Cancel is passed ByRef, so a subscriber that sets it to True cancels the send in Outlook.
	''' </summary>
	Public Sub OnMeetingSend(ByRef cancel As Boolean) Handles AppointmentItem.Send
		RaiseEvent [Send](cancel)
	End Sub

	Public Sub OnMeetingClose(ByRef cancel As Boolean) Handles AppointmentItem.Close
		RaiseEvent Close(cancel)
	End Sub

	Private disposedValue As Boolean ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				' Setting AppointmentItem to Nothing also detaches the WithEvents handlers above.
				If Me._AppointmentItem IsNot Nothing AndAlso Globals.ThisAddIn.OriginalMeetingValues.ContainsKey(Me._AppointmentItem) Then
					Globals.ThisAddIn.OriginalMeetingValues.Remove(Me._AppointmentItem)
				End If
				Me.AppointmentItem = Nothing

			End If
		End If
		Me.disposedValue = True
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

End Class

<CLSCompliant(False)>
Public Class OriginalValues
	Public Property Start As DateTime
	Public Property [End] As DateTime
	Public Property Subject As String
	Public Property SpaceCode As String
	Public Property BusyStatus As Outlook.OlBusyStatus

	''' <summary>
	''' A missing space property is stored as an empty string, matching the Space getter's default,
	''' so an unchanged item compares equal in SaveEventFlag.
	''' </summary>
	Public Sub New(ByVal aobjAppointmentItem As Outlook.AppointmentItem)
		Dim lstrSpace As String = String.Empty

		If aobjAppointmentItem.UserProperties("Bratelin Space Code") IsNot Nothing Then
			lstrSpace = aobjAppointmentItem.UserProperties("Bratelin Space Code").Value
		End If

		_Start = aobjAppointmentItem.Start
		_End = aobjAppointmentItem.End
		_Subject = aobjAppointmentItem.Subject
		_SpaceCode = lstrSpace
		_BusyStatus = aobjAppointmentItem.BusyStatus
	End Sub

End Class
