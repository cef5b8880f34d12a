''' <summary>
''' Lets the user choose which record types the copy-to settings cover, using fifteen checkboxes
''' that map one-to-one onto boolean settings. The constructor fills every caption from the phrase
''' table. The Load handler copies the stored settings into the boxes, and one shared handler marks
''' the form dirty when any box is toggled after loading. On OK, a dirty form writes all fifteen
''' values back, saves them and calls the add-in's invalidation hook before closing; a clean form
''' sets DialogResult to OK and closes without touching storage.
''' </summary>
Public Class CopyToWindow
    Inherits BaseSelectionWindow

    ''' <summary>
    ''' Set to True once any checkbox is toggled after loading and never reset here; it decides
    ''' whether OK writes the settings at all.
    ''' </summary>
    Private mblnChanges As Boolean
    ''' <summary>
    ''' True only while LoadSettings runs, so its Checked assignments are not mistaken for user
    ''' edits.
    ''' </summary>
    Private mblnLoading As Boolean

    Public Sub New()
        InitializeComponent()

        ' The explanation text joins a constant and a looked-up phrase with a single space.
        Me.labelExplanation.Text = Bratelin.Office.USIConstants.Bratelin & " " & USIOutlook.Phrases.LookUp(223)
        Me.Text = USIOutlook.Phrases.LookUp(208)
        Me.buttonOK.Text = USIOutlook.Phrases.LookUp(182)
        Me.buttonCancel.Text = USIOutlook.Phrases.LookUp(183)
        Me.labelCopyTo.DisplayValue = USIOutlook.Phrases.LookUp(163)
        Me.checkBoxAccount.Text = USIOutlook.Phrases.LookUp(164)
        Me.checkBoxOpportunity.Text = USIOutlook.Phrases.LookUp(211)
        Me.checkboxProject.Text = USIOutlook.Phrases.LookUp(327)
        Me.checkBoxMeeting.Text = USIOutlook.Phrases.LookUp(189)
        Me.checkBoxEvent.Text = USIOutlook.Phrases.LookUp(165)
        Me.checkBoxJob.Text = USIOutlook.Phrases.LookUp(228)
        Me.checkBoxContract.Text = USIOutlook.Phrases.LookUp(236)
        Me.checkBoxOrder.Text = USIOutlook.Phrases.LookUp(166)
        Me.checkBoxQuote.Text = USIOutlook.Phrases.LookUp(232)
        Me.checkboxExhibitor.Text = USIOutlook.Phrases.LookUp(375)
        Me.checkBoxRequisition.Text = USIOutlook.Phrases.LookUp(212)
        Me.checkBoxPurchaseOrder.Text = USIOutlook.Phrases.LookUp(213)
        Me.checkBoxVoucher.Text = USIOutlook.Phrases.LookUp(420)
        Me.checkBoxInvoice.Text = USIOutlook.Phrases.LookUp(416)
        ' This is the only caption written as a literal, so it stays the same whatever the phrase
        ' table returns.
        Me.checkBoxEventSuite.Text = "Event Suite"
    End Sub

#Region "Event Handlers"
    Private Sub CopyToWindow_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Setting Checked in LoadSettings raises CheckedChanged, so this flag must be set before
        ' the load and cleared after it; otherwise opening the window would mark it dirty and
        ' force a save on OK.
        Me.mblnLoading = True
        LoadSettings()
        Me.mblnLoading = False
    End Sub

    Private Sub checkBoxes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkBoxAccount.CheckedChanged, _
      checkBoxContract.CheckedChanged, checkBoxEvent.CheckedChanged, checkBoxJob.CheckedChanged, checkBoxMeeting.CheckedChanged, _
      checkBoxOpportunity.CheckedChanged, checkBoxOrder.CheckedChanged, checkBoxPurchaseOrder.CheckedChanged, checkboxExhibitor.CheckedChanged, _
      checkBoxQuote.CheckedChanged, checkBoxRequisition.CheckedChanged, checkboxProject.CheckedChanged, checkBoxVoucher.CheckedChanged, _
      checkBoxInvoice.CheckedChanged, checkBoxEventSuite.CheckedChanged
        ' Toggling a box and then toggling it back still counts as a change, so OK saves even when
        ' the net values are unchanged.
        If Not Me.mblnLoading Then Me.mblnChanges = True
    End Sub

    Private Sub buttonOK_Click(sender As System.Object, e As System.EventArgs) Handles buttonOK.Click
        ' If SaveChanges throws, the exception leaves this handler and OnOkClose is not called.
        If Me.mblnChanges Then
            If SaveChanges() Then
                OnOkClose()
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            OnOkClose()
        End If
    End Sub
#End Region

#Region "Private Methods"
    Private Sub LoadSettings()
        ' The order of these assignments does not matter, because each box reads only its own
        ' setting.
        Me.checkBoxAccount.Checked = USIOutlook.Settings.CopyToAccount
        Me.checkBoxOpportunity.Checked = USIOutlook.Settings.CopyToOpportunity
        Me.checkboxProject.Checked = USIOutlook.Settings.CopyToProject
        Me.checkBoxMeeting.Checked = USIOutlook.Settings.CopyToMeeting
        Me.checkBoxEvent.Checked = USIOutlook.Settings.CopyToEvent
        Me.checkBoxJob.Checked = USIOutlook.Settings.CopyToJob
        Me.checkBoxOrder.Checked = USIOutlook.Settings.CopyToOrder
        Me.checkBoxContract.Checked = USIOutlook.Settings.CopyToContract
        Me.checkBoxQuote.Checked = USIOutlook.Settings.CopyToQuote
        Me.checkBoxRequisition.Checked = USIOutlook.Settings.CopyToRequisition
        Me.checkBoxPurchaseOrder.Checked = USIOutlook.Settings.CopyToPurchaseOrder
        Me.checkboxExhibitor.Checked = USIOutlook.Settings.CopyToExhibitor
        Me.checkBoxVoucher.Checked = USIOutlook.Settings.CopyToVoucher
        Me.checkBoxInvoice.Checked = USIOutlook.Settings.CopyToInvoice
        Me.checkBoxEventSuite.Checked = USIOutlook.Settings.CopyToEventSuite
    End Sub

    ''' <summary>
    ''' This either returns True or lets an exception escape. The Finally block clears the wait
    ''' cursor in both cases.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Try
            Me.UseWaitCursor = True

            USIOutlook.Settings.CopyToAccount = Me.checkBoxAccount.Checked
            USIOutlook.Settings.CopyToOpportunity = Me.checkBoxOpportunity.Checked
            USIOutlook.Settings.CopyToProject = Me.checkboxProject.Checked
            USIOutlook.Settings.CopyToMeeting = Me.checkBoxMeeting.Checked
            USIOutlook.Settings.CopyToEvent = Me.checkBoxEvent.Checked
            USIOutlook.Settings.CopyToJob = Me.checkBoxJob.Checked
            USIOutlook.Settings.CopyToOrder = Me.checkBoxOrder.Checked
            USIOutlook.Settings.CopyToContract = Me.checkBoxContract.Checked
            USIOutlook.Settings.CopyToQuote = Me.checkBoxQuote.Checked
            USIOutlook.Settings.CopyToRequisition = Me.checkBoxRequisition.Checked
            USIOutlook.Settings.CopyToPurchaseOrder = Me.checkBoxPurchaseOrder.Checked
            USIOutlook.Settings.CopyToExhibitor = Me.checkboxExhibitor.Checked
            USIOutlook.Settings.CopyToVoucher = Me.checkBoxVoucher.Checked
            USIOutlook.Settings.CopyToInvoice = Me.checkBoxInvoice.Checked
            USIOutlook.Settings.CopyToEventSuite = Me.checkBoxEventSuite.Checked
            ' All fifteen values are assigned before this point, so this single call persists them
            ' together.
            USIOutlook.Settings.Save()

            ' This line is reached only after Save returns without throwing.
            Globals.ThisAddIn.InvalidateBratelinControls()

            Return True
        Finally
            Me.UseWaitCursor = False
        End Try
    End Function
#End Region

End Class
