''' <summary>
''' A mail selected in the explorer goes, with its attachment, to the record picked in
''' each target's search window.
''' </summary>
<Collection("Outlook")>
Public Class SendToRecordTests
    Private ReadOnly Host As OutlookHost

    Public Sub New(aobjHost As OutlookHost)
        Host = aobjHost
    End Sub

    ''' <summary>
    ''' Each row gives the action, the org to work in, the text box to fill, the value typed, and
    ''' the record the server names when filing. An empty field means nothing is typed and the first
    ''' row the window loads is taken.
    ''' </summary>
    <Theory>
    <InlineData("Accounts", "01", "txtCompanyName", "Contoso", "ACD A000100")>
    <InlineData("Opportunity", "01", "txtAccount", "Contoso", "ACD 2")>
    <InlineData("Projects", "01", "txtProjectDesc", "Hall", "CAM PRJ-01")>
    <InlineData("Meetings", "01", "", "", "ACD 802")>
    <InlineData("Events", "01", "", "", "EVD 1002")>
    <InlineData("Jobs", "01", "", "", "EVD 2001")>
    <InlineData("Orders", "01", "txtOrder", "EXPO", "ORD 30001")>
    <InlineData("Contract", "01", "txtAccountName", "Contoso", "CND 6001")>
    <InlineData("Quote", "01", "txtAccountName", "Northwind", "QT 4002")>
    <InlineData("Exhibitor", "01", "txtExhibitor", "Northwind", "EXH 501")>
    <InlineData("Requisition", "01", "txtSearch", "LINENS", "REQ 9501")>
    <InlineData("PurchaseOrder", "01", "txtSearch", "FABRIKAM", "PUR 9001")>
    <InlineData("Voucher", "01", "", "", "APV 11002")>
    <InlineData("Invoice", "01", "", "", "INV 21002")>
    <InlineData("EventSuite", "02", "txbxSuiteDesc", "Suite", "ESD 1")>
    Public Sub TheMailGoesToThePickedRecord(astrAction As String, astrOrg As String, astrField As String, astrValue As String, astrRecord As String)
        ' Enum.Parse needs the action text to match an OutlookFunctions.Action member name
        ' exactly, or it throws ArgumentException.
        Dim enumAction As OutlookFunctions.Action = [Enum].Parse(GetType(OutlookFunctions.Action), astrAction)
        Dim objMail As Outlook.MailItem = SelectNewMail("Mail for " & astrAction, astrOrg)
        Dim strPicked As String = Nothing
        Dim objError As Exception = Nothing

        ' The suggestion window (no account has this address) leads to the account search.
        Dim Pick As Action(Of BaseSelectionWindow) =
            Sub(w)
                Try
                    If TypeOf w Is SuggestAccountsWindow Then
                        ' The handler for the next dialog is registered before the click that
                        ' opens it, because the click shows that dialog modally and returns only
                        ' after it closes. Pick then runs a second time, on the search window.
                        OutlookHost.OnDialog(Of SearchAccountsWindow)(Pick)
                        CType(w.Controls.Find("buttonSearch", True)(0), Button).PerformClick()
                        Return
                    End If
                    If astrField <> "" Then
                        w.Controls.Find(astrField, True)(0).Text = astrValue
                        ' EventSuite's window names its buttons btnRefresh and btnOK; every other
                        ' window uses buttonRefresh and buttonOK.
                        CType(w.Controls.Find(If(enumAction = OutlookFunctions.Action.EventSuite, "btnRefresh", "buttonRefresh"), True)(0), Button).PerformClick()
                    End If
                    Dim grdRecords As DataGridView = FindGrid(w)
                    ' Only that some text was read is checked here; which record was filed is
                    ' checked through the server's output below.
                    strPicked = grdRecords.Rows(0).Cells(0).FormattedValue.ToString()
                    grdRecords.Rows(0).Selected = True
                    CType(w.Controls.Find(If(enumAction = OutlookFunctions.Action.EventSuite, "btnOK", "buttonOK"), True)(0), Button).PerformClick()
                Catch ex As Exception
                    ' An exception would otherwise escape into the Idle event. It is kept for the
                    ' assert below, and the window is closed so Open can return.
                    objError = ex
                    w.Close()
                End Try
            End Sub
        OutlookHost.OnDialog(Of BaseSelectionWindow)(Pick)
        Call New OutlookFunctions(Host.App).Open(enumAction, OutlookFunctions.Source.ContextMenu)

        Assert.Null(objError)
        Assert.NotNull(strPicked)
        ' Waits up to 5 seconds for a log line such as "Filed e-mail 'Mail for Accounts' under ACD
        ' A000100 ... with 1 attachment(s)". On failure the whole log becomes the assert message.
        Assert.True(Threading.SpinWait.SpinUntil(Function() Host.Server.Output.Any(Function(l) l.StartsWith($"Filed e-mail '{objMail.Subject}' under {astrRecord} ") AndAlso l.EndsWith("with 1 attachment(s)")), 5000),
                    String.Join(vbLf, Host.Server.Output))
        ' The stored attachment must decode to the text SelectNewMail wrote into agenda.txt.
        Assert.Equal("agenda", Text.Encoding.UTF8.GetString(Convert.FromBase64String(Host.LastFiled()("MM431_DATA"))))
    End Sub

    <Fact>
    Public Sub TheOrganizePromptsChoicesReachTheDocument()
        Dim objMail As Outlook.MailItem = SelectNewMail("Mail to organize", "01")
        Dim objHeading, objSensitivity As Object

        ' With OrganizePrompt on, picking the job opens the organize window next, so both handlers
        ' are armed before Open. SelectNewMail turns the prompt off again, so a failed run does
        ' not leave it on.
        USIOutlook.Settings.OrganizePrompt = True
        OutlookHost.OnDialog(Of SearchJobsWindow)(Sub(w)
                                                       w.grdJobs.Rows(0).Selected = True
                                                       w.buttonOK.PerformClick()
                                                   End Sub)
        OutlookHost.OnDialog(Of OrganizeDocumentsWindow)(Sub(w)
                                                              ' Chooses the last heading and the last sensitivity
                                                              ' and keeps their values, then compares them with
                                                              ' the filed row: heading as a number, sensitivity as
                                                              ' text.
                                                              w.cboHeading.SelectedIndex = w.cboHeading.Items.Count - 1
                                                              w.cboSensitivity.SelectedIndex = w.cboSensitivity.Items.Count - 1
                                                              objHeading = w.cboHeading.SelectedValue
                                                              objSensitivity = w.cboSensitivity.SelectedValue
                                                              w.buttonOK.PerformClick()
                                                          End Sub)
        Call New OutlookFunctions(Host.App).Open(OutlookFunctions.Action.Jobs, OutlookFunctions.Source.ContextMenu)
        USIOutlook.Settings.OrganizePrompt = False

        Dim objFiled As DataRow = Host.LastFiled()
        Assert.Equal(objMail.Subject, objFiled("MM430_EMAIL_SUBJECT"))
        Assert.Equal(CInt(objHeading), CInt(objFiled("MM430_HEADING")))
        Assert.Equal(CStr(objSensitivity), CStr(objFiled("MM430_SENSITIVITY")))
    End Sub

    <Fact>
    Public Sub AnUnexpectedErrorOpensAMailWithTheErrorText()
        ' A calendar item among the selected items has none of a mail's parts to read.
        SelectNewMail("Mail with a meeting", "01")
        ' The appointment joins the mail in the selection. The error is then reported as a new
        ' mail in the active inspector, with the error phrase as its subject, the exception's type
        ' name in its body and as many attachments as there are screens.
        Host.App.ActiveExplorer().Selection.Items.Add(Host.App.CreateItem(Outlook.OlItemType.olAppointmentItem))
        OutlookHost.OnDialog(Of SearchJobsWindow)(Sub(w)
                                                       w.grdJobs.Rows(0).Selected = True
                                                       w.buttonOK.PerformClick()
                                                   End Sub)
        Call New OutlookFunctions(Host.App).Open(OutlookFunctions.Action.Jobs, OutlookFunctions.Source.ContextMenu)

        Dim objReport As Outlook.MailItem = Host.App.ActiveInspector().CurrentItem
        Assert.Equal(USIOutlook.Phrases.LookUp(Phrase.BratelinOfficeAddinError), objReport.Subject)
        Assert.Contains(GetType(NullReferenceException).FullName, objReport.Body)
        Assert.Equal(Screen.AllScreens.Length, objReport.Attachments.Count)
    End Sub

    <Fact>
    Public Sub TheEventSuiteSearchTakesTheFunctionsOfTheEventSearched()
        ' A suite of event 1102, an event with no functions.
        USIOutlook.ServiceProxy.RetrieveTable("INSERT INTO EV_SUITES VALUES ('02',3,'S201','Suite 201',1102,NULL,'ICE','Ice Rink')")
        SelectNewMail("Mail for a suite", "02")
        Dim intRows As Integer = -1
        OutlookHost.OnDialog(Of SearchEventSuitesWindow)(Sub(w)
                                                              ' Only the row count after the second search, for
                                                              ' 1102, is kept, and it must be 1. The count stays
                                                              ' -1 if the handler never ran.
                                                              w.txbxEventID.Text = "1101"
                                                              w.btnRefresh.PerformClick()
                                                              w.txbxEventID.Text = "1102"
                                                              w.btnRefresh.PerformClick()
                                                              intRows = w.grdEventSuites.Rows.Count
                                                              w.btnCancel.PerformClick()
                                                          End Sub)
        Call New OutlookFunctions(Host.App).Open(OutlookFunctions.Action.EventSuite, OutlookFunctions.Source.ContextMenu)
        Assert.Equal(1, intRows)
    End Sub

    ''' <summary>
    ''' A received mail with an attachment, the only one selected in the Inbox; the organisation set.
    ''' </summary>
    Private Function SelectNewMail(astrSubject As String, astrOrg As String) As Outlook.MailItem
        ' The attachment file in the temp folder is rewritten on each call, so every test files
        ' the same text.
        Dim strAttachment As String = IO.Path.Combine(IO.Path.GetTempPath(), "agenda.txt")
        Dim objInbox As Outlook.MAPIFolder = Host.App.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        Dim objMail As Outlook.MailItem = objInbox.Items.Add(Outlook.OlItemType.olMailItem)

        ' The org is changed both in the settings and in the add-in manager before the mail is
        ' built.
        USIOutlook.Settings.ChangOrgCode(astrOrg)
        AddIns.AddInManager.ResetOrg(astrOrg)
        USIOutlook.Settings.IncludeAttachments = True
        USIOutlook.Settings.OrganizePrompt = False
        IO.File.WriteAllText(strAttachment, "agenda")
        objMail.Subject = astrSubject
        objMail.SenderEmailAddress = "info@contoso.example"
        objMail.Attachments.Add(strAttachment)
        Host.App.ActiveExplorer().CurrentFolder = objInbox
        ' The selection is replaced by a list holding only this mail, so Open acts on it alone.
        Host.App.ActiveExplorer().Selection = New Outlook.Selection With {.Items = New List(Of Object) From {objMail}}
        Return objMail
    End Function

    ''' <summary>
    ''' Searches depth first in control order: a control that is not a grid is searched inside
    ''' before its next sibling. Returns Nothing when there is no grid, which makes the row read in
    ''' Pick fail and the error be caught there.
    ''' </summary>
    Private Shared Function FindGrid(aobjParent As Control) As DataGridView
        For Each objControl As Control In aobjParent.Controls
            Dim grdFound As DataGridView = If(TryCast(objControl, DataGridView), FindGrid(objControl))
            If grdFound IsNot Nothing Then Return grdFound
        Next
        Return Nothing
    End Function
End Class
