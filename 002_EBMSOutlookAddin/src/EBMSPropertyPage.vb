''' <summary>
''' Builds an Outlook options page whose captions come from a phrase lookup, then enables, disables,
''' shows or hides its sections according to whether the connection is validated. Both the Load
''' event and the Connections button go through LoadSettings, which either runs
''' OnSuccessfulConnection (organization name, organization and Copy To sections, email options from
''' the document-management value, bookings by access) or DisableControls. Only the two email
''' checkboxes are saved, and their CheckedChanged handler marks the page dirty unless IsLoading is
''' set. The Connections, Copy To and Organization buttons refuse to open their dialogs while the
''' page is dirty and show a pending-changes message instead.
''' </summary>
Public Class EBMSPropertyPage
    Inherits OutlookOptionPageBase

    Public Sub New()
        InitializeComponent()
        ' The reset button is hidden here, so its click handler at the end of the class only runs
        ' if something makes the button visible again.
        btnResetSettings.Visible = False
        ' Each caption is fetched from the phrase table by numeric key, and the trailing comments
        ' name the phrase each key is meant to hold.
        labelConnection.DisplayValue = ObvaNix.Phrases.LookUp(154) 'CstrConnection
        labelConnectionDescription.Text = ObvaNix.Phrases.LookUp(152) '"Configure your connection to the Bratelin Database."
        buttonConnections.Text = ObvaNix.Phrases.LookUp(194) 'CstrConnection & "..."

        labelEmails.DisplayValue = ObvaNix.Phrases.LookUp(157) ' CstrEmails
        labelEmailsDescription.Text = ObvaNix.Phrases.LookUp(160) ' "Once you have a connection and specify an organization, you can customize how Emails are to Bratelin folders."
        checkIncludeAttachments.Text = ObvaNix.Phrases.LookUp(156) ' "With Attachments"
        checkOrganizePrompt.Text = ObvaNix.Phrases.LookUp(193) ' CstrAfterCopying

        labelCopyToOptions.DisplayValue = ObvaNix.Phrases.LookUp(163) ' CstrCopyTo
        labelCopyToDescription.Text = ObvaNix.Phrases.LookUp(210) ' "Configure your Copy To Options."
        buttonCopyToOptions.Text = ObvaNix.Phrases.LookUp(209) ' CstrCopyTo & CstrOptions & "..."

        labelOrganization.DisplayValue = ObvaNix.Phrases.LookUp(197) ' CstrOrganization
        labelOrganizationDescription.Text = ObvaNix.Phrases.LookUp(199) ' "Once you have a connection, you can choose your organization."
        buttonOrganization.Text = ObvaNix.Phrases.LookUp(200) ' CstrOrganization & "..."

        labelBookingsOptions.DisplayValue = ObvaNix.Phrases.LookUp(333) ' CstrBookings
        labelBookingsDescription.Text = ObvaNix.Phrases.LookUp(334) ' "Configure your Booking Options."
        buttonBookingsOptions.Text = ObvaNix.Phrases.LookUp(335) ' CstrBookings & CstrOptions & "..."
    End Sub
    Protected Overrides Sub OnSaveSettings()
        ''''''''''''''''''''''''''''''''''''''''''''''
        '---Save Property Page Settings  here----'
        ''''''''''''''''''''''''''''''''''''''''''''''
        ObvaNix.Settings.IncludeAttachments = checkIncludeAttachments.Checked
        ObvaNix.Settings.OrganizePrompt = checkOrganizePrompt.Checked
        ' Save runs after both checkbox values are copied into the settings object, so the two
        ' values are persisted together.
        ObvaNix.Settings.Save()


    End Sub

    Private Sub LoadSettings(ByVal ablnConnectionChanged As Boolean)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '--Load Property Page Settings and Initialize here---'
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Try
            If ObvaNix.IsConnectionValidated Then
                If ablnConnectionChanged Then
                    ' This runs only when called after the connection dialog, so the organization
                    ' code is taken from AddInManager before OnSuccessfulConnection reads
                    ' Settings.OrgCode for the name label.
                    ObvaNix.Settings.ChangOrgCode(AddIns.AddInManager.OrgCode)
                End If
                OnSuccessfulConnection()
            Else
                DisableControls()

            End If
        Catch ex As Exception
            ' The exception is logged and swallowed, so the page still opens, with its controls in
            ' whatever state they reached before the failure.
            OutlookErrorHandler.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handle succesful connection.
    ''' </summary>
    Private Sub OnSuccessfulConnection()
        SetOrganizationNameLabelText()
        SetOrganizationControlsHandler(True)
        SetCopyToControlsHandler(True)
        ' The loaded value is passed on as the action string, and SetDocumentControls enables the
        ' email options only for "Y".
        SetDocumentControls(AddIns.AddInManager.GetLoadedValue(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.LoadedValues.DocumentManagement))
        ' Bookings controls are hidden rather than disabled when the user has no access.
        SetBookingsControls(ObvaNix.HasAccessToBookings())
    End Sub
    ''' <summary>
    ''' Handle failed connection.
    ''' </summary>
    Private Sub OnFailedConnection()
        SetDocumentControls("N")
        SetBookingsControls(False)
    End Sub
    ''' <summary>
    ''' Disable certain controls
    ''' </summary>
    Private Sub DisableControls()
        ' Three steps are marshalled to the control's thread through Invoke. Order matters:
        ' SetDocumentControls("N") shows lblDocManagement, and the next call hides it again, so
        ' without a validated connection the label ends hidden.
        Invoke(Sub()
                   SetOrganizationControlsHandler(False)
               End Sub)
        SetDocumentControls("N")
        Invoke(Sub()
                   SetDocumentManagementLabelVisibilityHandler(False)
               End Sub)
        Invoke(Sub()
                   SetCopyToControlsHandler(False)
               End Sub)
        SetBookingsControls(False)
    End Sub

    Private Sub EBMSPropertyPage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '''''''''''''''''''''''''''''''''''''''''''''''''
        '-- Initialize the form on this Sub
        '''''''''''''''''''''''''''''''''''''''''''''''''
        IsLoading = True
        LoadSettings(False)
        IsLoading = False
    End Sub

    Private Sub Control_TextChanged(sender As Object, e As EventArgs) Handles _
 checkIncludeAttachments.CheckedChanged, checkOrganizePrompt.CheckedChanged
        '=====================================================================================
        'Dirty property is especially important, we want to ensure data is saved only when it 
        'needs to be saved.
        '=====================================================================================
        If IsLoading Then Return

        ' Only user changes reach this point, so the page is flagged as having unsaved changes.
        OnDirty(True)

    End Sub

    Private Sub buttonCopyToOptions_Click(sender As Object, e As EventArgs) Handles buttonCopyToOptions.Click
        '=====================================================================================
        'Handle a click on the Copy To Options button
        '=====================================================================================

        If Dirty Then
            ShowPendingChangesMessage()
            Return
        End If

        '==========================================================================
        'Load and display the dialog to collect copy to criteria
        '==========================================================================
        Using fmCopyToWindow As New CopyToWindow()
            fmCopyToWindow.ShowDialog()
        End Using

    End Sub

    Private Sub buttonConnections_Click(sender As Object, e As EventArgs) Handles buttonConnections.Click
        ' If the dialog opened with unsaved edits, LoadSettings(True) would reset the checkboxes
        ' from stored settings (or clear them) and the edits would be lost.
        If Dirty Then
            ShowPendingChangesMessage()
            Return
        End If
        ObvaNix.ShowConnectionSettings()
        ' The page is reloaded whatever the connection dialog returned.
        LoadSettings(True) 'True to signify connection changed.
    End Sub
    Private Sub ShowPendingChangesMessage()
        ' Both the message text and its caption come from the phrase table.
        ObvaNix.ShowMessage(ObvaNix.Phrases.LookUp(184),
                                   ObvaNix.Phrases.LookUp(207),
                                   MessageBoxIcon.Information)
    End Sub

    Private Sub buttonOrganization_Click(sender As Object, e As EventArgs) Handles buttonOrganization.Click
        If Dirty Then
            ShowPendingChangesMessage()
            Return
        End If
        Using fmOrganizationWindow As New OrganizationWindow()
            ' AndAlso short-circuits, so the dialog is never shown when AllowOpen returns False.
            ' On OK, the organization is reset from the newly saved code and the page is
            ' refreshed.
            If fmOrganizationWindow.AllowOpen() AndAlso fmOrganizationWindow.ShowDialog = DialogResult.OK Then
                AddIns.AddInManager.ResetOrg(ObvaNix.Settings.OrgCode)
                OnSuccessfulConnection()
            End If
        End Using
    End Sub
    Private Sub SetDocumentControls(astrAction As String)
        ' Setting the checkboxes below raises CheckedChanged, so IsLoading is raised to keep these
        ' programmatic changes from dirtying the page; it is cleared again at the end even when
        ' the caller had already set it.
        IsLoading = True
        Select Case astrAction
            ' With "Y", a stored IncludeAttachments of True leaves that box checked and enabled.
            ' Any other value, including an empty or missing one, clears and disables both boxes
            ' and shows lblDocManagement.
            Case "Y"
                labelEmails.Enabled = True
                PictureBoxEmails.Enabled = True
                labelEmailsDescription.Enabled = True
                checkOrganizePrompt.Checked = ObvaNix.Settings.OrganizePrompt
                checkOrganizePrompt.Enabled = True
                checkIncludeAttachments.Checked = ObvaNix.Settings.IncludeAttachments
                checkIncludeAttachments.Enabled = True
                SetDocumentManagementLabelVisibilityHandler(False)
            Case Else
                labelEmails.Enabled = False
                PictureBoxEmails.Enabled = False
                labelEmailsDescription.Enabled = False
                checkOrganizePrompt.Checked = False
                checkOrganizePrompt.Enabled = False
                checkIncludeAttachments.Checked = False
                checkIncludeAttachments.Enabled = False
                SetDocumentManagementLabelVisibilityHandler(True)
        End Select
        IsLoading = False
    End Sub
    Private Sub SetDocumentManagementLabelVisibilityHandler(ablnIsVisible As Boolean)
        lblDocManagement.Visible = ablnIsVisible
    End Sub
    Private Sub SetBookingsControls(ablnVisible As Boolean)
        ' All four bookings controls share one visibility flag.
        labelBookingsOptions.Visible = ablnVisible
        PictureBoxBookings.Visible = ablnVisible
        labelBookingsDescription.Visible = ablnVisible
        buttonBookingsOptions.Visible = ablnVisible

    End Sub
    ''' <summary>
    ''' Organization controls are only enabled or disabled, never hidden, unlike the bookings
    ''' controls.
    ''' </summary>
    Private Sub SetOrganizationControlsHandler(ablnEnabled As Boolean)
        labelOrganization.Enabled = ablnEnabled
        PictureBoxOrganization.Enabled = ablnEnabled
        labelOrganizationDescription.Enabled = ablnEnabled
        labelActualOrganization.Enabled = ablnEnabled
        buttonOrganization.Enabled = ablnEnabled
    End Sub
    ''' <summary>
    ''' Set the  label that diplays the organization name.
    ''' </summary>
    Private Sub SetOrganizationNameLabelText()
        ' The name is resolved from Settings.OrgCode, so it reflects any code set by ChangOrgCode
        ' or the organization dialog.
        labelActualOrganization.Text = AddIns.Util.AddInUtil.GetOrganizationName(ObvaNix.Settings.OrgCode)
    End Sub
    Private Sub SetCopyToControlsHandler(ablnEnabled As Boolean)
        labelCopyToOptions.Enabled = ablnEnabled
        PictureBoxCopyTo.Enabled = ablnEnabled
        labelCopyToDescription.Enabled = ablnEnabled
        buttonCopyToOptions.Enabled = ablnEnabled
    End Sub

    Private Sub buttonBookingsOptions_Click(sender As Object, e As EventArgs) Handles buttonBookingsOptions.Click
        ' The bookings dialog is shown modally; its result is not read and the page is not
        ' reloaded afterwards.
        Using objBookings As New SelectedSpacesWindow
            objBookings.ShowDialog()
        End Using
    End Sub

    Private Sub btnResetSettings_Click(sender As Object, e As EventArgs) Handles btnResetSettings.Click
        ' The confirmation text is literal rather than taken from the phrase table, and
        ' Settings.Reset runs only when the answer is Yes.
        If ObvaNix.ShowMessageDialog("Are you sure you want to reset your settings?", "Confirm Reset Settings", MessageBoxIcon.Question, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            ObvaNix.Settings.Reset()

        End If

    End Sub
End Class
