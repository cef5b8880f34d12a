' Hooks the add-in into Outlook. At startup it builds a shared OutlookFunctions helper, takes the
' inspectors collection and the default calendar and Deleted Items folders, and wraps every
' appointment window already open; after that it subscribes to new inspectors and to item moves
' out of both folders. A linked meeting moved nowhere or into Deleted Items is cancelled through
' OutlookFunctions. One moved into the calendar is let through with a fresh OriginalValues
' snapshot only when it can save changes. On Office 2010 a mail item's context menu gets a row of
' copy-to buttons each time it opens; their Click handlers are attached once the buttons exist and
' detached when the menu closes, and each forwards to OutlookFunctions.Open with its own action.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Bratelin.Office
Imports Office = Microsoft.Office.Core


Partial Public Class ThisAddIn

  ''' <summary>
  ''' Keyed by the Inspector object, so there is one wrapper per open window. OnNewInspector checks
  ''' ContainsKey first, so the startup pass and the NewInspector event cannot add the same window
  ''' twice; Dictionary.Add would throw on a duplicate key.
  ''' </summary>
  Private mobjInspectorWrappers As New Dictionary(Of Outlook.Inspector, InspectorWrapper)
  ''' <summary>
  ''' Keyed by the appointment object. BeforeItemMove writes through the indexer, so a repeated move
  ''' back into the calendar replaces the entry instead of throwing.
  ''' </summary>
  Private mobjOriginalValues As New Dictionary(Of Outlook.AppointmentItem, OriginalValues)

  ''' <summary>
  ''' Its DoWork handler ignores both arguments, so ThisAddIn_Startup can call it directly with
  ''' Nothing for the event args.
  ''' </summary>
  Private WithEvents StartUpThread As New System.ComponentModel.BackgroundWorker

  ''' <summary>
  ''' The ribbon Office hands to ShareRibbon.OnLoad, shared so the inspector wrappers can refresh it.
  ''' </summary>
  Friend Shared mobjRibbon As Office.IRibbonUI

  ''' <summary>
  ''' Tells CommandBarHandlers whether to attach (Add) or detach (Remove) the Click handlers.
  ''' </summary>
  Private Enum Bar
    Add
    Remove
  End Enum

#Region " Public Members "

  ''' <summary>
  ''' Auto-implemented read-only properties that StartUpThread_DoWork fills through the backing
  ''' fields _mobjInspectors and _mobjCalendar. Both stay Nothing if startup throws before they are
  ''' assigned.
  ''' </summary>
  Public ReadOnly Property mobjInspectors As Outlook.Inspectors
  Public ReadOnly Property mobjCalendar As Outlook.Folder

  ''' <summary>
  ''' Returns the live dictionary, so callers that add or remove wrappers change the add-in's own
  ''' map.
  ''' </summary>
  Public ReadOnly Property InspectorWrappers As Dictionary(Of Outlook.Inspector, InspectorWrapper)
    Get
      Return mobjInspectorWrappers
    End Get
  End Property

  ''' <summary>
  ''' Returns the same dictionary BeforeItemMove writes snapshots into.
  ''' </summary>
  Public ReadOnly Property OriginalMeetingValues As Dictionary(Of Outlook.AppointmentItem, OriginalValues)
    Get
      Return mobjOriginalValues
    End Get
  End Property

#End Region

#Region " Private Members "

  ''' <summary>
  ''' Set when an item context menu opens and reset to Nothing when it closes, on Office 2010 only.
  ''' </summary>
  Private mobjLastSelection As Outlook.Selection
  Private mobjLastItem As OutlookItem

  ''' <summary>
  ''' One field per context-menu button. Each holds the button made for the most recent mail menu
  ''' until the next menu overwrites it, and CommandBarHandlers and SetSeparatorLine read them all.
  ''' </summary>
  Private mobjSendToAccount As Office.CommandBarButton
  Private mobjSendToOpportunity As Office.CommandBarButton
  Private mobjSendToProjects As Office.CommandBarButton
  Private mobjSendToMeeting As Office.CommandBarButton
  Private mobjSendToEvent As Office.CommandBarButton
  Private mobjSendToJob As Office.CommandBarButton
  Private mobjSendToOrder As Office.CommandBarButton
  Private mobjSendToContracts As Office.CommandBarButton
  Private mobjSendToQuotes As Office.CommandBarButton
  Private mobjSendToRequisition As Office.CommandBarButton
  Private mobjSendToPurchaseOrder As Office.CommandBarButton
  Private mobjSendToExhibitor As Office.CommandBarButton
  Private mobjSendToVoucher As Office.CommandBarButton
  Private mobjSendToInvoice As Office.CommandBarButton
  Private mobjSendToEventSuite As Office.CommandBarButton

#End Region

#Region " Events "

  ''' <summary>
  ''' Shared BeforeItemMove handler for both the calendar and Deleted Items. Setting the ByRef
  ''' cancel to True stops Outlook from carrying out the move.
  ''' </summary>
  Private Sub BeforeItemMove(Item As Object,
                             MoveTo As Outlook.MAPIFolder,
                             ByRef cancel As Boolean)

    Dim appointment As Outlook.AppointmentItem = Nothing
    Dim functions As OutlookFunctions = Nothing

    ' TryCast yields Nothing for mail, tasks and any other non-appointment item, so the Return
    ' below is the filter.
    appointment = TryCast(Item, Outlook.AppointmentItem)
    If appointment Is Nothing Then Return

    'create meeting wrapper object
    Dim meeting As New MeetingWrapper(appointment)

    ' Only meetings linked to an Bratelin event are acted on. All other moves pass through
    ' untouched.
    If meeting IsNot Nothing AndAlso meeting.HasBratelinEvent Then

      ' A Nothing destination is treated as a delete. Folders are compared by EntryID, which
      ' identifies a store folder whichever object reference was obtained for it.
      If (MoveTo Is Nothing) OrElse
         MoveTo.EntryID = mobjDeletedItems.EntryID Then
        'Meeting has been deleted

        If meeting.CanSaveChanges Then

          ' Built from the appointment's own Application rather than reusing the shared
          ' mobjFunctions.
          functions = New OutlookFunctions(appointment.Application)

          'Cancel the 
          functions.CancelMeetingInBratelin(cancel, appointment)
          ' HasBratelinEvent is read again after the meeting is cancelled. The event cancellation
          ' runs only if the link is still there at that point. The move's cancel flag is handed
          ' to both calls.
          If meeting.HasBratelinEvent Then
            functions.CancelBratelinEvent(cancel, appointment)
          End If
        End If

        'Destroy objects
        meeting = Nothing

      ElseIf MoveTo IsNot Nothing AndAlso
             MoveTo.EntryID = mobjCalendar.EntryID Then
        'Meeting is being moved back to the calendar
        'Attach Original values to item

        appointment = CType(Item, Outlook.AppointmentItem)

        If meeting.CanSaveChanges Then
          ' The MeetingWrapper above may already have added this appointment's snapshot, so it is
          ' replaced: a meeting that can save changes is moved back into the calendar.
          EBMS_Outlook_Add_in.Globals.ThisAddIn.mobjOriginalValues(appointment) = New OriginalValues(appointment)
        Else
          ' Setting cancel keeps a meeting that cannot save changes out of the calendar, and the
          ' user gets an information message built from phrases looked up by number.
          cancel = True
          USIOutlook.ShowMessage(USIOutlook.Phrases.LookUp(374),
                                 USIOutlook.Phrases.LookUp(390),
                                 MessageBoxIcon.Information)
        End If

        'Destroy objects
        meeting = Nothing
      End If
    End If
  End Sub

  ''' <summary>
  ''' The startup work runs on the UI thread, since it creates controls and uses the object model.
  ''' Then later inspectors are wrapped, and moves out of the calendar or Deleted Items are checked.
  ''' </summary>
  Private Sub ThisAddIn_Startup() Handles Me.Startup
    ' Fills mobjFunctions, the inspectors, the calendar and Deleted Items. A failure is logged and
    ' shown inside that call, so execution always continues here with whatever fields were set
    ' before the exception.
    StartUpThread_DoWork(StartUpThread, Nothing)
    ' If startup failed before the inspectors collection was assigned, no event handlers are
    ' attached.
    If mobjInspectors Is Nothing Then Return
    AddHandler mobjInspectors.NewInspector, AddressOf OnNewInspector
    AddHandler mobjCalendar.BeforeItemMove, AddressOf BeforeItemMove
    ' The cast is needed because BeforeItemMove is raised by the Folder type, while the field is
    ' typed as MAPIFolder.
    AddHandler CType(mobjDeletedItems, Outlook.Folder).BeforeItemMove, AddressOf BeforeItemMove
  End Sub

  Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
    ' Shutdown counterpart to the USIOutlook.Start call made during startup.
    USIOutlook.Shutdown()
  End Sub

  ''' <summary>
  ''' Only appointment windows are wrapped: the wrapper follows the meeting open in them.
  ''' </summary>
  Private Sub OnNewInspector(Inspector As Outlook.Inspector)
    ' CurrentItem is tested when the window appears; mail and other non-appointment windows never
    ' get a wrapper.
    If TypeOf Inspector.CurrentItem Is Outlook.AppointmentItem AndAlso Not mobjInspectorWrappers.ContainsKey(Inspector) Then
      mobjInspectorWrappers.Add(Inspector, New InspectorWrapper(Inspector))
    End If
  End Sub

  ''' <summary>
  ''' Forces a full collection and then blocks until pending finalizers have run, so runtime
  ''' wrappers of COM objects that are no longer referenced release them now.
  ''' </summary>
  Private Sub OnInspectorClosing()
    GC.Collect()
    GC.WaitForPendingFinalizers()
  End Sub

  ''' <summary>
  ''' Runs whenever Outlook builds its Options dialog, so a new page object is created each time.
  ''' </summary>
  Private Sub Application_OptionsPagesAdd(Pages As Outlook.PropertyPages) _
    Handles Application.OptionsPagesAdd

    Dim objPage As OutlookOptionPageBase

    'Add Property Page
    objPage = New EBMSPropertyPage
    objPage.Title = USIConstants.Bratelin
    Pages.Add(objPage, String.Empty)
  End Sub

  Private Sub Application_ContextMenuClose(ContextMenu As Outlook.OlContextMenu) _
    Handles Application.ContextMenuClose

    ' Only Office 2010 takes the command-bar route; on other versions both context-menu handlers
    ' do nothing.
    If USIOutlook.OfficeVersion = OfficeVersion.Version2010 Then
      mobjLastSelection = Nothing
      mobjLastItem = Nothing

      ' Pairs with the Bar.Add call at the end of CustomizeCommandBar, so a menu's buttons carry
      ' Click handlers only while that menu is open.
      CommandBarHandlers(Bar.Remove)
    End If
  End Sub

  Private Sub Application_ItemContextMenuDisplay(CommandBar As Microsoft.Office.Core.CommandBar,
                                                 Selection As Outlook.Selection) _
    Handles Application.ItemContextMenuDisplay

    If USIOutlook.OfficeVersion = OfficeVersion.Version2010 Then

      mobjLastSelection = Selection
      ' Selection is 1-based, so Selection(1) is the first selected item. With several items
      ' selected, only the first decides whether buttons are added.
      mobjLastItem = New OutlookItem(Selection(1))

      ' Buttons are added only when that first item is mail; other item classes get Outlook's own
      ' menu unchanged.
      If mobjLastItem.Class = Outlook.OlObjectClass.olMail Then
        CustomizeCommandBar(CommandBar)
      End If
    End If
  End Sub

#End Region

#Region " Methods "

#Region " Constructors and Initializers "

  ''' <summary>
  ''' The order of the Add calls is the order of the buttons in the menu. SetSeparatorLine must run
  ''' after all of them because it reads each button's Visible, and handlers are attached last, once
  ''' every field points at a new button.
  ''' </summary>
  Private Sub CustomizeCommandBar(CommandBar As Microsoft.Office.Core.CommandBar)

    AddSendToAccount(CommandBar)
    AddSendToOpportunity(CommandBar)
    AddSendToProject(CommandBar)
    AddSendToMeeting(CommandBar)
    AddSendToEvent(CommandBar)
    AddSendToJob(CommandBar)
    AddSendToOrder(CommandBar)
    AddSendToContract(CommandBar)
    AddSendToQuote(CommandBar)
    AddSendToExhibitor(CommandBar)
    AddSendToRequisition(CommandBar)
    AddSendToPurchaseOrder(CommandBar)
    AddSendToVoucher(CommandBar)
    AddSendToInvoice(CommandBar)
    AddSendToEventSuite(CommandBar)

    SetSeparatorLine()

    CommandBarHandlers(Bar.Add)
  End Sub

  ''' <summary>
  ''' Visible is forced to False unless the connection is validated. For example, a button whose
  ''' setting is True still stays hidden while USIOffice.IsConnectionValidated is False.
  ''' </summary>
  Private Sub SetCommandBarButton(aobjButton As Office.CommandBarButton,
                                  astrCaption As String,
                                  ablnVisible As Boolean,
                                  aobjImage As stdole.IPictureDisp,
                                  aobjMask As stdole.IPictureDisp)

    aobjButton.Caption = astrCaption
    aobjButton.Visible = ablnVisible AndAlso
                         USIOffice.IsConnectionValidated
    aobjButton.Style = Microsoft.Office.Core.MsoButtonStyle.msoButtonIconAndCaption
    aobjButton.Picture = aobjImage
    aobjButton.Mask = aobjMask
  End Sub

  Private Sub AddSendToAccount(CommandBar As Microsoft.Office.Core.CommandBar)
    ' Controls.Add appends a new button at the end of the menu each time it opens, and the field
    ' is overwritten with it.
    mobjSendToAccount = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToAccount,
                        USIOutlook.Phrases.LookUp(129),
                        USIOutlook.Settings.CopyToAccount,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToAccountPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToAccountMask))
  End Sub

  Private Sub AddSendToOpportunity(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToOpportunity = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToOpportunity,
                        USIOutlook.Phrases.LookUp(214),
                        USIOutlook.Settings.CopyToOpportunity,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToOpportunityPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToOpportunityMask))
  End Sub

  Private Sub AddSendToProject(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToProjects = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToProjects,
                        USIOutlook.Phrases.LookUp(329),
                        USIOutlook.Settings.CopyToProject,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToProjectPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToProjectMask))
  End Sub

  Private Sub AddSendToMeeting(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToMeeting = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToMeeting,
                        USIOutlook.Phrases.LookUp(190),
                        USIOutlook.Settings.CopyToMeeting,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToMeetingPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToMeetingMask))
  End Sub

  Private Sub AddSendToEvent(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToEvent = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToEvent,
                        USIOutlook.Phrases.LookUp(132),
                        USIOutlook.Settings.CopyToEvent,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToEventPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToEventMask))
  End Sub

  Private Sub AddSendToJob(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToJob = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToJob,
                        USIOutlook.Phrases.LookUp(229),
                        USIOutlook.Settings.CopyToJob,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToJobPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToJobMask))
  End Sub

  Private Sub AddSendToOrder(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToOrder = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToOrder,
                        USIOutlook.Phrases.LookUp(196),
                        USIOutlook.Settings.CopyToOrder,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToOrderPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToOrderMask))
  End Sub

  Private Sub AddSendToRequisition(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToRequisition = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToRequisition,
                        USIOutlook.Phrases.LookUp(217),
                        USIOutlook.Settings.CopyToRequisition,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToRequisitionPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToRequisitionMask))
  End Sub

  Private Sub AddSendToPurchaseOrder(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToPurchaseOrder = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToPurchaseOrder,
                        USIOutlook.Phrases.LookUp(220),
                        USIOutlook.Settings.CopyToPurchaseOrder,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToPurchaseOrderPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToPurchaseOrderMask))
  End Sub

  Private Sub AddSendToQuote(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToQuotes = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToQuotes,
                        USIOutlook.Phrases.LookUp(233),
                        USIOutlook.Settings.CopyToQuote,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToQuotePicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToQuoteMask))
  End Sub

  Private Sub AddSendToContract(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToContracts = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToContracts,
                        USIOutlook.Phrases.LookUp(237),
                        USIOutlook.Settings.CopyToContract,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToContractPicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToContractMask))
  End Sub

  Private Sub AddSendToExhibitor(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToExhibitor = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToExhibitor,
                        USIOutlook.Phrases.LookUp(376),
                        USIOutlook.Settings.CopyToExhibitor,
                        ConvertImage.ImageToIPicture(My.Resources.CopyToExhibitorFilePicture),
                        ConvertImage.ImageToIPicture(My.Resources.CopyToExhibitorFileMask))
  End Sub

  Private Sub AddSendToVoucher(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToVoucher = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToVoucher,
                        USIOutlook.Phrases.LookUp(421),
                        USIOutlook.Settings.CopyToVoucher,
                        ConvertImage.ImageToIPicture(My.Resources.SendToVoucher),
                        ConvertImage.ImageToIPicture(My.Resources.SendToVoucher))
  End Sub

  Private Sub AddSendToInvoice(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToInvoice = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    SetCommandBarButton(mobjSendToInvoice,
                        USIOutlook.Phrases.LookUp(429),
                        USIOutlook.Settings.CopyToInvoice,
                        ConvertImage.ImageToIPicture(My.Resources.SendToInvoice),
                        ConvertImage.ImageToIPicture(My.Resources.SendToInvoice))
  End Sub

  Private Sub AddSendToEventSuite(CommandBar As Microsoft.Office.Core.CommandBar)
    mobjSendToEventSuite = CommandBar.Controls.Add(Type:=Office.MsoControlType.msoControlButton)
    ' Unlike the other buttons, the caption is a fixed string and does not come from
    ' Phrases.LookUp.
    SetCommandBarButton(mobjSendToEventSuite,
                        "Copy to Event Suite",
                        USIOutlook.Settings.CopyToEventSuite,
                        ConvertImage.ImageToIPicture(My.Resources.SendToInvoice),
                        ConvertImage.ImageToIPicture(My.Resources.SendToInvoice))
  End Sub

  ''' <summary>
  ''' Attaches or detaches the Click handlers of the buttons the last mail menu got.
  ''' </summary>
  Private Sub CommandBarHandlers(aenumBar As Bar)
    ' Buttons and handlers are paired by index, so both arrays must keep the same order and length
    ' (15). For example, index 9 is the requisition button paired with SendToRequisition_Click.
    Dim objButtons() As Office.CommandBarButton = {mobjSendToAccount, mobjSendToOpportunity, mobjSendToProjects, mobjSendToMeeting,
      mobjSendToEvent, mobjSendToJob, mobjSendToOrder, mobjSendToContracts, mobjSendToQuotes, mobjSendToRequisition,
      mobjSendToPurchaseOrder, mobjSendToExhibitor, mobjSendToVoucher, mobjSendToInvoice, mobjSendToEventSuite}
    Dim objHandlers() As Office._CommandBarButtonEvents_ClickEventHandler = {AddressOf SendToAccount_Click, AddressOf SendToOpportunity_Click,
      AddressOf SendToProject_Click, AddressOf SendToMeeting_Click, AddressOf SendToEvent_Click, AddressOf SendToJob_Click,
      AddressOf SendToOrder_Click, AddressOf SendToContract_Click, AddressOf SendToQuote_Click, AddressOf SendToRequisition_Click,
      AddressOf SendToPurchaseOrder_Click, AddressOf SendToExhibitor_Click, AddressOf SendToVoucher_Click, AddressOf SendToInvoice_Click,
      AddressOf SendToEventSuite_Click}

    For i As Integer = 0 To objButtons.Length - 1
      ' The fields are Nothing until the first mail menu has been built, so a close before that
      ' attaches or removes nothing.
      If objButtons(i) Is Nothing Then Continue For
      If aenumBar = Bar.Add Then
        AddHandler objButtons(i).Click, objHandlers(i)
      Else
        ' A delegate made again from AddressOf on the same method of the same instance equals the
        ' one added, so RemoveHandler finds and removes it.
        RemoveHandler objButtons(i).Click, objHandlers(i)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Marks the first visible button, in the order the buttons were added, with BeginGroup, so one
  ''' separator is drawn above the block. For example, if Account and Opportunity are hidden and
  ''' Projects is visible, the line sits above Projects. If no button is visible, no separator is
  ''' set.
  ''' </summary>
  Private Sub SetSeparatorLine()
    If mobjSendToAccount.Visible Then
      mobjSendToAccount.BeginGroup = True
    ElseIf mobjSendToOpportunity.Visible Then
      mobjSendToOpportunity.BeginGroup = True
    ElseIf mobjSendToProjects.Visible Then
      mobjSendToProjects.BeginGroup = True
    ElseIf mobjSendToMeeting.Visible Then
      mobjSendToMeeting.BeginGroup = True
    ElseIf mobjSendToEvent.Visible Then
      mobjSendToEvent.BeginGroup = True
    ElseIf mobjSendToJob.Visible Then
      mobjSendToJob.BeginGroup = True
    ElseIf mobjSendToOrder.Visible Then
      mobjSendToOrder.BeginGroup = True
    ElseIf mobjSendToContracts.Visible Then
      mobjSendToContracts.BeginGroup = True
    ElseIf mobjSendToQuotes.Visible Then
      mobjSendToQuotes.BeginGroup = True
    ElseIf mobjSendToExhibitor.Visible Then
      mobjSendToExhibitor.BeginGroup = True
    ElseIf mobjSendToRequisition.Visible Then
      mobjSendToRequisition.BeginGroup = True
    ElseIf mobjSendToPurchaseOrder.Visible Then
      mobjSendToPurchaseOrder.BeginGroup = True
    ElseIf mobjSendToVoucher.Visible Then
      mobjSendToVoucher.BeginGroup = True
    ElseIf mobjSendToInvoice.Visible Then
      mobjSendToInvoice.BeginGroup = True
    ElseIf mobjSendToEventSuite.Visible Then
      mobjSendToEventSuite.BeginGroup = True
    End If
  End Sub

#End Region

#Region " Event Handlers "

  Private Sub SendToEvent_Click(control As Office.CommandBarButton,
                                ByRef CancelDefault As Boolean)
    ' Like each Click handler below, this passes only its own action and the ContextMenu source to
    ' OutlookFunctions.Open; the clicked button and CancelDefault are left unused.
    mobjFunctions.Open(OutlookFunctions.Action.Events,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToJob_Click(control As Office.CommandBarButton,
                              ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Jobs,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToAccount_Click(control As Office.CommandBarButton,
                                  ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Accounts,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToOrder_Click(control As Office.CommandBarButton,
                                ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Orders,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToMeeting_Click(control As Office.CommandBarButton,
                                  ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Meetings,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToProject_Click(control As Office.CommandBarButton,
                                  ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Projects,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToOpportunity_Click(control As Office.CommandBarButton,
                                      ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Opportunity,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToPurchaseOrder_Click(control As Office.CommandBarButton,
                                        ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.PurchaseOrder,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToRequisition_Click(control As Office.CommandBarButton,
                                      ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Requisition,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToQuote_Click(control As Office.CommandBarButton,
                                ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Quote,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToContract_Click(control As Office.CommandBarButton,
                                   ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Contract,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToExhibitor_Click(control As Office.CommandBarButton,
                                    ByRef CancelDefault As Boolean)

    ' Skips the call when startup failed before mobjFunctions was created.
    If mobjFunctions IsNot Nothing Then
      mobjFunctions.Open(OutlookFunctions.Action.Exhibitor,
                         OutlookFunctions.Source.ContextMenu)
    End If
  End Sub

  Private Sub SendToVoucher_Click(control As Office.CommandBarButton,
                                  ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Voucher,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToInvoice_Click(control As Office.CommandBarButton,
                                  ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.Invoice,
                       OutlookFunctions.Source.ContextMenu)
  End Sub

  Private Sub SendToEventSuite_Click(control As Office.CommandBarButton,
                                     ByRef CancelDefault As Boolean)
    mobjFunctions.Open(OutlookFunctions.Action.EventSuite,
                       OutlookFunctions.Source.ContextMenu)
  End Sub
#End Region

#End Region

  ''' <summary>
  ''' Both are set in StartUpThread_DoWork. BeforeItemMove compares moves against mobjDeletedItems,
  ''' and every context-menu Click handler goes through mobjFunctions.
  ''' </summary>
  Private mobjDeletedItems As Outlook.MAPIFolder
  Private mobjFunctions As OutlookFunctions

  Private Sub StartUpThread_DoWork(sender As Object,
                                   e As System.ComponentModel.DoWorkEventArgs) _
    Handles StartUpThread.DoWork

    Dim folder As Outlook.MAPIFolder

    Try
      ' Runs before everything else in the Try. If it throws, the Catch first checks whether
      ' Phrases was constructed before using it for the message title.
      USIOutlook.Start(Application)

      'Set Functions used for processing Sends
      mobjFunctions = New OutlookFunctions(Application)

      'Assign inspectors
      _mobjInspectors = Application.Inspectors

      'Assign calendar object
      folder = Application.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
      ' Kept as a field so BeforeItemMove can compare the move target's EntryID with it.
      mobjDeletedItems = Application.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)
      _mobjCalendar = CType(folder, Outlook.Folder)

      ' Wraps appointment windows that were already open when the add-in loaded. NewInspector is
      ' subscribed only after this routine returns, so it only reports windows opened later.
      For Each objInspector As Outlook.Inspector In mobjInspectors
        OnNewInspector(objInspector)
      Next

    Catch ex As Exception

      OutlookErrorHandler.LogException(ex)

      ' When the phrase dictionary was never constructed, a fixed title is used instead, so the
      ' error can still be shown.
      If ClassModule.IsConstructed(Of AddIns.Interfaces.IUSIDictionary)(USIOutlook.Phrases) Then
        USIOutlook.ShowMessage(ex.ToString,
                               USIOutlook.Phrases.LookUp(289),
                               MessageBoxIcon.Error)
      Else
        USIOutlook.ShowMessage(ex.ToString,
                               "Bratelin Outlook Add-in Error",
                               MessageBoxIcon.Error)
      End If
    End Try
  End Sub


  ''' <summary>
  ''' Refreshes the ribbon's controls through ShareRibbon and does nothing until that ribbon object
  ''' has been constructed.
  ''' </summary>
  Public Sub InvalidateBratelinControls()

    If ClassModule.IsConstructed(Of ShareRibbon)(ribbon) Then
      ribbon.InvalidateBratelinControls()
    End If
  End Sub

End Class
