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

        Text = USIOutlook.Phrases.LookUp(Phrase.PostToBratelin)
        lblAccounts.Text = USIOutlook.Phrases.LookUp(Phrase.SelectAccountToPost)
        lblDescription.Text = USIOutlook.Phrases.LookUp(Phrase.Description)
        lblAppointmentType.Text = USIOutlook.Phrases.LookUp(Phrase.AppointmentType)
        lblNote.Text = USIOutlook.Phrases.LookUp(Phrase.Note)
        buttonOK.Text = USIOutlook.Phrases.LookUp(Phrase.OK)
        buttonCancel.Text = USIOutlook.Phrases.LookUp(Phrase.Cancel)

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
            intMessage = Phrase.SelectAccount
        ElseIf txtDescription.Text.Trim = String.Empty Then
            intMessage = Phrase.FillDescription
        ElseIf cboAppointmentType.SelectedValue Is Nothing Then
            intMessage = Phrase.SelectApptType
        End If
        If intMessage <> 0 Then
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(intMessage), USIOutlook.Phrases.LookUp(Phrase.BratelinOutlookAddin), MessageBoxIcon.Information)
            Return
        End If

        Dim objAccount As DataRow = CType(grdAccounts.SelectedRows(0).DataBoundItem, DataRowView).Row
        ' A blank reply means the appointment was saved; anything else is the server's message.
        strResult = USIOutlook.ServiceProxy.SaveAppointmentRequest(mstrGlobalAppointmentID, USIOutlook.Settings.OrgCode,
            StdFuncs.DenullString(objAccount("cACCOUNT_CODE")), StdFuncs.DenullString(objAccount("cCONTACT_CODE")), txtDescription.Text,
            CInt(cboAppointmentType.SelectedValue), mintBusyStatus, mdatStartUTC.ToServerDateTime(TimeZoneInfo.Utc),
            mdatEndUTC.ToServerDateTime(TimeZoneInfo.Utc), txtNote.Text, mblnAllDayEvent, mstrAttendees)
        If strResult.IsNotNullOrWhitespace Then
            USIOutlook.ShowMessage(strResult, USIOutlook.Phrases.LookUp(Phrase.BratelinOutlookAddin), MessageBoxIcon.Information)
        Else
            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(Phrase.PostedToBratelin), USIOutlook.Phrases.LookUp(Phrase.BratelinOutlookAddin), MessageBoxIcon.Information)
            OnOkClose()
        End If
    End Sub

    Private Sub buttonCancel_Click(sender As Object, e As EventArgs) Handles buttonCancel.Click
        OnCancel()
    End Sub
End Class
