Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class SpaceControl

    ''' <summary>
    ''' True only while SetSpaceValue assigns a value it was told is the initial one. The change
    ''' handler then passes the meeting's stored space to the finder control.
    ''' </summary>
    Private mblnSettingInitialValue As Boolean
    Private mblnInvokeCancelled As Boolean
    ''' <summary>
    ''' Defaults to True. SetSpaceValue can lower it for a single assignment so that the change
    ''' handler leaves the finder's selection alone.
    ''' </summary>
    Private mblnReloadSpaceFinder As Boolean = True

    Public Property IsDataLoaded As Boolean
    Private mblnIsLoaded As Boolean
    Public ReadOnly Property IsLoaded As Boolean
        Get
            Return mblnIsLoaded
        End Get
    End Property

    ''' <summary>
    ''' Runs the load synchronously on the caller's thread; no thread is started here.
    ''' </summary>
    Public Sub StartSpacesThread(aobjInspectorWrapper As InspectorWrapper)
        LoadSpacesComboBox(aobjInspectorWrapper)
    End Sub

    ''' <summary>
    ''' Without booking access this returns Nothing, which converts to False. Otherwise it returns
    ''' False unless the item is a meeting or has an event, and then follows the user setting.
    ''' </summary>
    Public Function IsVisible(ByVal aobjWrappedMeeting As InspectorWrapper) As Boolean
        If USIOutlook.HasAccessToBookings Then
            With aobjWrappedMeeting.Meeting
                If Not (.IsMeeting OrElse .HasBratelinEvent) Then Return False

                Return USIOutlook.Settings.ShowBratelinProperties
            End With
        End If

        Return Nothing
    End Function

    Public Sub SetSpaceValue(ByVal astrSpaceCode As String,
                             ByVal ablnSettingInitialValue As Boolean,
                             ByVal ablnReloadSpaceFinder As Boolean)
        ' The flags are set before the assignment because SelectedValueChanged fires synchronously
        ' during it. They are restored afterwards; assigning Nothing to a Boolean gives False.
        mblnReloadSpaceFinder = ablnReloadSpaceFinder
        mblnSettingInitialValue = ablnSettingInitialValue
        SpacesComboBox.SelectedValue = astrSpaceCode
        mblnReloadSpaceFinder = True
        mblnSettingInitialValue = Nothing
    End Sub

    Public Sub CancelSpacesThread()
        mblnInvokeCancelled = True
    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no application, active inspector or current item, or when the
    ''' item is not an appointment.
    ''' </summary>
    Private Function GetAppointmentItem() As Outlook.AppointmentItem
        Dim lobjSelectedAppointment As Outlook.AppointmentItem =
            Nothing
        If Globals.ThisAddIn.Application IsNot Nothing _
        AndAlso Globals.ThisAddIn.Application.ActiveInspector IsNot Nothing _
        AndAlso Globals.ThisAddIn.Application.ActiveInspector.CurrentItem IsNot Nothing Then
            lobjSelectedAppointment =
                TryCast(Globals.ThisAddIn.Application.ActiveInspector.CurrentItem, Outlook.AppointmentItem)
        End If
        Return lobjSelectedAppointment
    End Function

    Private Sub LoadSpacesComboBox(aobjInspectorWrapper As InspectorWrapper)

        Dim lstrSpaceCodes As IList(Of String) = USIOutlook.Settings.SpaceCodes

        ' Fetches only the rows whose space code appears in the configured SpaceCodes list.
        Dim lobjSpaceData As DataTable = USIOutlook.ServiceProxy.GetTableDatamap(
        AddIns.Constants.TableDatamaps.APP_STACK_RES_SPACE,
        USIOutlook.Settings.OrgCode,
        AddIns.Extensions.CreateInListFilter(lstrSpaceCodes,
        "EV800_SPACE_CODE"))

        ' The value and display members are set before DataSource so the binding picks up these
        ' columns.
        SpacesComboBox.ValueMember = "EV800_SPACE_CODE"
        SpacesComboBox.DisplayMember = "EV800_ABBR_SPC_DESC"
        SpacesComboBox.DataSource = lobjSpaceData
        ' This is raised only after binding. Events raised while DataSource is assigned therefore
        ' do not overwrite Meeting.Space with the first row.
        _IsDataLoaded = True

        ' Passes reload False, so the handler skips the finder's reload branch. The initial-value
        ' flag still sends the stored space to the finder if the meeting has an event and a space.
        SetSpaceValue(aobjInspectorWrapper.Meeting.Space, True, False)
    End Sub

    Private Sub SpacesComboBox_SelectedValueChanged(sender As Object, e As EventArgs) _
        Handles SpacesComboBox.SelectedValueChanged

        Dim lobjAppointmentItem As Outlook.AppointmentItem =
            GetAppointmentItem()

        ' The wrapper is found through the currently active inspector, not through the wrapper
        ' that loaded this control.
        If lobjAppointmentItem IsNot Nothing AndAlso Globals.ThisAddIn.InspectorWrappers.ContainsKey(lobjAppointmentItem.GetInspector) Then
            Dim lobjinspectorWrapper As InspectorWrapper = Globals.ThisAddIn.InspectorWrappers(
                lobjAppointmentItem.GetInspector)

            If mblnSettingInitialValue AndAlso lobjinspectorWrapper.Meeting.HasBratelinEvent AndAlso _
            lobjinspectorWrapper.Meeting.HasSpace Then lobjinspectorWrapper.FinderControl.SetSpaceSelection(lobjinspectorWrapper.Meeting.Space)

            If _IsDataLoaded Then
                lobjinspectorWrapper.Meeting.OrgCode = USIOutlook.Settings.OrgCode

                If SpacesComboBox.SelectedItem IsNot Nothing Then _
                lobjinspectorWrapper.Meeting.Space = CType(CType(SpacesComboBox.SelectedItem, DataRowView)("EV800_SPACE_CODE"), String)

                If mblnReloadSpaceFinder Then

                    If lobjinspectorWrapper.FinderControl.SpaceFinderLoaded Then
                        ' ChangeSpaceComboSelection stays False only for the duration of the
                        ' SetSpaceSelection call.
                        lobjinspectorWrapper.FinderControl.ChangeSpaceComboSelection = False
                        lobjinspectorWrapper.FinderControl.SetSpaceSelection(
                            DirectCast(sender,
                                       Windows.Forms.ComboBox).SelectedValue.ToString)
                        lobjinspectorWrapper.FinderControl.ChangeSpaceComboSelection = True
                    End If
                Else
                    ' This clears a one-time suppression so that later user selections update the
                    ' finder again.
                    mblnReloadSpaceFinder = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Load event sets the value that IsLoaded reports.
    ''' </summary>
    Private Sub SpaceControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        mblnIsLoaded = True
    End Sub

End Class
