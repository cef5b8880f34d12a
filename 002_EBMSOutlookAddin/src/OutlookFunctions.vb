' Files Outlook emails and meetings into the back-office system. Open shows a search or suggest
' window for the chosen record type. GetUSIEmailDocuments then builds documents from the explorer
' selection or the open inspector item, using EmailItem and CreateUSIEmailDocument. The documents
' are stamped with the chosen ids and sent through USIOutlook.ServiceProxy. Appointment handlers
' save, cancel or post meetings through the same proxy and refuse an action through a ByRef cancel
' flag. Each entry point first checks USIOutlook.IsConnectionValidated, and every selection,
' inspector, folder and namespace lookup goes through the Application held from the constructor.
Imports AddIns
Imports AddIns.Util
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports System.Globalization
Imports Microsoft.Office.Core
Imports Bratelin.Office
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations

<System.CLSCompliant(False)> Public Class OutlookFunctions

#Region "EnumStructure"

    ''' <summary>
    ''' Decides where the emails come from. ContextMenu uses every item selected in the active
    ''' explorer, Ribbon uses the item in the active inspector, and Unknown produces only a warning
    ''' and no documents.
    ''' </summary>
    Friend Enum Source
        Unknown = 0
        ContextMenu = 1
        Ribbon = 2
    End Enum

    ''' <summary>
    ''' Each value picks one OpenSelect function in Open's Select Case, so a new value needs a
    ''' matching case there.
    ''' </summary>
    Friend Enum Action
        Events = 1
        Jobs = 2
        Accounts = 3
        Orders = 4
        Meetings = 5
        Projects = 6
        Opportunity = 7
        PurchaseOrder = 8
        Requisition = 9
        Quote = 10
        Contract = 11
        Exhibitor = 12
        Voucher = 13
        Invoice = 14
        EventSuite = 15
    End Enum

    ''' <summary>
    ''' Result of GetCurrentFolderType. It sets whether an email counts as incoming or outgoing, and
    ''' whose addresses feed the account suggestion.
    ''' </summary>
    Private Enum FolderType
        Inbox = 0
        Sent = 1
    End Enum

#End Region


    ''' <summary>
    ''' The Outlook instance passed to the constructor. Every explorer, inspector, folder and MAPI
    ''' namespace lookup in this class goes through it.
    ''' </summary>
    Private Application As Outlook.Application
    Private mobjOrganizeInfoByEmailList As Hashtable

#Region "Class Functionality"

    Public Sub New(ByVal outlookApplication As Outlook.Application)
        Application = outlookApplication
    End Sub

#End Region

    ''' <summary>
    ''' InvalidateControl makes Office call the ribbon callbacks of each named control again, so
    ''' their state is refreshed for the current item. The message class must equal "IPM.Note"
    ''' exactly, so a longer class such as "IPM.Note.SMIME" is left alone.
    ''' </summary>
    Friend Sub CustomizeRibbon(Inspector As Outlook.Inspector, aobjRibbon As Microsoft.Office.Core.IRibbonUI)
        Dim objOutlookItem As OutlookItem
        Dim strClass As String

        If aobjRibbon IsNot Nothing Then
            objOutlookItem = New OutlookItem(Inspector.CurrentItem)
            strClass = objOutlookItem.MessageClass
            If strClass = "IPM.Note" Then
                aobjRibbon.InvalidateControl("WithAttachments")
                aobjRibbon.InvalidateControl("Send")
                aobjRibbon.InvalidateControl("Appointment")
                aobjRibbon.InvalidateControl("SendToAccount")
                aobjRibbon.InvalidateControl("SendToMeeting")
                aobjRibbon.InvalidateControl("SendToOpportunity")
                aobjRibbon.InvalidateControl("SendToProject")
                aobjRibbon.InvalidateControl("SendToEvent")
                aobjRibbon.InvalidateControl("SendToPurchaseOrder")
                aobjRibbon.InvalidateControl("SendToRequisition")
                aobjRibbon.InvalidateControl("SendToOrder")
                aobjRibbon.InvalidateControl("SendToJob")
                aobjRibbon.InvalidateControl("SendToQuote")
                aobjRibbon.InvalidateControl("SendToContract")
                aobjRibbon.InvalidateControl("SendToVoucher")
                aobjRibbon.InvalidateControl("SendToInvoice")
                aobjRibbon.InvalidateControl("SendToEventSuite")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The chosen OpenSelect function returns an empty list when the user picks nothing, and then
    ''' nothing is sent. Any exception is passed to OutlookErrorHandler rather than raised to
    ''' Outlook, and the Finally block restores the cursor either way.
    ''' </summary>
    Friend Sub Open(aenumAction As Action, aenumSource As Source)

        If USIOutlook.IsConnectionValidated Then
            Try
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Dim lstEmailDocuments As List(Of USIEmailDocument) = New List(Of USIEmailDocument)()

                Select Case aenumAction
                    Case Action.Events : lstEmailDocuments = OpenSelectEventWindow(aenumSource)
                    Case Action.Jobs : lstEmailDocuments = OpenSelectJobWindow(aenumSource)
                    Case Action.Accounts : lstEmailDocuments = OpenSelectAccountWindow(aenumSource)
                    Case Action.Orders : lstEmailDocuments = OpenSelectOrderWindow(aenumSource)
                    Case Action.Meetings : lstEmailDocuments = OpenSelectMeetingsWindow(aenumSource)
                    Case Action.Projects : lstEmailDocuments = OpenSelectProjectWindow(aenumSource)
                    Case Action.Opportunity : lstEmailDocuments = OpenSelectOpportunityWindow(aenumSource)
                    Case Action.PurchaseOrder : lstEmailDocuments = OpenSelectPurchaseOrderWindow(aenumSource)
                    Case Action.Requisition : lstEmailDocuments = OpenSelectRequisitionWindow(aenumSource)
                    Case Action.Quote : lstEmailDocuments = OpenSelectQuoteWindow(aenumSource)
                    Case Action.Contract : lstEmailDocuments = OpenSelectContractWindow(aenumSource)
                    Case Action.Exhibitor : lstEmailDocuments = OpenSelectExhibitorWindow(aenumSource)
                    Case Action.Voucher : lstEmailDocuments = OpenSelectVoucherWindow(aenumSource)
                    Case Action.Invoice : lstEmailDocuments = OpenSelectInvoiceWindow(aenumSource)
                    Case Action.EventSuite : lstEmailDocuments = OpenSelectEventSuiteWindow(aenumSource)
                End Select

                If lstEmailDocuments.HasItems Then
                    USIOutlook.ServiceProxy.AddEmailsToFolder(lstEmailDocuments)
                End If
            Catch ex As Exception
                OutlookErrorHandler.HandleException(ex)
            Finally
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Pattern shared by the OpenSelect functions: show a modal search window, treat a zero id as
    ''' "nothing chosen", otherwise build documents under a subject code and copy the chosen ids
    ''' onto each of them.
    ''' </summary>
    Private Function OpenSelectEventWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectEventWindow As New SearchEventsWindow
        selectEventWindow.ShowDialog()
        If selectEventWindow.EventId <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "EVD")
            For Each doc In documents
                doc.Event = selectEventWindow.EventId
            Next
        End If
        Return documents
    End Function

    ''' <summary>
    ''' An order is identified by event, number, type and account together, so all four are copied
    ''' onto every document.
    ''' </summary>
    Private Function OpenSelectOrderWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectOrderWindow As New SearchOrdersWindow
        selectOrderWindow.ShowDialog()
        If selectOrderWindow.OrderNumber <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "ORD")
            For Each doc In documents
                doc.Event = selectOrderWindow.EventID
                doc.Order = selectOrderWindow.OrderNumber
                doc.OrderType = selectOrderWindow.OrderType
                doc.Account = selectOrderWindow.AcctCode
            Next
        End If
        Return documents
    End Function

    ''' <summary>
    ''' A blank sender type falls back to the sending account's type. A type of "EX" in any letter
    ''' case counts as Exchange. Any other path reaches End Function and returns False, the Boolean
    ''' default.
    ''' </summary>
    Private Function IsSenderInExchange(aobjEmailItem As EmailItem) As Boolean
        Dim strSenderEmailType As String = aobjEmailItem.SenderEmailType

        If strSenderEmailType.IsNullOrWhiteSpace Then
            If aobjEmailItem.SendUsingAccount IsNot Nothing AndAlso
               aobjEmailItem.SendUsingAccount.AccountType = Outlook.OlAccountType.olExchange Then _
               Return True
        ElseIf String.Equals(strSenderEmailType, "EX", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Exchange senders carry an internal address rather than SMTP, so the sender is resolved
    ''' through the MAPI namespace. Distribution lists and users each give a primary SMTP address,
    ''' and every failed step falls back to the display name. Non-Exchange senders return
    ''' SenderEmailAddress as it is. If the namespace cannot be obtained, the result stays empty.
    ''' </summary>
    Private Function GetSenderSMTPAddress(aobjEmailItem As EmailItem) As String
        Dim strSMTPAddress As String = String.Empty
        Dim objRecipient As Outlook.Recipient
        Dim objNamespace As Outlook.NameSpace
        Dim objDistributionList As Outlook.ExchangeDistributionList
        Dim objExchangeUser As Outlook.ExchangeUser

        If IsSenderInExchange(aobjEmailItem) AndAlso ClassModule.IsConstructed(Application) Then
            'Sender is in exchange.
            objNamespace = Application.GetNamespace("MAPI")
            If ClassModule.IsConstructed(objNamespace) Then
                objRecipient = objNamespace.CreateRecipient(aobjEmailItem.SenderEmailAddress)
                ' The display name is tried only when no recipient object came back for the
                ' address.
                If objRecipient Is Nothing Then objRecipient = objNamespace.CreateRecipient(aobjEmailItem.SenderName)
                If ClassModule.IsConstructed(objRecipient) AndAlso objRecipient.Resolve() AndAlso ClassModule.IsConstructed(objRecipient.AddressEntry) Then
                    Select Case objRecipient.AddressEntry.DisplayType
                        Case Outlook.OlDisplayType.olDistList, Outlook.OlDisplayType.olPrivateDistList
                            objDistributionList = objRecipient.AddressEntry.GetExchangeDistributionList()
                            If ClassModule.IsConstructed(objDistributionList) Then
                                strSMTPAddress = objDistributionList.PrimarySmtpAddress
                            Else
                                strSMTPAddress = aobjEmailItem.SenderName
                            End If

                        Case Outlook.OlDisplayType.olUser, Outlook.OlDisplayType.olRemoteUser
                            objExchangeUser = objRecipient.AddressEntry.GetExchangeUser()
                            If ClassModule.IsConstructed(objExchangeUser) Then
                                strSMTPAddress = objExchangeUser.PrimarySmtpAddress
                            Else
                                strSMTPAddress = aobjEmailItem.SenderName
                            End If

                        Case Else
                            strSMTPAddress = aobjEmailItem.SenderName
                    End Select
                Else
                    strSMTPAddress = aobjEmailItem.SenderName
                End If
            End If

        Else
            strSMTPAddress = aobjEmailItem.SenderEmailAddress
        End If

        Return strSMTPAddress
    End Function

    Private Function GetSMTPAddress(aobjRecipient As Outlook.Recipient) As String
        Dim strSMTP As String = String.Empty
        Dim objDistributionList As Outlook.ExchangeDistributionList
        Dim objExchangeUser As Outlook.ExchangeUser

        If aobjRecipient Is Nothing Then
            Return String.Empty
        Else
            If Not aobjRecipient.Address.Contains("@") AndAlso Not aobjRecipient.Address.Contains(".com") Then
                If aobjRecipient.AddressEntry.DisplayType = Outlook.OlDisplayType.olDistList Then
                    objDistributionList = aobjRecipient.AddressEntry.GetExchangeDistributionList()

                    If ClassModule.IsConstructed(objDistributionList) Then _
                       strSMTP = objDistributionList.PrimarySmtpAddress
                Else
                    objExchangeUser = aobjRecipient.AddressEntry.GetExchangeUser()
                    If ClassModule.IsConstructed(objExchangeUser) Then _
                       strSMTP = objExchangeUser.PrimarySmtpAddress
                End If
            End If

            If strSMTP.IsNullOrWhiteSpace Then strSMTP = aobjRecipient.Address
            Return strSMTP
        End If
    End Function

    ''' <summary>
    ''' Keeps only recipients of the requested type (To, CC or BCC), in the order Outlook lists
    ''' them.
    ''' </summary>
    Private Function BuildAddressList(aobjEmailItem As EmailItem, aenumMailItemRecipientType As Outlook.OlMailRecipientType) As List(Of String)
        Dim lstAddress As New List(Of String)
        Dim objRecipient As Outlook.Recipient

        For Each objRecipient In aobjEmailItem.Recipients
            If objRecipient.Type = aenumMailItemRecipientType Then lstAddress.Add(GetSMTPAddress(objRecipient))
        Next

        Return lstAddress
    End Function

    ''' <summary>
    ''' Folders are compared by EntryID with the default Inbox and Sent Items. A function with no
    ''' matching branch returns the enum default, 0, so any other folder is reported as Inbox.
    ''' </summary>
    Private Function GetCurrentFolderType() As FolderType
        If Application.ActiveExplorer().CurrentFolder.EntryID = Application.ActiveExplorer.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).EntryID Then
            Return FolderType.Inbox
        ElseIf Application.ActiveExplorer().CurrentFolder.EntryID = Application.ActiveExplorer.Session.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail).EntryID Then
            Return FolderType.Sent
        End If
    End Function

    ''' <summary>
    ''' Inbox mail gives the sender's address, and Sent mail gives the To recipients sorted and
    ''' joined with commas. For example, To recipients "b@x" and "a@x" give "a@x,b@x". This string
    ''' is what SuggestAccountsWindow receives.
    ''' </summary>
    Private Function GetEmailList(aobjEmailItem As EmailItem) As String
        Dim lstAddress As New List(Of String)
        Dim strEmailList As String = String.Empty

        Dim eFolderType As FolderType = GetCurrentFolderType()

        Select Case eFolderType
            Case FolderType.Inbox
                lstAddress = New List(Of String)
                lstAddress.Add(GetSenderSMTPAddress(aobjEmailItem))

            Case FolderType.Sent
                lstAddress = BuildAddressList(aobjEmailItem, Outlook.OlMailRecipientType.olTo)
        End Select

        If lstAddress.HasItems Then
            If lstAddress.Count > 1 Then lstAddress.Sort()
            strEmailList = String.Join(",", lstAddress)
        End If

        Return strEmailList
    End Function

    ''' <summary>
    ''' From the context menu, more than one selected item opens the plain account search, while a
    ''' single item opens suggestions built from its addresses. With nothing selected, no window
    ''' opens and an empty list is returned. From the ribbon, suggestions come from the open
    ''' inspector item.
    ''' </summary>
    Private Function OpenSelectAccountWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim suggestAccountWindow As SuggestAccountsWindow = Nothing
        Dim searchWindow As SearchAccountsWindow = Nothing
        Dim accountCode As String = String.Empty
        Dim contactCode As String = String.Empty
        Select Case aenumSource
            Case Source.ContextMenu

                If Application.ActiveExplorer().Selection.Count > 1 Then
                    searchWindow = New SearchAccountsWindow
                    searchWindow.ShowDialog()
                    If searchWindow.DialogResult = System.Windows.Forms.DialogResult.OK AndAlso searchWindow.AccountCode.IsNotNullOrEmpty Then
                        accountCode = searchWindow.AccountCode
                        contactCode = searchWindow.ContactCode
                    End If
                Else
                    For Each selection In Application.ActiveExplorer().Selection
                        suggestAccountWindow = New SuggestAccountsWindow(GetEmailList(New EmailItem(selection)))
                        suggestAccountWindow.ShowDialog()
                        If suggestAccountWindow.DialogResult = System.Windows.Forms.DialogResult.OK Then
                            accountCode = suggestAccountWindow.AccountCode
                            contactCode = suggestAccountWindow.ContactCode
                        End If
                        ' Only the first selected item feeds the suggestion window. The loop is
                        ' just a way to read it from the Selection collection.
                        Exit For
                    Next
                End If

            Case Source.Ribbon
                suggestAccountWindow = New SuggestAccountsWindow(GetEmailList(New EmailItem(Application.ActiveInspector().CurrentItem)))
                suggestAccountWindow.ShowDialog()
                If suggestAccountWindow.DialogResult = System.Windows.Forms.DialogResult.OK Then
                    accountCode = suggestAccountWindow.AccountCode
                    contactCode = suggestAccountWindow.ContactCode
                End If
        End Select

        ' The contact code is copied as it came from the window, even when it is empty.
        If accountCode.IsNotNullOrEmpty Then
            documents = GetUSIEmailDocuments(aenumSource, "ACD")
            For Each doc In documents
                doc.Account = accountCode
                doc.Contact = contactCode
            Next
        End If

        Return documents
    End Function

    ''' <summary>
    ''' Only the Ribbon source does anything here. Recipients are joined with a trailing ";" after
    ''' each one, for example "a@x;b@x;". An Exchange user's primary SMTP address is used when one
    ''' exists, and otherwise the raw Address.
    ''' </summary>
    Friend Sub OpenPostMeetingWindow(aenumSource As Source)

        If USIOutlook.IsConnectionValidated Then
            Dim emailsList As String = String.Empty
            Dim objAppointment As Outlook.AppointmentItem
            Dim objExchangeUser As Outlook.ExchangeUser
            Dim objRecipient As Outlook.Recipient
            Try

                Select Case aenumSource
                    Case Source.Ribbon
                        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                        objAppointment = Application.ActiveInspector().CurrentItem
                        If objAppointment IsNot Nothing Then
                            If objAppointment.Recipients IsNot Nothing AndAlso objAppointment.Recipients.Count > 0 Then
                                For Each objRecipient In objAppointment.Recipients
                                    objExchangeUser = objRecipient.AddressEntry.GetExchangeUser()
                                    If objExchangeUser Is Nothing Then
                                        If objRecipient.Address IsNot Nothing Then _
                                            emailsList = emailsList + objRecipient.Address + ";"
                                    Else
                                        emailsList = emailsList + objExchangeUser.PrimarySmtpAddress + ";"
                                    End If
                                Next
                            End If
                            Dim meetingWindow As PostMeetingWindow = New PostMeetingWindow(emailsList, _
                                                    objAppointment.Subject, objAppointment.GlobalAppointmentID, objAppointment.StartUTC, _
                                                    objAppointment.EndUTC, objAppointment.BusyStatus, objAppointment.AllDayEvent, objAppointment.RequiredAttendees)
                            meetingWindow.ShowDialog()
                        End If
                End Select

            Catch ex As Exception
                OutlookErrorHandler.HandleException(ex)
            Finally
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' cancel is ByRef so the caller sees it. It is set to True only when the service call throws,
    ''' which refuses the Outlook action. A successful call leaves it unchanged.
    ''' </summary>
    Public Sub CancelMeetingInBratelin(ByRef cancel As Boolean, aobjAppointment As Outlook.AppointmentItem)

        If USIOutlook.IsConnectionValidated Then
            Dim strResults As String = String.Empty
            Try
                USIOutlook.ServiceProxy.CancelMeetingInBratelin(aobjAppointment.GlobalAppointmentID)
            Catch ex As Exception
                cancel = True
                OutlookErrorHandler.HandleException(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Meetings and opportunities use the same "ACD" subject code as accounts, and the meeting
    ''' sequence goes into its own field next to the account.
    ''' </summary>
    Private Function OpenSelectMeetingsWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectMeetingWindow As New SearchMeetingsWindow
        selectMeetingWindow.ShowDialog()
        If selectMeetingWindow.MeetingSequence <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "ACD")
            For Each doc In documents
                doc.Meeting = selectMeetingWindow.MeetingSequence
                doc.Account = selectMeetingWindow.AcctCode
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectOpportunityWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectOpportunityWindow As New SearchOpportunitiesWindow
        selectOpportunityWindow.ShowDialog()
        If selectOpportunityWindow.Opportunity <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "ACD")
            For Each doc In documents
                doc.Opportunity = selectOpportunityWindow.Opportunity
                doc.Account = selectOpportunityWindow.AcctCode
            Next
        End If
        Return documents
    End Function

    ''' <summary>
    ''' Purchase order and requisition numbers are both written to the Order field. Their subject
    ''' codes ("PUR", "REQ") are what tell them apart.
    ''' </summary>
    Private Function OpenSelectPurchaseOrderWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectPurchaseOrderWindow As New SearchPurchaseOrdersWindow
        selectPurchaseOrderWindow.ShowDialog()
        If selectPurchaseOrderWindow.PurchaseOrderNbr <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "PUR")
            For Each doc In documents
                doc.Order = selectPurchaseOrderWindow.PurchaseOrderNbr
            Next
        End If
        Return documents
    End Function

    ''' <summary>
    ''' Only a positive exhibitor id counts as chosen here. The other windows treat any nonzero id
    ''' as chosen.
    ''' </summary>
    Private Function OpenSelectExhibitorWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectExhibitorWindow As New SearchExhibitorWindow
        selectExhibitorWindow.ShowDialog()
        If selectExhibitorWindow.ExhibitorID > 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "EXH")
            For Each doc In documents
                doc.Exhibitor = selectExhibitorWindow.ExhibitorID
                doc.Account = selectExhibitorWindow.AcctCode
                doc.Event = selectExhibitorWindow.EventID
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectRequisitionWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectRequisitionWindow As New SearchRequisitionsWindow
        selectRequisitionWindow.ShowDialog()
        If selectRequisitionWindow.RequisitionNbr <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "REQ")
            For Each doc In documents
                doc.Order = selectRequisitionWindow.RequisitionNbr
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectJobWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectJobWindow As New SearchJobsWindow
        selectJobWindow.ShowDialog()
        If selectJobWindow.JobId <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "EVD")
            For Each doc In documents
                doc.Event = selectJobWindow.JobId
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectQuoteWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectQuoteWindow As New SearchQuotesWindow
        selectQuoteWindow.ShowDialog()
        If selectQuoteWindow.QuoteSeqNbr <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "QT")
            For Each doc In documents
                doc.Quote = selectQuoteWindow.QuoteSeqNbr
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectContractWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectContractWindow As New SearchContractsWindow
        selectContractWindow.ShowDialog()
        If selectContractWindow.ContractSeqNbr <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "CND")
            For Each doc In documents
                doc.Contract = selectContractWindow.ContractSeqNbr
                doc.Event = selectContractWindow.EventID
                doc.Account = selectContractWindow.AccountCode
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectProjectWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectProjectWindow As New SearchProjectsWindow
        selectProjectWindow.ShowDialog()
        ' In Visual Basic, comparing a string with String.Empty treats Nothing as empty, so a
        ' window that returns Nothing also counts as "nothing chosen".
        If selectProjectWindow.ProjectId <> String.Empty Then
            documents = GetUSIEmailDocuments(aenumSource, "CAM")
            For Each doc In documents
                doc.Project = selectProjectWindow.ProjectId
                doc.ProjectDesig = selectProjectWindow.AccountDesignation
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectVoucherWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectVoucherWindow As New SearchVouchersWindow
        selectVoucherWindow.ShowDialog()
        If selectVoucherWindow.Voucher <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "APV")
            For Each doc In documents
                doc.Voucher = selectVoucherWindow.Voucher
                doc.Account = selectVoucherWindow.SupplierAcctCode
            Next
        End If
        Return documents
    End Function

    Private Function OpenSelectInvoiceWindow(aenumSource As Source) As List(Of USIEmailDocument)
        Dim documents As New List(Of USIEmailDocument)
        Dim selectInvoiceWindow As New SearchInvoicesWindow
        selectInvoiceWindow.ShowDialog()
        If selectInvoiceWindow.Invoice <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "INV")
            For Each doc In documents
                doc.Invoice = selectInvoiceWindow.Invoice
                doc.Account = selectInvoiceWindow.BillToAccount
            Next
        End If
        Return documents
    End Function

    ''' <summary>
    ''' An event suite is stored as suite id plus function id under the "ESD" subject code.
    ''' </summary>
    Private Function OpenSelectEventSuiteWindow(ByVal aenumSource As Source) As List(Of USIEmailDocument)
        DebugUtility.LogFunctionEntry()

        Dim documents As New List(Of USIEmailDocument)
        Dim selectEventSuiteWindow As New SearchEventSuitesWindow
        selectEventSuiteWindow.ShowDialog()
        If selectEventSuiteWindow.EventSuiteId <> 0 Then
            documents = GetUSIEmailDocuments(aenumSource, "ESD")
            For Each doc In documents
                doc.Suite = selectEventSuiteWindow.EventSuiteId
                doc.Function = selectEventSuiteWindow.FunctionId
            Next
        End If

        Return documents
    End Function

#Region "Folding"

    ''' <summary>
    ''' Gives mail items and meeting items a single shape, so the address and document code does not
    ''' need to know which one it got. For any other item type the properties keep their defaults
    ''' and the mismatch is only logged.
    ''' </summary>
    Private Class EmailItem
        Public Property AttachmentItems As Outlook.Attachments
        Public Property Recipients As Outlook.Recipients
        Public Property SenderEmailAddress As String
        Public Property Subject As String
        Public Property SenderName As String
        Public Property Body As String
        Public Property HtmlBody As String
        Public Property ReceivedTime As DateTime
        Public Property SentTime As DateTime
        Public Property SendUsingAccount As Outlook.Account
        Public Property SenderEmailType As String

        Public Sub New(aobjSelectionItem As Object)
            Dim objMailItem As Outlook.MailItem
            Dim objMeetingItem As Outlook.MeetingItem

            objMailItem = TryCast(aobjSelectionItem, Outlook.MailItem)
            If ClassModule.IsConstructed(objMailItem) Then
                Me.AttachmentItems = objMailItem.Attachments
                Me.Recipients = objMailItem.Recipients
                Me.SenderEmailAddress = objMailItem.SenderEmailAddress
                Me.Subject = objMailItem.Subject
                Me.SenderName = objMailItem.SenderName
                Me.Body = objMailItem.Body
                Me.HtmlBody = objMailItem.HTMLBody
                Me.ReceivedTime = objMailItem.ReceivedTime
                Me.SentTime = objMailItem.SentOn
                Me.SendUsingAccount = objMailItem.SendUsingAccount
                Me.SenderEmailType = objMailItem.SenderEmailType
            Else
                objMeetingItem = TryCast(aobjSelectionItem, Outlook.MeetingItem)
                If ClassModule.IsConstructed(objMeetingItem) Then
                    Me.AttachmentItems = objMeetingItem.Attachments
                    Me.Recipients = objMeetingItem.Recipients
                    Me.SenderEmailAddress = objMeetingItem.SenderEmailAddress
                    Me.Subject = objMeetingItem.Subject
                    Me.SenderName = objMeetingItem.SenderName
                    Me.Body = objMeetingItem.Body
                    ' Only the plain body is read from a meeting item here, and an HTML body is
                    ' made from it by wrapping it in Calibri 10.
                    Me.HtmlBody = HtmlConversionUtility.WrapPlainTextInHtml(objMeetingItem.Body, "Calibri", 10)
                    Me.ReceivedTime = objMeetingItem.ReceivedTime
                    Me.SentTime = objMeetingItem.SentOn
                    Me.SendUsingAccount = objMeetingItem.SendUsingAccount
                    Me.SenderEmailType = objMeetingItem.SenderEmailType
                Else
                    Log.WriteLog(New System.Exception(), "Outlook Email Type Error", aobjSelectionItem.GetType().ToString(), aobjSelectionItem.ToString())
                End If
            End If
        End Sub

    End Class

#End Region

#Region "Cancel from bratelin"
    ''' <summary>
    ''' Only appointments linked to an event are sent to the server. A non-empty reply is treated as
    ''' a message refusing the cancel: the progress display stops, cancel is set and the message is
    ''' shown. An empty reply ends the progress display with a success phrase.
    ''' </summary>
    Public Sub CancelBratelinEvent(ByRef cancel As Boolean, aobjAppointment As Outlook.AppointmentItem)

        If USIOutlook.IsConnectionValidated Then
            Dim objMeetingWrapper As MeetingWrapper
            Dim strResults As String
            Dim objSendingToEbms As SendingToEbms = Nothing

            objMeetingWrapper = New MeetingWrapper(aobjAppointment)

            'Is there an Event associated with this appointment?
            If objMeetingWrapper.HasBratelinEvent Then
                Try
                    objSendingToEbms = New SendingToEbms(USIOutlook.Phrases.LookUp(372))
                    objSendingToEbms.StartCopyToThread()

                    strResults = USIOutlook.ServiceProxy.CancelOutlookAppointment(objMeetingWrapper.OrgCode, objMeetingWrapper.EventID)
                    If strResults.IsNotNullOrWhitespace Then
                        objSendingToEbms.StopCopyToThread(False, "")
                        cancel = True
                        USIOutlook.ShowMessage(strResults, USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
                    Else
                        objSendingToEbms.StopCopyToThread(True, USIOutlook.Phrases.LookUp(371))
                    End If

                Catch ex As Exception
                    ' The progress thread may not have started if the constructor threw, hence the
                    ' null check before stopping it.
                    If objSendingToEbms IsNot Nothing Then objSendingToEbms.StopCopyToThread(False, "")
                    cancel = True
                    OutlookErrorHandler.HandleException(ex)
                End Try
            End If
        End If
    End Sub

#End Region


#Region "Save As Event"

    ''' <summary>
    ''' Validation happens before anything is sent. A missing subject or a missing space shows a
    ''' message, sets cancel and leaves. Because Exit Sub inside a Try still runs the Finally block,
    ''' the cursor is reset and a self-created wrapper is disposed on those paths too.
    ''' </summary>
    Public Sub SaveMeetingAsEvent(ByRef cancel As Boolean, aobjAppointment As Outlook.AppointmentItem)

        If USIOutlook.IsConnectionValidated Then
            Dim strResults As String
            Dim intEventID As Integer = 0
            Dim strOrgCode As String = String.Empty
            Dim strSpace As String = String.Empty
            Dim objInspectorWrapper As InspectorWrapper = Nothing
            Dim meeting As MeetingWrapper = Nothing
            Dim objSendingToEbms As SendingToEbms = Nothing
            ' The wrapper is the one holding this appointment, whichever window is active. With
            ' none, the appointment is wrapped here, and that wrapper is disposed at the end.
            Try
                objInspectorWrapper = Globals.ThisAddIn.InspectorWrappers.Values.FirstOrDefault(Function(w) w.Meeting IsNot Nothing AndAlso w.Meeting.AppointmentItem Is aobjAppointment)

                meeting = If(objInspectorWrapper IsNot Nothing, objInspectorWrapper.Meeting, New MeetingWrapper(aobjAppointment))
                If meeting.SaveEventFlag Then
                    If meeting.IsMeeting OrElse meeting.HasBratelinEvent Then
                        intEventID = meeting.EventID
                        strOrgCode = meeting.OrgCode
                        strSpace = meeting.Space
                        ' A meeting with no organization code of its own takes the default one
                        ' from the settings.
                        If strOrgCode = String.Empty Then strOrgCode = USIOutlook.Settings.OrgCode

                        If aobjAppointment.Subject = String.Empty Then
                            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(341), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Exclamation)
                            cancel = True
                            Exit Sub
                        End If

                        If strSpace = String.Empty Then
                            ' When an inspector is open, its space pane is shown and focused so
                            ' the user can pick the missing space.
                            If objInspectorWrapper IsNot Nothing AndAlso Not objInspectorWrapper.SpaceTaskPane.Visible Then
                                objInspectorWrapper.SpaceTaskPane.Visible = True
                                objInspectorWrapper.SpaceControl.SpacesComboBox.Focus()
                            End If
                            USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(342), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Exclamation)
                            cancel = True
                            Exit Sub
                        End If

                        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                        objSendingToEbms = New SendingToEbms
                        objSendingToEbms.StartCopyToThread()

                        strResults = USIOutlook.ServiceProxy.SaveOutlookMeetingRequest(strOrgCode, intEventID,
                               aobjAppointment.Subject, strSpace, aobjAppointment.StartUTC.ToServerDateTime(TimeZoneInfo.Utc),
                               aobjAppointment.EndUTC.ToServerDateTime(TimeZoneInfo.Utc), aobjAppointment.BusyStatus, aobjAppointment.AllDayEvent)

                        ' A numeric reply is the new or existing event id. Any other reply is a
                        ' server message, which refuses the save.
                        If IsNumeric(strResults) Then
                            'We got an Event ID back
                            meeting = New MeetingWrapper(aobjAppointment)
                            meeting.EventID = CType(strResults, Integer)

                            'If the Subject has been changed then record as the original value.
                            Globals.ThisAddIn.OriginalMeetingValues.Remove(aobjAppointment)
                            Globals.ThisAddIn.OriginalMeetingValues.Add(aobjAppointment, New OriginalValues(aobjAppointment))
                            objSendingToEbms.StopCopyToThread(True, "")
                        Else
                            cancel = True
                            System.Windows.Forms.Cursor.Current = Cursors.Default
                            objSendingToEbms.StopCopyToThread(False, "")
                            USIOutlook.ShowMessage(strResults, USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Information)
                        End If
                    End If
                End If

            Catch ex As System.Web.Services.Protocols.SoapException When ClassModule.IsConstructed(ex.Detail.SelectSingleNode("ClientErrorMessage"))
                If objSendingToEbms IsNot Nothing Then objSendingToEbms.StopCopyToThread(False, "")
                System.Windows.Forms.Cursor.Current = Cursors.Default
                OutlookErrorHandler.DisplayWebServiceErrorDetails(ex)
            Catch ex As Exception
                If objSendingToEbms IsNot Nothing Then objSendingToEbms.StopCopyToThread(False, "")
                System.Windows.Forms.Cursor.Current = Cursors.Default
                OutlookErrorHandler.HandleException(ex)
            Finally
                System.Windows.Forms.Cursor.Current = Cursors.Default
                ' A wrapper taken from an open inspector still belongs to that inspector, so only
                ' a wrapper made in this method is disposed.
                If objInspectorWrapper Is Nothing AndAlso meeting IsNot Nothing Then meeting.Dispose()
            End Try
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The day comes from adatBasedOn and the time of day from the calendar setting. An empty
    ''' setting gives 08:00 for the start and 18:00 for the end.
    ''' </summary>
    Friend Shared Function GetCalendarStartTime(adatBasedOn As Date) As DateTime
        Dim strHexValue As String = USIOutlook.Variables.CalendarStartTime
        Return ConvertHexToDateTime(adatBasedOn, strHexValue, False)
    End Function

    Friend Shared Function GetCalendarEndTime(adatBasedOn As Date) As DateTime
        Dim strHexValue As String = USIOutlook.Variables.CalendarEndTime
        Return ConvertHexToDateTime(adatBasedOn, strHexValue, True)
    End Function

    Friend Shared Function GetCalendarHexValue(astrValueName As String) As String
        Dim strRegistryKey As String
        Dim strValue As String

        Try
            ' The first four characters of the Outlook version, for example "16.0" from "16.0.x",
            ' pick the Office registry branch. A missing value gives the String.Empty default. A
            ' denied read is caught and also gives an empty string.
            strRegistryKey = "HKEY_CURRENT_USER\Software\Microsoft\Office\" + Globals.ThisAddIn.Application.Version.Substring(0, 4) + "\Outlook\Options\Calendar"
            strValue = CType(My.Computer.Registry.GetValue(strRegistryKey, astrValueName, String.Empty), String)
        Catch ex As System.Security.SecurityException
            strValue = String.Empty
        End Try

        Return strValue

    End Function

    ''' <summary>
    ''' The string is parsed as a base-10 count of minutes after midnight. For example, "510" gives
    ''' 510 / 60 = 8.5 hours, so 08:30 on the given date. A zero or negative count leaves the hours
    ''' at 0, which is midnight. A non-numeric string throws from Convert.ToInt64.
    ''' </summary>
    Private Shared Function ConvertHexToDateTime(adatBasedOn As Date, astrHexValue As String, ablnEndTime As Boolean) As DateTime
        Dim datDate As Date
        Dim lngStartTimeNbr As Int64
        Dim dblHours As Double
        Dim datDateTime As DateTime

        ' DateSerial drops any time of day, so the hours are always added to midnight.
        datDate = DateSerial(adatBasedOn.Year, adatBasedOn.Month, adatBasedOn.Day)

        If astrHexValue IsNot Nothing AndAlso astrHexValue <> String.Empty Then
            lngStartTimeNbr = Convert.ToInt64(astrHexValue)
            If lngStartTimeNbr > 0 Then dblHours = lngStartTimeNbr / 60
            datDateTime = datDate.AddHours(dblHours)
        Else
            If ablnEndTime Then
                datDateTime = datDate.AddHours(18)
            Else
                datDateTime = datDate.AddHours(8)
            End If
        End If

        Return datDateTime
    End Function

    ''' <summary>
    ''' Attachments are first saved to the temp folder and read back as bytes, because the HTML body
    ''' rewrite needs the attachment data. The bytes are always read, but they are copied onto the
    ''' document only when the IncludeAttachments setting is on. Addresses, sender and folder-based
    ''' direction are filled after the attachment loop.
    ''' </summary>
    Private Function CreateUSIEmailDocument(aobjEmailItem As EmailItem, astrDocumentSubject As String) As USIEmailDocument
        Dim result As USIEmailDocument = New USIEmailDocument()
        Dim strTemporaryFile As String
        Dim lstAttachments As List(Of AttachmentData) = New List(Of AttachmentData)
        Dim intCount As Integer
        Dim strTempFolder As String = Path.GetFullPath(Path.GetTempPath)

        ' Each attachment is handled on its own, and any exception is reported. One unreadable
        ' attachment drops out without stopping the email or the other attachments.
        For Each attachment As Outlook.Attachment In aobjEmailItem.AttachmentItems
            Try
                ' The counter goes up before the path check, so a skipped attachment still uses a
                ' number. For example, with three attachments where the second is skipped, the
                ' kept ones are numbered 1 and 3.
                intCount += 1
                ' GetFileName strips any directories from the attachment's name. The full path
                ' must then start inside the temp folder and be longer than it. An empty name
                ' resolves to the temp folder itself and is skipped, and ".." resolves to its
                ' parent and is skipped too.
                strTemporaryFile = Path.GetFullPath(Path.Combine(strTempFolder, Path.GetFileName(attachment.FileName)))
                If Not strTemporaryFile.StartsWith(strTempFolder, StringComparison.OrdinalIgnoreCase) OrElse
                   strTemporaryFile.Length <= strTempFolder.Length Then Continue For
                attachment.SaveAsFile(strTemporaryFile)
                Try
                    lstAttachments.Add(New AttachmentData(intCount, attachment.FileName, GetByteArray(strTemporaryFile)))
                Finally
                    ' The temporary copy is only needed to get the bytes, so it is removed straight
                    ' away, even if reading fails.
                    File.Delete(strTemporaryFile)
                End Try
            Catch ex As Exception
                OutlookErrorHandler.HandleException(ex)
            End Try
        Next
        result.Subject = astrDocumentSubject
        result.OrganizationCode = USIOutlook.Settings.OrgCode
        result.ToAddress = BuildAddressList(aobjEmailItem, Outlook.OlMailRecipientType.olTo)
        result.CCAddress = BuildAddressList(aobjEmailItem, Outlook.OlMailRecipientType.olCC)
        result.BCCAddres = BuildAddressList(aobjEmailItem, Outlook.OlMailRecipientType.olBCC)
        result.EmailSubject = aobjEmailItem.Subject
        result.FromName = aobjEmailItem.SenderName
        result.FromEmail = GetSenderSMTPAddress(aobjEmailItem)
        result.Body = aobjEmailItem.Body
        result.HTMLBody = HtmlConversionUtility.ReplaceAttachmentInEmailBody(aobjEmailItem.HtmlBody, lstAttachments, lstAttachments)

        ' Because GetCurrentFolderType reports any folder other than Sent Items as Inbox, only
        ' mail filed from Sent Items is flagged outgoing with its sent time. Everything else is
        ' incoming with its received time, converted to UTC.
        Select Case GetCurrentFolderType()
            Case FolderType.Inbox
                result.Flag = SharedConstants.EmailFlag.Incoming
                result.Stamp = aobjEmailItem.ReceivedTime.ToUniversalTime
            Case FolderType.Sent
                result.Flag = SharedConstants.EmailFlag.Outgoing
                result.Stamp = aobjEmailItem.SentTime.ToUniversalTime
        End Select

        If USIOutlook.Settings.IncludeAttachments Then
            For Each attachment As AttachmentData In lstAttachments
                result.Attachments.Add(New USIAttachmentDocument(attachment.Name, attachment.Data))
            Next
        End If

        Return result
    End Function

    ''' <summary>
    ''' One organize window reference is shared across the loop and passed ByRef. The prompt
    ''' therefore appears once, for the first email, and its choices are applied to every email in
    ''' the batch.
    ''' </summary>
    Private Function GetUSIEmailDocuments(aenumSource As Source, astrDocumentSubject As String) As List(Of USIEmailDocument)

        Dim lstUSIEmailDocument As List(Of USIEmailDocument) = New List(Of USIEmailDocument)
        Dim objUSIEmailDocument As USIEmailDocument
        Dim objOrganizeWindow As OrganizeDocumentsWindow = Nothing

        Select Case aenumSource
            Case Source.ContextMenu
                For Each selection In Application.ActiveExplorer.Selection
                    objUSIEmailDocument = CreateUSIEmailDocument(New EmailItem(selection), astrDocumentSubject)
                    SetOrganizePromptWindowSettings(objUSIEmailDocument, objOrganizeWindow)
                    lstUSIEmailDocument.Add(objUSIEmailDocument)
                Next
            Case Source.Ribbon
                objUSIEmailDocument = CreateUSIEmailDocument(New EmailItem(Application.ActiveInspector().CurrentItem), astrDocumentSubject)
                SetOrganizePromptWindowSettings(objUSIEmailDocument, objOrganizeWindow)
                lstUSIEmailDocument.Add(objUSIEmailDocument)
            ' The Unknown source only shows a warning and returns an empty list, so Open sends
            ' nothing.
            Case Source.Unknown
                USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(413), USIOutlook.Phrases.LookUp(390), MessageBoxIcon.Exclamation)
        End Select

        Return lstUSIEmailDocument
    End Function

    ''' <summary>
    ''' Does nothing unless the OrganizePrompt setting is on. Cancelling the dialog resets heading,
    ''' subheading and sensitivity to 0, 0 and "", and those blank values are then copied onto this
    ''' document and every later document that shares the window.
    ''' </summary>
    Private Sub SetOrganizePromptWindowSettings(aobjEntity As USIEmailDocument, ByRef objOrganizeWindow As OrganizeDocumentsWindow)
        If USIOutlook.Settings.OrganizePrompt Then
            If objOrganizeWindow Is Nothing Then
                ' The count passed is the first document's attachment count plus one. It is 1 when
                ' attachments are not included.
                objOrganizeWindow = New OrganizeDocumentsWindow(aobjEntity, aobjEntity.Attachments.Count + 1)
                If objOrganizeWindow.ShowDialog() <> DialogResult.OK Then
                    objOrganizeWindow.HeadingSequence = 0
                    objOrganizeWindow.SubHeadingSequence = 0
                    objOrganizeWindow.Sensitivity = ""
                End If
            End If
            aobjEntity.Heading = objOrganizeWindow.HeadingSequence
            aobjEntity.Subheading = objOrganizeWindow.SubHeadingSequence
            aobjEntity.Sensitivity = objOrganizeWindow.Sensitivity
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file into an array sized to its length, with a single Read call. An empty
    ''' file gives ReDim 0 To -1, which is an empty array. An IOException, such as a locked file, is
    ''' raised again as "Document In Use", which the attachment loop in CreateUSIEmailDocument
    ''' reports.
    ''' </summary>
    Private Function GetByteArray(astrFileName As String) As Byte()
        Dim result() As Byte
        Try
            Using objFileStream As New FileStream(astrFileName, FileMode.Open, FileAccess.Read)
                ReDim result(0 To (objFileStream.Length - 1))
                objFileStream.Read(result, 0, objFileStream.Length)
            End Using
        Catch ex As IOException
            Throw New System.Exception("Document In Use")
        End Try
        Return result
    End Function

End Class
