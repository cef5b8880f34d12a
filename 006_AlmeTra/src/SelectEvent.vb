''' <summary>
''' Lets the user pick an event or job by numeric ID. The ID is either typed into the masked box or
''' chosen in a SearchEvents window opened by the button or F4. Each route goes through
''' SetEventInternal into SetEvent, which updates the description label, cached event fields,
''' validity and changed flags and the external caption, then raises RefreshSelectedEvent.
''' mintTempEvent holds the last seen ID, so Leave and the search callback skip unchanged IDs. The
''' Designations list ("X" events, "I" jobs) drives the caption and messages, and JobsAndEvents must
''' be set before LoadEvent for both to be added.
''' </summary>
Public Class SelectEvent
	Inherits USIUserControl
	Implements ILayoutable

#Region " Phrase IDs "
	''' <summary>
	''' Message IDs passed to MapMessage and LookupMessage; BuildPhraseMap gives each its default
	''' English text, so a new phrase needs both a constant here and a mapping there.
	''' </summary>
	Const MsgChooseType As Int32 = 151
	Const MsgSelectEvent As Int32 = 152
	Const MsgSelectEventProfile As Int32 = 153
	Const MsgPleaseSelectEvent As Int32 = 154
	Const MsgRecordTypes As Int32 = 155
	Const MsgInvalid As Int32 = 156
	Const MsgSelectJob As Int32 = 157
	Const MsgSelectJobProfile As Int32 = 158
	Const MsgOr As Int32 = 159
	Const MsgJob As Int32 = 160
	Const MsgJobEvent As Int32 = 161
	Const MsgEvent As Int32 = 162
#End Region
#Region " Class-level variables "
    ''' <summary>
    ''' Designation codes the control accepts, "X" for events and "I" for jobs; read by the caption
    ''' and message builders and exposed live through Designations.
    ''' </summary>
    Private mobjDesignations As New ArrayList()
    Private mblnEditorMode As Boolean
    Private mblnEnabled As Boolean = True
    Private mblnRequired As Boolean
    Private mblnDialogYes As Boolean
    Private mblnHasChanged As Boolean
    ''' <summary>
    ''' Validity of the current value; starts True, is reassigned on each processed change, and
    ''' external selections always count as valid.
    ''' </summary>
    Private mblnValid As Boolean = True
    Private mblnJobsAndEvents As Boolean
    ''' <summary>
    ''' True when the last selection carried the "I" designation; picks the Job or Event caption for
    ''' a non-zero valid value.
    ''' </summary>
    Private mblnJob As Boolean
    Private mintDefaultValue As Int32
    ''' <summary>
    ''' ID the box held when it gained focus or was last processed; Leave and SetSelectedEvent
    ''' compare against it so an unchanged ID is not refreshed twice.
    ''' </summary>
    Private mintTempEvent As Int32
    Private mstrEventDesc As String
    Private mstrOrgCode As String
    Private mstrSelectedDesignation As String
	Private mstrDoSearch As String
	Private mstrDefaultPrev As String
	Private mstrDefaultEnteredUser As String
	Private mobjData As SortedList
    ''' <summary>
    ''' Optional caption label owned by the host form; SetLabelDescription rewrites its text and
    ''' does nothing while it is Nothing.
    ''' </summary>
    Private mlblLabel As Label
    Private mstrCategory As String
    Private mstrClass As String
    Private mstrType As String
#End Region
#Region " Class-level Events "
    Public Shadows Event KeyDown As KeyEventHandler
    Public Shadows Event TextChanged As EventHandler
    Public Event RefreshSelectedEvent As EventSelectedEventHandler
#End Region
#Region " Component Identifiers "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        mstrControlID = "XX6087"
    End Sub
#End Region

	Public Overrides Sub BuildPhraseMap()
		MapMessage(MsgInvalid, "Invalid")
		MapMessage(MsgChooseType, "Select Event Or Profile")
		MapMessage(MsgSelectEvent, "Event")
		MapMessage(MsgSelectJob, "Job")
		MapMessage(MsgEvent, "Event:")
		MapMessage(MsgJob, "Job:")
		MapMessage(MsgJobEvent, "Event/Job:")
		MapMessage(MsgSelectEventProfile, "Event Profile")
		MapMessage(MsgSelectJobProfile, "Job Profile")
		MapMessage(MsgPleaseSelectEvent, "Please select the type of record you wish to search for.")
		MapMessage(MsgRecordTypes, "Record Types")
		MapMessage(MsgOr, "or")
	End Sub
	''' <summary>
	''' Loads a saved ID for an organisation; the org code must be stored before SetEventInternal
	''' copies it into the event args, and Contains keeps repeated loads from duplicating
	''' designations.
	''' </summary>
	Public Sub LoadEvent(ByVal astrOrgCode As String, ByVal aintEventID As Int32)
		mblnHasChanged = False
		mstrOrgCode = astrOrgCode
		nmkEvent.SetValue(aintEventID)
		If mblnJobsAndEvents Then
			If Not mobjDesignations.Contains("X") Then
				mobjDesignations.Add("X")
			End If
			If Not mobjDesignations.Contains("I") Then
				mobjDesignations.Add("I")
			End If
		End If
		SetEventInternal(aintEventID)

		mobjData = New SortedList()
		mobjData.Add("OrgCode", mstrOrgCode)
		mobjData.Add("EventID", aintEventID)
    End Sub
    ''' <summary>
    ''' Maps a designation code to prompt text: "I" gives a fixed job prompt, any other code the
    ''' localized Event phrase.
    ''' </summary>
    Private Function GetDesignationDescription(ByVal astrDesignation As String) As String
        Select Case astrDesignation
            Case "I"
                Return "Select Job"
            Case Else
                Return LookupMessage(MsgSelectEvent)
        End Select
    End Function
    Private Function GetInvalidMessage() As String
        Dim lstrMessage As New System.Text.StringBuilder()
        Dim lintCount As Int32
        For Each lstrDesignation As String In mobjDesignations
            lintCount += 1
            ' No separator before the first item; lintCount is already incremented, so it equals
            ' Count on the last item.
            If lstrMessage.Length > 0 Then
                If lintCount = mobjDesignations.Count Then
                    If lintCount = 2 Then
                        lstrMessage.Append(" " & LookupMessage(MsgOr) & " ")
                    Else
                        lstrMessage.Append(", " & LookupMessage(MsgOr) & " ")
                    End If
                Else
                    lstrMessage.Append(", ")
                End If
            End If

            If lstrDesignation = "I" Then
                lstrMessage.Append("Job")
            Else
                lstrMessage.Append("EVent")
            End If
        Next

        Return LookupMessage(MsgInvalid) & " " & lstrMessage.ToString
    End Function
    ''' <summary>
    ''' Internal calls always pass the change check and take the validity they are given; external
    ''' calls act only when the ID differs and are treated as valid. Cached fields, job flag and
    ''' caption update and RefreshSelectedEvent fires on every call, even for an unchanged ID.
    ''' </summary>
    Private Sub SetEvent(ByVal e As EventSelectedEventArgs, ByVal ablnInternal As Boolean, ByVal ablnValid As Boolean)
        Try
            Cursor.Current = Cursors.WaitCursor
            If nmkEvent.GetValueAsInteger <> e.EventID OrElse ablnInternal Then
                If ablnInternal Then
                    mblnValid = ablnValid
                Else
                    mblnValid = True
                End If
                mblnHasChanged = True
                ' ID 0 clears the description; otherwise it reads like "Audit (42)" for
                ' description Audit and ID 42.
                If e.EventID = 0 Then
                    nmkEvent.SetValue(0)
                    Me.SetEventLabel(String.Empty)
                Else
                    Me.SetEventLabel(e.EventDesc & " (" & e.EventID & ")")
                End If
                nmkEvent.SetValue(e.EventID)
            End If
            mstrEventDesc = e.EventDesc
            mstrCategory = e.EventCategory
            mstrClass = e.EventClass
            mstrType = e.EventType
            mstrOrgCode = e.OrgCode
            mblnJob = e.Designation = "I"
            Me.SetLabelDescription()
            RaiseEvent RefreshSelectedEvent(Me, e)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub SetEvent(ByVal sender As Object, ByVal e As EventSelectedEventArgs)
        Me.SetEvent(e, False, True)
    End Sub
    ''' <summary>
    ''' Wraps an ID in event args for the current org and forces SetEvent down its internal path.
    ''' For ID 0 the descriptive fields are blanked; other IDs keep whatever the args constructor
    ''' set. Both branches mark the value valid.
    ''' </summary>
    Private Sub SetEventInternal(ByVal aintEventId As Int32)
        Dim lblnValid As Boolean
        Dim lobjEvent As New EventSelectedEventArgs(mstrOrgCode, aintEventId)
        If aintEventId = 0 Then
            lobjEvent.EventDesc = String.Empty
            lobjEvent.EventCategory = String.Empty
            lobjEvent.EventClass = String.Empty
            lobjEvent.EventType = String.Empty
            lblnValid = True
        Else
            lblnValid = True
        End If
        Me.SetEvent(lobjEvent, True, lblnValid)
    End Sub
    Private Sub SetEventLabel(ByVal astrValue As String)

        lblEventDesc.Text = astrValue
    End Sub

    ''' <summary>
    ''' Reuses or creates the SearchEvents window for the current org; lblnWasOpen reports whether
    ''' it already existed, and only a new window is opened. Exceptions are shown to the user.
    ''' </summary>
    Private Sub OpenSelectWindow()
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim lobjParams As New SortedList()
            lobjParams("OrgCode") = mstrOrgCode

            Dim lblnWasOpen As Boolean
            Dim lfrmSelect As USIExcelBaseForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(SearchEvents), lobjParams, lblnWasOpen, True, Nothing)
            If lfrmSelect IsNot Nothing Then
                AddEventHandler(lfrmSelect, "EventSelected", New USIEventHandler(AddressOf SetSelectedEvent))
                If Not lblnWasOpen Then
                    WindowManager.Ref.OpenWindow(lfrmSelect, True)
                End If
            End If

        Catch ex As Exception
            Utils.MsgBox(ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Callback from the search window; exits quietly if the args or SortedList payload are not
    ''' constructed, and a missing EventID key becomes 0 through CInt. The box always takes the ID,
    ''' but SetEventInternal runs only for an ID different from mintTempEvent, which is updated so
    ''' the following Leave sees no change.
    ''' </summary>
    Private Sub SetSelectedEvent(sender As Object, e As USIEventArgs)
        With e
            If Not IsConstructed(e) Then Exit Sub
            Dim lobjParams As SortedList = CType(e.mobjData, SortedList)
            If Not IsConstructed(lobjParams) Then Exit Sub
            Dim lintSelectedJobEvId As Int32 = CInt(lobjParams("EventID"))
            nmkEvent.SetValue(lintSelectedJobEvId)
            If mintTempEvent <> lintSelectedJobEvId Then
                mintTempEvent = lintSelectedJobEvId
                SetEventInternal(lintSelectedJobEvId)
            End If
        End With
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
        OpenSelectWindow()

    End Sub
    ''' <summary>
    ''' Stores the chosen radio option from a message box; mblnDialogYes is set on Yes but never
    ''' cleared here.
    ''' </summary>
    Private Sub MessageBoxResponseHandler(ByVal sender As Object, ByVal e As USIMessageBoxEventArgs)
        mstrSelectedDesignation = e.RadioButtonValue
        If e.Response = DialogResult.Yes Then
            mblnDialogYes = True
        End If
    End Sub
    Private Sub nmkEvent_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles nmkEvent.Enter
        mintTempEvent = nmkEvent.GetValueAsInteger
    End Sub
    Private Sub nmkEvent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nmkEvent.KeyDown
        ' Plain F4 opens the search, while Shift+F4 and Ctrl+F4 do not; every key, F4 included, is
        ' still forwarded to KeyDown listeners.
        If e.KeyCode = Keys.F4 AndAlso Not e.Shift AndAlso Not e.Control Then
            OpenSelectWindow()
        End If
        RaiseEvent KeyDown(Me, e)
    End Sub
    Private Sub nmkEvent_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles nmkEvent.Leave

        ' Typed IDs resolve only on leaving the box and only if changed: entering at 12 and
        ' leaving at 12 does nothing, while leaving at 15 runs SetEventInternal(15).
        Dim lintEventId As Int32 = nmkEvent.GetValueAsInteger
        If mintTempEvent <> lintEventId Then
            mintTempEvent = lintEventId
            SetEventInternal(lintEventId)
        End If


    End Sub

    Private Sub nmkEvent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nmkEvent.TextChanged
        RaiseEvent TextChanged(Me, e)
    End Sub
    Private Sub SelectEvent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' In editor mode focus passes straight to the box with its text selected, so typing
        ' replaces the ID.
        If mblnEditorMode Then
            nmkEvent.SelectAll()
            nmkEvent.Focus()
        End If
    End Sub
    ''' <summary>
    ''' With no ID or an invalid one, the caption names the allowed kinds: Event/Job when
    ''' JobsAndEvents is set, else Event if "X" is allowed, else Job if "I" is, otherwise the text
    ''' is left as is. With a valid ID it follows mblnJob.
    ''' </summary>
    Private Sub SetLabelDescription()

        If mlblLabel IsNot Nothing Then
            If nmkEvent.GetValueAsInteger = 0 OrElse Not IsValid Then
                If mblnJobsAndEvents Then
                    mlblLabel.Text = LookupMessage(MsgJobEvent)
                ElseIf mobjDesignations.Contains("X") Then
                    mlblLabel.Text = LookupMessage(MsgEvent)
                ElseIf mobjDesignations.Contains("I") Then
                    mlblLabel.Text = LookupMessage(MsgJob)
                End If
            Else
                If mblnJob Then
                    mlblLabel.Text = LookupMessage(MsgJob)
                Else
                    mlblLabel.Text = LookupMessage(MsgEvent)
                End If
            End If
        End If
    End Sub

#Region "Custom Properties"
	Public Property DefaultValue() As String Implements ILayoutable.DefaultValue
		Get
			Return mintDefaultValue.ToString
		End Get
		Set(ByVal value As String)
		End Set
	End Property

    ''' <summary>
    ''' Returns the live list, so callers can add or remove designations directly; hidden from the
    ''' property grid and not serialized by the designer.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Designations() As ArrayList
        Get
            Return mobjDesignations
		End Get
	End Property

	Public Property DoSearch() As String Implements ILayoutable.DoSearch
		Get
			Return mstrDoSearch
		End Get
		Set(ByVal value As String)
			mstrDoSearch = value
		End Set
	End Property
	Public Property DefaultPrev() As String Implements ILayoutable.DefaultPrev
		Get
			Return mstrDefaultPrev
		End Get
		Set(value As String)
			mstrDefaultPrev = value
		End Set
	End Property
	Public Property DefaultEnteredUser() As String Implements ILayoutable.DefaultEnteredUser
		Get
			Return mstrDefaultEnteredUser
		End Get
		Set(value As String)
			mstrDefaultEnteredUser = value
		End Set
	End Property

	Public Property IsEditorMode() As Boolean
		Get
			Return mblnEditorMode
		End Get
		Set(ByVal Value As Boolean)
			mblnEditorMode = Value
			' Turns the button into a flat square "..." as tall as the control, moved 5 pixels
			' right, and hides the box border; setting False changes only the flag.
			If mblnEditorMode Then
				With btnSelect
					.BackColor = SystemColors.Control
					.FlatStyle = FlatStyle.Flat
					.Font = New System.Drawing.Font("Tahoma", 3.15!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
					.Height = Me.Bounds.Height
					.Location = New Point(.Location.X + 5, .Location.Y)
					.Text = ". . ."
					.Width = Me.Bounds.Height
				End With
				nmkEvent.BorderStyle = BorderStyle.None

			End If
		End Set
	End Property
	<System.ComponentModel.DefaultValue(True), _
	  System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
	Public Shadows Property Enabled() As Boolean Implements ILayoutable.Enabled
        Get
            Return mblnEnabled
		End Get
		Set(ByVal Value As Boolean)
			mblnEnabled = Value
            nmkEvent.Enabled = mblnEnabled
            If mblnEnabled Then
                'Keep the same required setting fro when it was disabled
                nmkEvent.Required = mblnRequired
            Else
                'Always set it to not required when it's in a disabled state
                nmkEvent.Required = False
                nmkEvent.BackColor = SystemColors.Control
            End If
            btnSelect.Enabled = mblnEnabled
            Me.TabStop = mblnEnabled
        End Set
    End Property
	Public WriteOnly Property TextBackColor() As Color
		Set(ByVal Value As Color)
            nmkEvent.BackColor = Value
		End Set
	End Property

	Public Property Required() As Boolean Implements ILayoutable.Required
		Get
			Return mblnRequired
		End Get
		Set(ByVal Value As Boolean)
			mblnRequired = Value
            ' The box is required only while both flags are set: Required=True on a disabled
            ' control leaves the box optional until Enabled=True restores it.
            nmkEvent.Required = mblnRequired And mblnEnabled
		End Set
	End Property


	<System.ComponentModel.BrowsableAttribute(False)> _
	Public ReadOnly Property EventID() As Int32
		Get
			' Read live from the box, so a typed ID shows here before Leave updates the
			' description fields.
			Return nmkEvent.GetValueAsInteger
		End Get
	End Property


	<System.ComponentModel.BrowsableAttribute(False)> _
	Public ReadOnly Property EventDesc() As String
		Get
			Return mstrEventDesc
		End Get
	End Property

	<System.ComponentModel.BrowsableAttribute(False)> _
		Public ReadOnly Property EventCategory() As String
		Get
			Return mstrCategory
		End Get
	End Property
	<System.ComponentModel.BrowsableAttribute(False)> _
	Public ReadOnly Property EventClass() As String
		Get
			Return mstrClass
		End Get
	End Property
	<System.ComponentModel.BrowsableAttribute(False)> _
	Public ReadOnly Property EventType() As String
		Get
			Return mstrType
		End Get
	End Property


	<System.ComponentModel.BrowsableAttribute(False)> _
	Public ReadOnly Property HasChanged() As Boolean
		Get
			Return mblnHasChanged
		End Get
	End Property

	<System.ComponentModel.BrowsableAttribute(False)> _
	Public ReadOnly Property IsValid() As Boolean
		Get
			Return mblnValid
		End Get
	End Property
	<System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint), _
		System.ComponentModel.Category("Appearance")> _
	Public Property ButtonBackColor() As System.Drawing.Color
		Get
			Return btnSelect.BackColor
		End Get
		Set(ByVal Value As System.Drawing.Color)
			btnSelect.BackColor = Value
		End Set
	End Property
	''' <summary>
	''' Read by LoadEvent, which adds both designations only when this is True, and by
	''' SetLabelDescription.
	''' </summary>
	Public Property JobsAndEvents() As Boolean
		Get
			Return mblnJobsAndEvents
		End Get
		Set(ByVal Value As Boolean)
			mblnJobsAndEvents = Value
		End Set
	End Property
	Public Property EventLabel() As Label
      Get
          Return mlblLabel
      End Get
      Set(ByVal Value As Label)
          mlblLabel = Value
      End Set
    End Property

#End Region
End Class
