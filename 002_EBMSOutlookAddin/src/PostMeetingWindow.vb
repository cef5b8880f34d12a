''' <summary>
''' Posts an Outlook meeting to Bratelin as an appointment: one of the accounts or contacts the server
''' suggests for the recipients' addresses, the appointment type (the table GetPostToMeetingsInfo
''' returns: code, description), the description and a note go to SaveAppointmentRequest with the
''' meeting's times, busy status, all-day flag and attendees.
''' </summary>
<CLSCompliant(False)>
Public Class PostMeetingWindow
    Inherits BaseSelectionWindow

    Private ReadOnly mstrGlobalAppointmentID As String
    Private ReadOnly mdatStartUTC As Date
    Private ReadOnly mdatEndUTC As Date
    Private ReadOnly mintBusyStatus As Integer
    Private ReadOnly mblnAllDayEvent As Boolean
    Private ReadOnly mstrAttendees As String

    Public Sub New(astrEmails As String, astrSubject As String, astrGlobalAppointmentID As String, adatStartUTC As Date, adatEndUTC As Date,
                   aenumBusyStatus As Microsoft.Office.Interop.Outlook.OlBusyStatus, ablnAllDayEvent As Boolean, astrAttendees As String)
        InitializeComponent()
        Dim objAccounts As DataTable = Nothing
        Dim objTypes As DataTable = USIOutlook.ServiceProxy.GetPostToMeetingsInfo(astrGlobalAppointmentID, USIOutlook.Settings.OrgCode, astrEmails, objAccounts)

        mstrGlobalAppointmentID = astrGlobalAppointmentID
        mdatStartUTC = adatStartUTC
        mdatEndUTC = adatEndUTC
        mintBusyStatus = aenumBusyStatus
        mblnAllDayEvent = ablnAllDayEvent
        mstrAttendees = astrAttendees

        Text = USIOutlook.Phrases.LookUp(438)
        lblAccounts.Text = USIOutlook.Phrases.LookUp(441)
        lblDescription.Text = USIOutlook.Phrases.LookUp(302)
        lblAppointmentType.Text = USIOutlook.Phrases.LookUp(442)
        lblNote.Text = USIOutlook.Phrases.LookUp(443)
        buttonOK.Text = USIOutlook.Phrases.LookUp(182)
        buttonCancel.Text = USIOutlook.Phrases.LookUp(183)

        txtDescription.Text = astrSubject
        grdAccounts.DataSource = objAccounts
        If objTypes IsNot Nothing AndAlso objTypes.Columns.Count > 1 Then
            cboAppointmentType.ValueMember = objTypes.Columns(0).ColumnName
            cboAppointmentType.DisplayMember = objTypes.Columns(1).ColumnName
            cboAppointmentType.DataSource = objTypes
            cboAppointmentType.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' The grid makes its columns once it shows: only the account and contact names are shown.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        For Each objColumn As DataGridViewColumn In grdAccounts.Columns
            objColumn.Visible = objColumn.Name = "cACCOUNT_NAME" OrElse objColumn.Name = "cCONTACT_NAME"
        Next
    End Sub

    Private Sub buttonOK_Click(sender As Object, e As EventArgs) Handles buttonOK.Click
        Dim intMessage As Integer
        Dim strResult As String

        ' Account, description and type are required, in that order.
        If grdAccounts.SelectedRows.Count = 0 Then
            intMessage = 444
        ElseIf txtDescription.Text.Trim = String.Empty Then
            intMessage = 445
        ElseIf cboAppointmentType.SelectedValue Is Nothing Then
            intMessage = 446
        End If
        If intMessage <> 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(intMessage), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
            Return
        End If

        Dim objAccount As DataRow = CType(grdAccounts.SelectedRows(0).DataBoundItem, DataRowView).Row
        ' A blank reply means the appointment was saved; anything else is the server's message.
        strResult = USIOutlook.ServiceProxy.SaveAppointmentRequest(mstrGlobalAppointmentID, USIOutlook.Settings.OrgCode,
            StdFuncs.DenullString(objAccount("cACCOUNT_CODE")), StdFuncs.DenullString(objAccount("cCONTACT_CODE")), txtDescription.Text,
            CInt(cboAppointmentType.SelectedValue), mintBusyStatus, mdatStartUTC.ToServerDateTime(TimeZoneInfo.Utc),
            mdatEndUTC.ToServerDateTime(TimeZoneInfo.Utc), txtNote.Text, mblnAllDayEvent, mstrAttendees)
        If strResult.IsNotNullOrWhitespace Then
            USIOutlook.ShowMessage(strResult, USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
        Else
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(447), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
            OnOkClose()
        End If
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub
End Class
