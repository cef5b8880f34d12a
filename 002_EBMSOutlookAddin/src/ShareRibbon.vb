' Supplies Outlook's ribbon XML and answers the callbacks that XML names, for the EBMS group, the
' copy-to buttons, their context-menu twins and two task-pane toggles. Outlook first calls
' GetCustomUI, which picks an embedded XML resource by ribbon type and Office version, and then
' OnLoad, which stores the IRibbonUI that InvalidateBratelinControls needs to make Office query
' the callbacks again. Visibility callbacks combine the validated connection with per-target
' CopyTo settings, and inspector-bound ones look the window up in
' Globals.ThisAddIn.InspectorWrappers to reach its meeting data and task panes. Click callbacks
' hand off to one shared OutlookFunctions instance, passing the target and whether the ribbon or a
' context menu fired.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Xml
Imports EBMS_Outlook_Add_in.USIOutlook
Imports Bratelin.Office
Imports AddIns
Imports Microsoft.Office.Core
Imports Office = Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Reflection

''' <summary>
''' Office reaches the ribbon callbacks through COM late binding, so the class must be COM-visible
''' or Office cannot call GetCustomUI or any callback by name.
''' </summary>
<Runtime.InteropServices.ComVisible(True)>
<CLSCompliant(False)>
Public Class ShareRibbon
    Implements Office.IRibbonExtensibility

    ''' <summary>
    ''' Stays Nothing until Office calls OnLoad; InvalidateBratelinControls checks it before use, so
    ''' calls made before that point do nothing.
    ''' </summary>
    Private mobjRibbon As IRibbonUI
    ''' <summary>
    ''' Created once in the constructor and shared by every Click and ContextMenuItemClick callback,
    ''' so all of them act on the same Outlook application.
    ''' </summary>
    Private mobjFunctions As OutlookFunctions
#Region "Ribbon Controls ID's"
    ''' <summary>
    ''' Each value has to equal a control id in the ribbon XML. InvalidateBratelinControls passes
    ''' these to Office, which looks the controls up by those ids.
    ''' </summary>
    Public Class ControlIDs
        ''' <summary>
        ''' Id of the whole group; invalidating it makes Office call EBMS_GetVisible and
        ''' EBMS_GetLabel again.
        ''' </summary>
        Public Const EBMS As String = "EBMS"
        'Send ControlIDs
        Public Const Send As String = "Send"
        ''' <summary>
        ''' Each copy-to button id below is paired with a set of callbacks sharing its name as
        ''' prefix, such as SendToAccount_GetVisible and SendToAccount_Click.
        ''' </summary>
        Public Const SendToAccount As String = "SendToAccount"
        Public Const SendToOpportunity As String = "SendToOpportunity"
        Public Const SendToProject As String = "SendToProject"
        Public Const SendToMeeting As String = "SendToMeeting"
        Public Const SendToEvent As String = "SendToEvent"
        Public Const SendToJob As String = "SendToJob"
        Public Const SendToOrder As String = "SendToOrder"
        Public Const SendToContract As String = "SendToContract"
        Public Const SendToQuote As String = "SendToQuote"
        Public Const SendToRequisition As String = "SendToRequisition"
        Public Const SendToPurchaseOrder As String = "SendToPurchaseOrder"
        Public Const SendToExhibitor As String = "SendToExhibitor"
        Public Const SendToVoucher As String = "SendToVoucher"
        Public Const SendToInvoice As String = "SendToInvoice"
        Public Const SendToEventSuite As String = "SendToEventSuite"
        Public Const WithAttachments As String = "WithAttachments"
        'Book or send ControlIDs
        Public Const Book As String = "Book"
        'Show Toggle Pane Control ID's
        Public Const ToggleFinderPane As String = "ToggleFinderPane"
        Public Const ToggleSpacePane As String = "ToggleSpacePane"
        'ContextMenu ControlIDs Single Item
        Public Const ContextMenuMailItem As String = "ContextMenuMailItem"
        Public Const SeparatorContextMenu As String = "SeparatorContextMenu"
        ''' <summary>
        ''' Context-menu ids for a single selected item; their clicks reach the same
        ''' OutlookFunctions.Open calls as the ribbon buttons, but with Source.ContextMenu.
        ''' </summary>
        Public Const SendToAccountContextMenu As String = "SendToAccountContextMenu"
        Public Const SendToOpportunityContextMenu As String = "SendToOpportunityContextMenu"
        Public Const SendToProjectContextMenu As String = "SendToProjectContextMenu"
        Public Const SendToMeetingContextMenu As String = "SendToMeetingContextMenu"
        Public Const SendToEventContextMenu As String = "SendToEventContextMenu"
        Public Const SendToJobContextMenu As String = "SendToJobContextMenu"
        Public Const SendToOrderContextMenu As String = "SendToOrderContextMenu"
        Public Const SendToContractContextMenu As String = "SendToContractContextMenu"
        Public Const SendToQuoteContextMenu As String = "SendToQuoteContextMenu"
        Public Const SendToRequisitionContextMenu As String = "SendToRequisitionContextMenu"
        Public Const SendToPurchaseOrderContextMenu As String = "SendToPurchaseOrderContextMenu"
        Public Const SendToExhibitorContextMenu As String = "SendToExhibitorContextMenu"
        Public Const SendToVoucherContextMenu As String = "SendToVoucherContextMenu"
        Public Const SendToInvoiceContextMenu As String = "SendToInvoiceContextMenu"
        Public Const SendToEventSuiteContextMenu As String = "SendToEventSuiteContextMenu"
        'ContextMenu ControlIDs for Multiple Items
        Public Const ContextMenuMultipleItems As String = "ContextMenuMultipleItems"
        Public Const SeparatorContextMenuMultiple As String = "SeparatorContextMenuMultiple"
        ''' <summary>
        ''' Multiple-selection variants; they must stay distinct from the single-item ids because
        ''' Office requires every control id in one XML document to be unique.
        ''' </summary>
        Public Const SendToAccountContextMenuMultiple As String = "SendToAccountContextMenuMultiple"
        Public Const SendToOpportunityContextMenuMultiple As String = "SendToOpportunityContextMenuMultiple"
        Public Const SendToProjectContextMenuMultiple As String = "SendToProjectContextMenuMultiple"
        Public Const SendToMeetingContextMenuMultiple As String = "SendToMeetingContextMenuMultiple"
        Public Const SendToEventContextMenuMultiple As String = "SendToEventContextMenuMultiple"
        Public Const SendToJobContextMenuMultiple As String = "SendToJobContextMenuMultiple"
        Public Const SendToOrderContextMenuMultiple As String = "SendToOrderContextMenuMultiple"
        Public Const SendToContractContextMenuMultiple As String = "SendToContractContextMenuMultiple"
        Public Const SendToQuoteContextMenuMultiple As String = "SendToQuoteContextMenuMultiple"
        Public Const SendToRequisitionContextMenuMultiple As String = "SendToRequisitionContextMenuMultiple"
        Public Const SendToPurchaseOrderContextMenuMultiple As String = "SendToPurchaseOrderContextMenuMultiple"
        Public Const SendToExhibitorContextMenuMultiple As String = "SendToExhibitorContextMenuMultiple"
        Public Const SendToVoucherContextMenuMultiple As String = "SendToVoucherContextMenuMultiple"
        Public Const SendToInvoiceContextMenuMultiple As String = "SendToInvoiceContextMenuMultiple"
        Public Const SendToEventSuiteContextMenuMultiple As String = "SendToEventSuiteContextMenuMultiple"
    End Class
#End Region

#Region "Outlook Ribbon ID"
    ''' <summary>
    ''' Ribbon type strings Office passes to GetCustomUI; the values must match Office's names
    ''' exactly, since Select Case compares them as plain strings. Only Mail_Read, Explorer and
    ''' Appointment are matched, every other type receives no custom XML.
    ''' </summary>
    Private Class OutlookRibbonID
        Public Const Mail_Read As String = "Microsoft.Outlook.Mail.Read"
        Public Const Mail_Compose As String = "Microsoft.Outlook.Mail.Compose"
        Public Const MeetingRequest_Read As String = "Microsoft.Outlook.MeetingRequest.Read"
        Public Const MeetingRequest_Send As String = "Microsoft.Outlook.MeetingRequest.Send"
        Public Const Appointment As String = "Microsoft.Outlook.Appointment"
        Public Const Contact As String = "Microsoft.Outlook.Contact"
        Public Const Explorer As String = "Microsoft.Outlook.Explorer"
        Public Const Journal As String = "Microsoft.Outlook.Journal"
        Public Const Task As String = "Microsoft.Outlook.Task"
        Public Const DistributionList As String = "Microsoft.Outlook.DistributionList"
        Public Const Report As String = "Microsoft.Outlook.Report"
        Public Const Resend As String = "Microsoft.Outlook.Resend"
        Public Const Response_Read As String = "Microsoft.Outlook.Response.Read"
        Public Const Response_Compose As String = "Microsoft.Outlook.Response.Compose"
        Public Const Response_CounterPropose As String = "Microsoft.Outlook.Response.CounterPropose"
        Public Const RSS As String = "Microsoft.Outlook.RSS"
        Public Const Post_Read As String = "Microsoft.Outlook.Post.Read"
        Public Const Post_Compose As String = "Microsoft.Outlook.Post.Compose"
        Public Const Sharing_Read As String = "Microsoft.Outlook.Sharing.Read"
        Public Const Sharing_Compose As String = "Microsoft.Outlook.Sharing.Compose""" 'Note: the quote symbol at the end is not a typo.
    End Class
#End Region

    ''' <summary>
    ''' Names of XML files embedded as manifest resources, written as default namespace plus file
    ''' name; GetResourceText compares them for exact equality with the assembly's resource list, so
    ''' a renamed file or namespace makes the lookup miss.
    ''' </summary>
    Private Class RibbonFileNames
        Public Const USIRibbon2007Xml As String = "EBMS_Outlook_Add_in.ShareRibbon.xml"
        Public Const USIRibbon2010Xml As String = "EBMS_Outlook_Add_in.ShareRibbon2010.xml" 'Dev 1011-6: set up ability by file name to both ribbon and context menu thru this constant
    End Class

    ''' <summary>
    ''' Kept from the constructor argument; the same instance also goes to OutlookFunctions.
    ''' </summary>
    Private Application As Outlook.Application
    ''' <summary>
    ''' Built by the add-in with the running Outlook application before Office asks for any ribbon
    ''' XML.
    ''' </summary>
    Public Sub New(ByVal outlookApplication As Outlook.Application)
        Me.Application = outlookApplication
        mobjFunctions = New OutlookFunctions(outlookApplication)
    End Sub

#Region "IRibbonExtensibility Members"

    ''' <summary>
    ''' Office calls this once for each ribbon type it opens and uses the returned XML to build that
    ''' ribbon; an empty string gives that window type no custom UI. For example, an Appointment
    ''' ribbon on a version below Outlook2010 leaves xmlString empty and returns String.Empty.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
        Dim xmlString As String = String.Empty
        Dim retVal As String
        ' Mail_Read and Explorer share one XML file; Appointment only gets one from Outlook2010
        ' on.
        Select Case ribbonID
            Case OutlookRibbonID.Mail_Read, OutlookRibbonID.Explorer
                ' The version comparison relies on OfficeVersionEnum being ordered by release, so
                ' anything below Outlook2010 gets the 2007 file and Outlook2010 or later gets the
                ' 2010 file.
                If USIOutlook.OfficeVersion < OfficeVersionEnum.Outlook2010 Then xmlString = RibbonFileNames.USIRibbon2007Xml Else xmlString = RibbonFileNames.USIRibbon2010Xml
            Case OutlookRibbonID.Appointment
                ' There is no Else branch here, so an appointment window on an older version keeps
                ' the empty string and gets no custom ribbon.
                If USIOutlook.OfficeVersion >= OfficeVersionEnum.Outlook2010 Then xmlString = RibbonFileNames.USIRibbon2010Xml
        End Select
        ' Guards against an empty name so GetResourceText is only asked to load a real resource
        ' name.
        If xmlString.IsNotNullOrWhitespace Then
            ' If the name is not among the assembly's manifest resources, GetResourceText returns
            ' Nothing and that is what Office receives.
            retVal = GetResourceText(xmlString) 'Get the XMl data from the Resource.
        Else
            retVal = String.Empty
        End If

        Return retVal
    End Function

#End Region

    ''' <remarks>
    ''' Should be called before attempting to use the Toggle functionality.  
    ''' AKA make sure the ribbon definitely hasn't changed after being instantiated (Strange errors can result in older versions of outlook 2007 if you don't.)
    ''' </remarks>
    ''' 
    Public Sub OnLoad(ByVal ribbonUI As IRibbonUI)
        ' OnLoad is the callback the ribbon XML's onLoad attribute names, so Office calls it once
        ' per loaded ribbon document.
        Try
            ' Office passes the ribbon object once, when the XML is loaded, and
            ' InvalidateBratelinControls depends on it. The copy on ThisAddIn lets code outside this
            ' class reach the same ribbon.
            Me.mobjRibbon = ribbonUI
            ' Later OnLoad calls overwrite both references, so the last ribbon document loaded is
            ' the one that InvalidateBratelinControls refreshes.
            ThisAddIn.mobjRibbon = ribbonUI
        Catch ex As Exception
            ' The exception is logged and not rethrown, so a failure here never surfaces to Office
            ' from the callback.
            OutlookErrorHandler.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tells Office that the cached state of each listed control is stale, so it calls their get
    ''' callbacks (visible, label, image, pressed) again the next time the controls are shown. Call
    ''' it after a setting or the connection state changes, because Office otherwise keeps the
    ''' values it got first.
    ''' </summary>
    Public Sub InvalidateBratelinControls()
        Try
            ' Before OnLoad has run there is no ribbon to invalidate, so the whole refresh is
            ' skipped.
            If Me.mobjRibbon.IsConstructed Then
                Me.mobjRibbon.InvalidateControl(ControlIDs.EBMS)
                Me.mobjRibbon.InvalidateControl(ControlIDs.Send)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToAccount)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToOpportunity)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToProject)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToMeeting)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToEvent)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToJob)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToOrder)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToContract)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToQuote)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToRequisition)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToPurchaseOrder)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToExhibitor)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToVoucher)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToInvoice)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToEventSuite)
                Me.mobjRibbon.InvalidateControl(ControlIDs.Book)
                Me.mobjRibbon.InvalidateControl(ControlIDs.ToggleFinderPane)
                Me.mobjRibbon.InvalidateControl(ControlIDs.ToggleSpacePane)
                'ContextMenu ControlIDs for Single items.
                Me.mobjRibbon.InvalidateControlMso(ControlIDs.ContextMenuMailItem)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SeparatorContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToAccountContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToOpportunityContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToProjectContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToMeetingContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToEventContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToJobContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToOrderContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToContractContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToQuoteContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToRequisitionContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToPurchaseOrderContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToExhibitorContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToVoucherContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToInvoiceContextMenu)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToEventSuiteContextMenu)
                'ContextMenu ControlIDs for multiple items.
                Me.mobjRibbon.InvalidateControlMso(ControlIDs.ContextMenuMultipleItems)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SeparatorContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToAccountContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToOpportunityContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToProjectContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToMeetingContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToEventContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToJobContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToOrderContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToContractContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToQuoteContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToRequisitionContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToPurchaseOrderContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToExhibitorContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToVoucherContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToInvoiceContextMenuMultiple)
                Me.mobjRibbon.InvalidateControl(ControlIDs.SendToEventSuiteContextMenuMultiple)
            End If
        Catch ex As Exception
            ' Any COM failure during the run of invalidations is logged and stops the remaining
            ' calls for this run without reaching the caller.
            OutlookErrorHandler.LogException(ex)
        End Try
    End Sub

#Region "Ribbon Callbacks"

#Region "XML Callback methods"

    ''' <summary>
    ''' This sets the visibility of the whole group. In an appointment window the group shows only
    ''' for an inspector tracked in InspectorWrappers whose meeting is a meeting or has an Bratelin
    ''' event. For any other item it shows when at least one copy-to target is enabled.
    ''' </summary>
    Public Function EBMS_GetVisible(ByVal control As IRibbonControl) As Boolean
        ' TryCast yields Nothing when the context is not an Inspector, for example in the Explorer
        ' window, and the IsConstructed check below then decides the result; booRetVal starts
        ' False, so every unmatched path returns False.
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim objMeetingInsp As Outlook.Inspector
        Dim booRetVal As Boolean
        ' Only inspector windows reach the checks below; any other context keeps the group hidden.
        If objInsp.IsConstructed Then
            If TypeOf objInsp.CurrentItem Is Outlook.AppointmentItem Then
                Dim objAppointment As Outlook.AppointmentItem = TryCast(objInsp.CurrentItem, Outlook.AppointmentItem)
                ' The wrapper is looked up by the appointment's own inspector, not by the
                ' inspector that came in the control context.
                objMeetingInsp = objAppointment.GetInspector
                ' Three conditions must all hold before the dictionary indexer is used: the item
                ' and its inspector exist, and that inspector is a key in InspectorWrappers; this
                ' keeps the indexer from throwing on untracked windows.
                If objAppointment.IsConstructed AndAlso objMeetingInsp.IsConstructed AndAlso Globals.ThisAddIn.InspectorWrappers.ContainsKey(objMeetingInsp) Then
                    Dim objInspector As InspectorWrapper = Globals.ThisAddIn.InspectorWrappers(objMeetingInsp)
                    ' A tracked appointment shows the group only when its Meeting reports
                    ' HasBratelinEvent or IsMeeting; otherwise the result stays False.
                    If objInspector.IsConstructed AndAlso (objInspector.Meeting.HasBratelinEvent OrElse objInspector.Meeting.IsMeeting) Then
                        booRetVal = True
                    End If
                End If
            Else
                ' Mail and other non-appointment items follow the copy-to settings: with the
                ' connection validated and at least one CopyTo flag checked by CopyToEnabled, the
                ' group shows.
                booRetVal = CopyToEnabled()
            End If
        End If
        Return booRetVal
    End Function

    ''' <summary>
    ''' The group label is a constant from USIConstants rather than a phrase lookup.
    ''' </summary>
    Public Function EBMS_GetLabel(ByVal control As IRibbonControl) As String
        Return USIConstants.Bratelin
    End Function

#Region "Send"
    ''' <summary>
    ''' The Send menu appears only in an inspector whose current item is a MailItem and only when
    ''' CopyToEnabled is true; appointments, contacts and the Explorer get False.
    ''' </summary>
    Public Function Send_GetVisible(ByVal control As IRibbonControl) As Boolean
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim booRetVal As Boolean

        If objInsp.IsConstructed AndAlso TypeOf objInsp.CurrentItem Is Outlook.MailItem AndAlso CopyToEnabled() Then booRetVal = True

        Return booRetVal
    End Function

    Public Function Send_GetLabel(ByVal control As IRibbonControl) As String
        ' Label text comes from USIOutlook.Phrases by numeric id rather than being written here;
        ' changing the wording means changing that phrase entry, not this method.
        Return USIOutlook.Phrases.LookUp(163)
    End Function
#End Region
#Region "Book"
    Public Function Book_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(339)
    End Function

    ''' <summary>
    ''' Book shows for appointment inspectors only, and only when USIOutlook.HasAccessToBookings is
    ''' true; the access check runs first, so without it the item is never inspected.
    ''' </summary>
    Public Function Book_GetVisible(ByVal control As IRibbonControl) As Boolean
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim booRetVal As Boolean
        If USIOutlook.HasAccessToBookings AndAlso objInsp.IsConstructed AndAlso TypeOf objInsp.CurrentItem Is Outlook.AppointmentItem _
        Then
            booRetVal = True
        End If
        Return booRetVal
    End Function
#End Region
#Region "Meetings"
    Public Function Meetings_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(440)
    End Function

    ''' <summary>
    ''' Unlike Book, this needs no access flag: any inspector showing an AppointmentItem makes it
    ''' visible.
    ''' </summary>
    Public Function Meetings_GetVisible(ByVal control As IRibbonControl) As Boolean
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim booRetVal As Boolean
        If objInsp.IsConstructed AndAlso TypeOf objInsp.CurrentItem Is Outlook.AppointmentItem _
        Then
            booRetVal = True
        End If
        Return booRetVal
    End Function
#End Region
#End Region

#Region "SendToAccount"
    ''' <summary>
    ''' Each copy-to button is visible only when the connection is validated and its own CopyTo
    ''' setting is on; for example with CopyToAccount False the button hides even on a validated
    ''' connection. Office only reruns this after InvalidateBratelinControls.
    ''' </summary>
    Public Function SendToAccount_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToAccount
    End Function

    Public Function SendToAccount_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(129)
    End Function

    ''' <summary>
    ''' Ribbon and context-menu clicks call the same OutlookFunctions.Open with the same Action and
    ''' differ only in the Source value passed along.
    ''' </summary>
    Public Sub SendToAccount_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Accounts, OutlookFunctions.Source.Ribbon)
    End Sub

    ''' <summary>
    ''' Wired to the context-menu entries; Source.ContextMenu lets OutlookFunctions know the items
    ''' came from a right-click selection rather than the open window.
    ''' </summary>
    Public Sub SendToAccount_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Accounts, OutlookFunctions.Source.ContextMenu)
    End Sub

    ''' <summary>
    ''' Converts the project's resource image to the IPictureDisp type Office expects from a
    ''' getImage callback; returning a .NET Image directly would not be accepted.
    ''' </summary>
    Public Function SendToAccount_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToAccountImage)
    End Function

    ''' <summary>
    ''' Screen tip and super tip use two different phrase ids, so the short and long hover texts can
    ''' differ.
    ''' </summary>
    Public Function SendToAccount_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(130)
    End Function

    Public Function SendToAccount_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(131)
    End Function
#End Region
#Region "SendToOpportunity"
    ''' <summary>
    ''' Same rule as the Account button, keyed on CopyToOpportunity.
    ''' </summary>
    Public Function SendToOpportunity_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToOpportunity
    End Function

    Public Function SendToOpportunity_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(214)
    End Function

    ''' <summary>
    ''' Opens the Opportunity target through the shared OutlookFunctions instance.
    ''' </summary>
    Public Sub SendToOpportunity_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Opportunity, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToOpportunity_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Opportunity, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToOpportunity_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToOpportunityImage)
    End Function

    Public Function SendToOpportunity_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(215)
    End Function

    Public Function SendToOpportunity_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(216)
    End Function
#End Region
#Region "SendToProject"
    ''' <summary>
    ''' Visible under a validated connection with CopyToProject on.
    ''' </summary>
    Public Function SendToProject_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToProject
    End Function

    Public Function SendToProject_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(329)
    End Function

    ''' <summary>
    ''' The Action value is Projects, plural, while the control is named SendToProject; the two only
    ''' meet in this call.
    ''' </summary>
    Public Sub SendToProject_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Projects, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToProject_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Projects, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToProject_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToProjectImage)
    End Function

    Public Function SendToProject_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(330)
    End Function

    Public Function SendToProject_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(331)
    End Function
#End Region

#Region "SendToMeeting"
    ''' <summary>
    ''' Visible under a validated connection with CopyToMeeting on.
    ''' </summary>
    Public Function SendToMeeting_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToMeeting
    End Function

    Public Function SendToMeeting_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(190)
    End Function

    Public Function SendToMeeting_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(191)
    End Function

    Public Function SendToMeeting_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(192)
    End Function

    ''' <summary>
    ''' Meetings is the Action for both the ribbon and context-menu click; only the Source argument
    ''' differs.
    ''' </summary>
    Public Sub SendToMeeting_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Meetings, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToMeeting_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Meetings, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToMeeting_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToMeetingImage)
    End Function
#End Region

#Region "SendToEvent"
    ''' <summary>
    ''' Visible under a validated connection with CopyToEvent on.
    ''' </summary>
    Public Function SendToEvent_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToEvent
    End Function

    Public Function SendToEvent_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(132)
    End Function

    Public Function SendToEvent_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(133)
    End Function

    Public Function SendToEvent_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(134)
    End Function

    ''' <summary>
    ''' Routes to Action.Events through the shared OutlookFunctions instance.
    ''' </summary>
    Public Sub SendToEvent_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Events, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToEvent_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Events, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToEvent_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToEventImage)
    End Function
#End Region

#Region "SendToJob"
    ''' <summary>
    ''' Visible under a validated connection with CopyToJob on.
    ''' </summary>
    Public Function SendToJob_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToJob
    End Function

    Public Function SendToJob_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(229)
    End Function

    Public Function SendToJob_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(230)
    End Function

    Public Function SendToJob_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(231)
    End Function

    ''' <summary>
    ''' Routes to Action.Jobs.
    ''' </summary>
    Public Sub SendToJob_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Jobs, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToJob_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Jobs, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToJob_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToJobImage)
    End Function
#End Region

#Region "SendToOrder"
    ''' <summary>
    ''' Visible under a validated connection with CopyToOrder on.
    ''' </summary>
    Public Function SendToOrder_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToOrder
    End Function

    ''' <summary>
    ''' Routes to Action.Orders.
    ''' </summary>
    Public Sub SendToOrder_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Orders, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToOrder_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Orders, OutlookFunctions.Source.ContextMenu)
    End Sub

    ''' <summary>
    ''' The label and the tips of this button take phrase ids from two separate ranges, so editing
    ''' one does not move the others.
    ''' </summary>
    Public Function SendToOrder_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(196)
    End Function

    Public Function SendToOrder_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(135)
    End Function

    Public Function SendToOrder_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(136)
    End Function

    Public Function SendToOrder_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToOrderImage)
    End Function
#End Region

#Region "SendToQuote"

    ''' <summary>
    ''' Visible under a validated connection with CopyToQuote on.
    ''' </summary>
    Public Function SendToQuote_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToQuote
    End Function

    Public Function SendToQuote_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(233)
    End Function

    Public Function SendToQuote_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(234)
    End Function

    Public Function SendToQuote_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(235)
    End Function

    ''' <summary>
    ''' Routes to Action.Quote.
    ''' </summary>
    Public Sub SendToQuote_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Quote, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToQuote_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Quote, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToQuote_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToQuoteImage)
    End Function
#End Region

#Region "SendToContract"
    ''' <summary>
    ''' Visible under a validated connection with CopyToContract on.
    ''' </summary>
    Public Function SendToContract_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToContract
    End Function

    Public Function SendToContract_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(237)
    End Function

    Public Function SendToContract_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(238)
    End Function

    Public Function SendToContract_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(239)
    End Function

    ''' <summary>
    ''' Routes to Action.Contract.
    ''' </summary>
    Public Sub SendToContract_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Contract, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToContract_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Contract, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToContract_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToContractImage)
    End Function
#End Region

#Region "SendToRequisition"
    ''' <summary>
    ''' Visible under a validated connection with CopyToRequisition on.
    ''' </summary>
    Public Function SendToRequisition_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToRequisition
    End Function

    Public Function SendToRequisition_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(217)
    End Function

    Public Function SendToRequisition_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(218)
    End Function

    Public Function SendToRequisition_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(219)
    End Function

    ''' <summary>
    ''' Routes to Action.Requisition.
    ''' </summary>
    Public Sub SendToRequisition_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Requisition, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToRequisition_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Requisition, OutlookFunctions.Source.ContextMenu)
    End Sub
    Public Function SendToRequisition_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToRequisitionImage)
    End Function
#End Region

#Region "SendToPurchaseOrder"
    ''' <summary>
    ''' Visible under a validated connection with CopyToPurchaseOrder on.
    ''' </summary>
    Public Function SendToPurchaseOrder_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToPurchaseOrder
    End Function

    Public Function SendToPurchaseOrder_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(220)
    End Function

    Public Function SendToPurchaseOrder_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(221)
    End Function

    Public Function SendToPurchaseOrder_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(222)
    End Function

    ''' <summary>
    ''' Routes to Action.PurchaseOrder.
    ''' </summary>
    Public Sub SendToPurchaseOrder_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.PurchaseOrder, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToPurchaseOrder_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.PurchaseOrder, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToPurchaseOrder_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToPurchaseOrderImage)
    End Function
#End Region
#Region "SendToExhibitor"
    ''' <summary>
    ''' Visible under a validated connection with CopyToExhibitor on.
    ''' </summary>
    Public Function SendToExhibitor_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToExhibitor
    End Function
    Public Function SendToExhibitor_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(376)
    End Function

    Public Function SendToExhibitor_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(377)
    End Function

    Public Function SendToExhibitor_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(378)
    End Function

    ''' <summary>
    ''' Routes to Action.Exhibitor.
    ''' </summary>
    Public Sub SendToExhibitor_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Exhibitor, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToExhibitor_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Exhibitor, OutlookFunctions.Source.ContextMenu)
    End Sub

    Public Function SendToExhibitor_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        ' The resource used here is named SendToExhibitorFileImage, not following the SendToXImage
        ' pattern of the other buttons.
        Return ConvertImage.ImageToIPicture(My.Resources.SendToExhibitorFileImage)
    End Function
#End Region
#Region "SendToVoucher"
    ''' <summary>
    ''' Visible under a validated connection with CopyToVoucher on.
    ''' </summary>
    Public Function SendToVoucher_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToVoucher

    End Function

    ''' <summary>
    ''' Routes to Action.Voucher.
    ''' </summary>
    Public Sub SendToVoucher_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Voucher, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToVoucher_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Voucher, OutlookFunctions.Source.ContextMenu)
    End Sub
    Public Function SendToVoucher_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(421)
    End Function

    Public Function SendToVoucher_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(422)
    End Function

    Public Function SendToVoucher_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(423)
    End Function
    Public Function SendToVoucher_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        ' The resource is named SendToVoucher, without the Image suffix the other targets use.
        Return ConvertImage.ImageToIPicture(My.Resources.SendToVoucher)
    End Function
#End Region
#Region "SendToInvoice"
    ''' <summary>
    ''' Visible under a validated connection with CopyToInvoice on.
    ''' </summary>
    Public Function SendToInvoice_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToInvoice
    End Function

    ''' <summary>
    ''' Routes to Action.Invoice.
    ''' </summary>
    Public Sub SendToInvoice_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Invoice, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToInvoice_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.Invoice, OutlookFunctions.Source.ContextMenu)
    End Sub
    Public Function SendToInvoice_GetLabel(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(429)
    End Function

    Public Function SendToInvoice_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(430)
    End Function

    Public Function SendToInvoice_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(431)
    End Function
    Public Function SendToInvoice_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        Return ConvertImage.ImageToIPicture(My.Resources.SendToInvoice)
    End Function
#End Region

#Region "SendToEventSuite"
    ''' <summary>
    ''' Visible under a validated connection with CopyToEventSuite on.
    ''' </summary>
    Public Function SendToEventSuite_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOffice.IsConnectionValidated AndAlso USIOutlook.Settings.CopyToEventSuite
    End Function

    ''' <summary>
    ''' Office resolves onAction by this exact method name, so the XML attribute and this name must
    ''' be renamed together.
    ''' </summary>
    Public Sub SentToEventSuite_Click(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.EventSuite, OutlookFunctions.Source.Ribbon)
    End Sub

    Public Sub SendToEventSuite_ContextMenuItemClick(ByVal control As IRibbonControl)
        mobjFunctions.Open(OutlookFunctions.Action.EventSuite, OutlookFunctions.Source.ContextMenu)
    End Sub
    Public Function SendToEventSuite_GetLabel(ByVal control As IRibbonControl) As String
        ' These three texts are literal strings, not phrase lookups, so they do not change with
        ' the phrase table.
        Return "Copy To Event Suite"
    End Function

    Public Function SendToEventSuite_GetScreenTip(ByVal control As IRibbonControl) As String
        Return "X ES Screen Tip"
    End Function

    Public Function SendToEventSuite_GetSuperTip(ByVal control As IRibbonControl) As String
        Return "X ES Super Tip"
    End Function
    Public Function SendToEventSuite_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        ' Uses the SendToInvoice resource image.
        Return ConvertImage.ImageToIPicture(My.Resources.SendToInvoice)
    End Function
#End Region

#Region "Toggle Finder Pane"
    ''' <summary>
    ''' This toggle shows only for inspectors tracked in InspectorWrappers, when at least one space
    ''' code is configured and the item is a meeting or has an Bratelin event.
    ''' ToggleSpacePane_GetVisible uses the same rule, so both toggles appear and disappear
    ''' together.
    ''' </summary>
    Public Function ToggleFinderPane_GetVisible(ByVal control As IRibbonControl) As Boolean
        ' The control context must be an inspector found in InspectorWrappers; HasItems is checked
        ' first, so an empty dictionary returns False without a key lookup.
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim dicInspectors As Dictionary(Of Outlook.Inspector, InspectorWrapper) = Globals.ThisAddIn.InspectorWrappers
        If objInsp.IsConstructed AndAlso dicInspectors.HasItems AndAlso dicInspectors.ContainsKey(objInsp) Then
            Dim objInspector As InspectorWrapper = dicInspectors(objInsp)
            ' All three must hold: the wrapper exists, SpaceCodes has at least one entry and the
            ' Meeting is a meeting or has an event; with no space codes configured the toggle
            ' stays hidden for every item.
            If objInspector.IsConstructed AndAlso USIOutlook.Settings.SpaceCodes.HasItems AndAlso (objInspector.Meeting.IsMeeting OrElse objInspector.Meeting.HasBratelinEvent) Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Function ToggleFinderPane_GetLabel(ByVal control As IRibbonControl) As String
        ' Label and tip texts come from the phrase table; screen tip and super tip share one id
        ' and show the same text.
        Return USIOutlook.Phrases.LookUp(337)
    End Function

    Public Function ToggleFinderPane_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(338)
    End Function

    Public Function ToggleFinderPane_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(338)
    End Function

    ''' <summary>
    ''' Office calls this when the user flips the toggle, with isPressed carrying the new state; the
    ''' pane follows it directly, and the choice is written to settings so it persists.
    ''' </summary>
    Public Sub OnToggleFinderPane(ByVal control As IRibbonControl, ByVal isPressed As Boolean)
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim dicInspectors As Dictionary(Of Outlook.Inspector, InspectorWrapper) = Globals.ThisAddIn.InspectorWrappers
        If objInsp.IsConstructed AndAlso dicInspectors.HasItems Then
            Dim objInspector As InspectorWrapper = dicInspectors(objInsp)
            If objInspector.IsConstructed Then
                ' Each tracked inspector owns its own finder pane, so toggling one window does not
                ' change the pane in another open window.
                Dim objFinderTaskPane As Microsoft.Office.Tools.CustomTaskPane = objInspector.FinderTaskPane
                If objFinderTaskPane.IsConstructed Then
                    objFinderTaskPane.Visible = isPressed
                    ' The preference is saved right away with Settings.Save, so it persists even
                    ' if Outlook closes without another save.
                    USIOutlook.Settings.ShowSpaceFinder = isPressed
                    USIOutlook.Settings.Save()
                    ' The suggested-time load runs only when the pane is now visible and the
                    ' appointment carries at least one user property; hiding the pane skips it.
                    If objFinderTaskPane.Visible AndAlso objInspector.AppointmentItem.IsConstructed AndAlso objInspector.AppointmentItem.UserProperties.HasItems Then
                        ' Space from the wrapped Meeting is passed as the first argument to
                        ' LoadSuggestedTime.
                        Dim strEventCode As String = objInspector.Meeting.Space
                        objInspector.FinderControl.LoadSuggestedTime(strEventCode, "") 'not sure if the actual sequence is event time and then layout or layout and then event time, so leaving blank for now.
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports the finder pane's live Visible state, not the ShowSpaceFinder setting, so the toggle
    ''' matches what this window actually shows.
    ''' </summary>
    Public Function ToggleFinderPane_GetPressed(ByVal control As IRibbonControl) As Boolean
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim dicInspectors As Dictionary(Of Outlook.Inspector, InspectorWrapper) = Globals.ThisAddIn.InspectorWrappers
        If objInsp.IsConstructed AndAlso dicInspectors.HasItems AndAlso
            dicInspectors.ContainsKey(objInsp) Then
            Dim objInspector As InspectorWrapper = dicInspectors(objInsp)
            If objInspector.IsConstructed Then
                Dim objCustomTaskPane As Microsoft.Office.Tools.CustomTaskPane = objInspector.FinderTaskPane
                ' If the wrapper has no finder pane, the toggle reads as not pressed.
                Return objCustomTaskPane.IsConstructed AndAlso objCustomTaskPane.Visible
            End If
        End If
        Return False
    End Function

#End Region

#Region "Toggle Space Pane"
    ''' <summary>
    ''' Same visibility rule as ToggleFinderPane_GetVisible; a change to one should be mirrored in
    ''' the other to keep the pair in step.
    ''' </summary>
    Public Function ToggleSpacePane_GetVisible(ByVal control As IRibbonControl) As Boolean
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim dicInspectors As Dictionary(Of Outlook.Inspector, InspectorWrapper) = Globals.ThisAddIn.InspectorWrappers
        If objInsp.IsConstructed AndAlso dicInspectors.HasItems AndAlso dicInspectors.ContainsKey(objInsp) Then
            Dim objInspector As InspectorWrapper = dicInspectors(objInsp)
            If objInspector.IsConstructed AndAlso USIOutlook.Settings.SpaceCodes.HasItems AndAlso (objInspector.Meeting.IsMeeting OrElse objInspector.Meeting.HasBratelinEvent) Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Function ToggleSpacePane_GetLabel(ByVal control As IRibbonControl) As String
        ' Screen tip and super tip of this toggle share one phrase id.
        Return USIOutlook.Phrases.LookUp(354)
    End Function

    Public Function ToggleSpacePane_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(355)
    End Function

    Public Function ToggleSpacePane_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(355)
    End Function

    ''' <summary>
    ''' Unlike the finder toggle, this checks ContainsKey before reading the dictionary, so an
    ''' untracked inspector makes the call do nothing.
    ''' </summary>
    Public Sub OnToggleSpacePane(ByVal control As IRibbonControl, ByVal isPressed As Boolean)
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim dicInspectors As Dictionary(Of Outlook.Inspector, InspectorWrapper) = Globals.ThisAddIn.InspectorWrappers
        If objInsp.IsConstructed AndAlso dicInspectors.HasItems AndAlso dicInspectors.ContainsKey(objInsp) Then
            Dim objInspector As InspectorWrapper = dicInspectors(objInsp)
            If objInspector.IsConstructed Then
                Dim objSpaceTaskPane As Microsoft.Office.Tools.CustomTaskPane = objInspector.SpaceTaskPane
                If objSpaceTaskPane.IsConstructed Then
                    ' Only the pane of the inspector in the control context is shown or hidden.
                    objSpaceTaskPane.Visible = isPressed
                    ' The pane state is stored under ShowBratelinProperties and saved immediately.
                    USIOutlook.Settings.ShowBratelinProperties = isPressed
                    USIOutlook.Settings.Save()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like ToggleFinderPane_GetPressed, this reads SpaceTaskPane's live visibility instead of the
    ''' ShowBratelinProperties setting.
    ''' </summary>
    Public Function ToggleSpacePane_GetPressed(ByVal control As IRibbonControl) As Boolean
        Dim objInsp As Outlook.Inspector = TryCast(control.Context, Outlook.Inspector)
        Dim dicInspectors As Dictionary(Of Outlook.Inspector, InspectorWrapper) = Globals.ThisAddIn.InspectorWrappers
        If objInsp.IsConstructed AndAlso dicInspectors.HasItems AndAlso dicInspectors.ContainsKey(objInsp) Then
            Dim objInspector As InspectorWrapper = dicInspectors(objInsp)
            If objInspector.IsConstructed Then
                Dim objCustomTaskPane As Microsoft.Office.Tools.CustomTaskPane = objInspector.SpaceTaskPane
                Return objCustomTaskPane.IsConstructed AndAlso objCustomTaskPane.Visible
            End If
        End If
        Return False
    End Function

#End Region
#Region "Post Meeting to Bratelin"
    ''' <summary>
    ''' Visibility here reads IsConnectionValidated from USIOutlook, while the copy-to buttons read
    ''' it from USIOffice.
    ''' </summary>
    Function PostMeetingToBratelin_GetVisible(ByVal control As IRibbonControl) As Boolean
        Return USIOutlook.IsConnectionValidated ' dev 1718 enable only if connection is validated
    End Function
    Public Sub PostMeetingToBratelin_Click(ByVal control As IRibbonControl)
        ' Opens the post-meeting window through the shared OutlookFunctions instance, marked as
        ' coming from the ribbon.
        mobjFunctions.OpenPostMeetingWindow(OutlookFunctions.Source.Ribbon)
    End Sub
    Function PostMeetingToBratelin_GetLabel(ByVal control As IRibbonControl) As String
        ' Label from the phrase table; the tips below share another id.
        Return USIOutlook.Phrases.LookUp(438)
    End Function

    Function PostMeetingToBratelin_GetScreenTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(439)
    End Function
    Function PostMeetingToBratelin_GetSuperTip(ByVal control As IRibbonControl) As String
        Return USIOutlook.Phrases.LookUp(439)
    End Function
    Function PostMeetingToBratelin_GetImage(ByVal control As IRibbonControl) As stdole.IPictureDisp
        ' Uses the SendToInvoice resource image.
        Return ConvertImage.ImageToIPicture(My.Resources.SendToInvoice)
    End Function
#End Region


#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Returns the string representation of the specified resource. 
    ''' Note: If the resource is not found, a null reference is returned.
    ''' </summary>
    ''' <param name="resourceName"></param>
    ''' <remarks></remarks>
    ''' 
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        ' Looks in the assembly that contains this class, which is where the ribbon XML files are
        ' embedded.
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        ' Contains here is the LINQ extension on the name array and compares exact, case-sensitive
        ' strings; a miss skips straight to returning Nothing.
        If asm.GetManifestResourceNames().Contains(resourceName) Then
            ' Using disposes the reader and its underlying stream once the text has been read,
            ' including when ReadToEnd throws.
            Using reader As StreamReader = New StreamReader(asm.GetManifestResourceStream(resourceName))
                If reader IsNot Nothing Then
                    Return reader.ReadToEnd()
                End If
            End Using
        End If
        ' Reached when the name is not among the manifest resources; GetCustomUI then hands this
        ' Nothing to Office.
        Return Nothing
    End Function

    ''' <summary> 
    ''' This is for all the items that ought to show if any of them are selected. 
    ''' </summary> 
    ''' <returns></returns> 
    ''' 
    Private Shared Function CopyToEnabled() As Boolean
        ' The connection check comes first, so with no validated connection every CopyTo flag is
        ' ignored and the result is False; with the connection validated, one checked flag among
        ' the ones listed is enough. For example CopyToJob alone True gives True, which lets
        ' EBMS_GetVisible and Send_GetVisible show the group and menu for a mail item.
        Return USIOffice.IsConnectionValidated AndAlso (USIOutlook.Settings.CopyToAccount OrElse USIOutlook.Settings.CopyToContract OrElse USIOutlook.Settings.CopyToEvent OrElse USIOutlook.Settings.CopyToExhibitor OrElse
                                              USIOutlook.Settings.CopyToJob OrElse USIOutlook.Settings.CopyToMeeting OrElse USIOutlook.Settings.CopyToOpportunity OrElse USIOutlook.Settings.CopyToOrder OrElse
                                              USIOutlook.Settings.CopyToProject OrElse USIOutlook.Settings.CopyToPurchaseOrder OrElse USIOutlook.Settings.CopyToQuote OrElse USIOutlook.Settings.CopyToRequisition)
    End Function

#End Region

End Class
