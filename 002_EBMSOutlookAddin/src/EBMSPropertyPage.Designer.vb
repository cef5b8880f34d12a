<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EBMSPropertyPage
    Inherits EBMS_Outlook_Add_in.OutlookOptionPageBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.objPanel = New EBMS_Outlook_Add_in.PropertyPageBackgroundPanel()
        Me.btnResetSettings = New System.Windows.Forms.Button()
        Me.labelBookingsOptions = New Bratelin.Office.labelLine()
        Me.buttonBookingsOptions = New System.Windows.Forms.Button()
        Me.labelBookingsDescription = New System.Windows.Forms.Label()
        Me.checkOrganizePrompt = New System.Windows.Forms.CheckBox()
        Me.lblDocManagement = New System.Windows.Forms.Label()
        Me.labelActualOrganization = New System.Windows.Forms.Label()
        Me.buttonOrganization = New System.Windows.Forms.Button()
        Me.labelOrganizationDescription = New System.Windows.Forms.Label()
        Me.labelOrganization = New Bratelin.Office.labelLine()
        Me.buttonConnections = New System.Windows.Forms.Button()
        Me.labelCopyToDescription = New System.Windows.Forms.Label()
        Me.labelEmailsDescription = New System.Windows.Forms.Label()
        Me.labelConnectionDescription = New System.Windows.Forms.Label()
        Me.labelConnection = New Bratelin.Office.labelLine()
        Me.labelCopyToOptions = New Bratelin.Office.labelLine()
        Me.checkIncludeAttachments = New System.Windows.Forms.CheckBox()
        Me.labelEmails = New Bratelin.Office.labelLine()
        Me.buttonCopyToOptions = New System.Windows.Forms.Button()
        Me.PictureBoxEmails = New System.Windows.Forms.PictureBox()
        Me.PictureBoxCopyTo = New System.Windows.Forms.PictureBox()
        Me.PictureBoxOrganization = New System.Windows.Forms.PictureBox()
        Me.PictureBoxConnection = New System.Windows.Forms.PictureBox()
        Me.PictureBoxBookings = New System.Windows.Forms.PictureBox()
        Me.OrganizationControlsThread = New System.ComponentModel.BackgroundWorker()
        Me.objPanel.SuspendLayout()
        CType(Me.PictureBoxEmails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxCopyTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxOrganization, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxBookings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'objPanel
        '
        Me.objPanel.AutoScroll = True
        Me.objPanel.BackColor = System.Drawing.Color.Transparent
        Me.objPanel.Controls.Add(Me.btnResetSettings)
        Me.objPanel.Controls.Add(Me.labelBookingsOptions)
        Me.objPanel.Controls.Add(Me.buttonBookingsOptions)
        Me.objPanel.Controls.Add(Me.labelBookingsDescription)
        Me.objPanel.Controls.Add(Me.checkOrganizePrompt)
        Me.objPanel.Controls.Add(Me.lblDocManagement)
        Me.objPanel.Controls.Add(Me.labelActualOrganization)
        Me.objPanel.Controls.Add(Me.buttonOrganization)
        Me.objPanel.Controls.Add(Me.labelOrganizationDescription)
        Me.objPanel.Controls.Add(Me.labelOrganization)
        Me.objPanel.Controls.Add(Me.buttonConnections)
        Me.objPanel.Controls.Add(Me.labelCopyToDescription)
        Me.objPanel.Controls.Add(Me.labelEmailsDescription)
        Me.objPanel.Controls.Add(Me.labelConnectionDescription)
        Me.objPanel.Controls.Add(Me.labelConnection)
        Me.objPanel.Controls.Add(Me.labelCopyToOptions)
        Me.objPanel.Controls.Add(Me.checkIncludeAttachments)
        Me.objPanel.Controls.Add(Me.labelEmails)
        Me.objPanel.Controls.Add(Me.buttonCopyToOptions)
        Me.objPanel.Controls.Add(Me.PictureBoxEmails)
        Me.objPanel.Controls.Add(Me.PictureBoxCopyTo)
        Me.objPanel.Controls.Add(Me.PictureBoxOrganization)
        Me.objPanel.Controls.Add(Me.PictureBoxConnection)
        Me.objPanel.Controls.Add(Me.PictureBoxBookings)
        Me.objPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.objPanel.Location = New System.Drawing.Point(0, 0)
        Me.objPanel.Name = "objPanel"
        Me.objPanel.Size = New System.Drawing.Size(500, 458)
        Me.objPanel.TabIndex = 0
        '
        'btnResetSettings
        '
        Me.btnResetSettings.Location = New System.Drawing.Point(114, 48)
        Me.btnResetSettings.Name = "btnResetSettings"
        Me.btnResetSettings.Size = New System.Drawing.Size(102, 23)
        Me.btnResetSettings.TabIndex = 60
        Me.btnResetSettings.Text = "Reset Settings"
        Me.btnResetSettings.UseVisualStyleBackColor = True
        Me.btnResetSettings.Visible = False
        '
        'labelBookingsOptions
        '
        Me.labelBookingsOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelBookingsOptions.BackColor = System.Drawing.Color.Transparent
        Me.labelBookingsOptions.DisplayValue = "Bookings"
        Me.labelBookingsOptions.Location = New System.Drawing.Point(3, 333)
        Me.labelBookingsOptions.Name = "labelBookingsOptions"
        Me.labelBookingsOptions.Size = New System.Drawing.Size(494, 18)
        Me.labelBookingsOptions.TabIndex = 56
        '
        'buttonBookingsOptions
        '
        Me.buttonBookingsOptions.Location = New System.Drawing.Point(279, 373)
        Me.buttonBookingsOptions.MinimumSize = New System.Drawing.Size(128, 23)
        Me.buttonBookingsOptions.Name = "buttonBookingsOptions"
        Me.buttonBookingsOptions.Size = New System.Drawing.Size(128, 23)
        Me.buttonBookingsOptions.TabIndex = 59
        Me.buttonBookingsOptions.Text = "Booking Options..."
        Me.buttonBookingsOptions.UseVisualStyleBackColor = True
        '
        'labelBookingsDescription
        '
        Me.labelBookingsDescription.Location = New System.Drawing.Point(54, 352)
        Me.labelBookingsDescription.Name = "labelBookingsDescription"
        Me.labelBookingsDescription.Size = New System.Drawing.Size(336, 18)
        Me.labelBookingsDescription.TabIndex = 57
        Me.labelBookingsDescription.Text = "Configure your Booking Options."
        '
        'checkOrganizePrompt
        '
        Me.checkOrganizePrompt.AutoSize = True
        Me.checkOrganizePrompt.Location = New System.Drawing.Point(61, 215)
        Me.checkOrganizePrompt.Name = "checkOrganizePrompt"
        Me.checkOrganizePrompt.Size = New System.Drawing.Size(346, 17)
        Me.checkOrganizePrompt.TabIndex = 51
        Me.checkOrganizePrompt.Text = "After copying Emails to a folder,  prompt me to organize them."
        Me.checkOrganizePrompt.UseVisualStyleBackColor = True
        '
        'lblDocManagement
        '
        Me.lblDocManagement.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocManagement.ForeColor = System.Drawing.Color.Red
        Me.lblDocManagement.Location = New System.Drawing.Point(54, 243)
        Me.lblDocManagement.Name = "lblDocManagement"
        Me.lblDocManagement.Size = New System.Drawing.Size(336, 18)
        Me.lblDocManagement.TabIndex = 50
        Me.lblDocManagement.Text = "Document Management needs to be turned on."
        Me.lblDocManagement.Visible = False
        '
        'labelActualOrganization
        '
        Me.labelActualOrganization.Location = New System.Drawing.Point(57, 123)
        Me.labelActualOrganization.Name = "labelActualOrganization"
        Me.labelActualOrganization.Size = New System.Drawing.Size(216, 18)
        Me.labelActualOrganization.TabIndex = 49
        '
        'buttonOrganization
        '
        Me.buttonOrganization.Location = New System.Drawing.Point(279, 120)
        Me.buttonOrganization.MinimumSize = New System.Drawing.Size(128, 23)
        Me.buttonOrganization.Name = "buttonOrganization"
        Me.buttonOrganization.Size = New System.Drawing.Size(128, 23)
        Me.buttonOrganization.TabIndex = 48
        Me.buttonOrganization.Text = "Organization..."
        Me.buttonOrganization.UseVisualStyleBackColor = True
        '
        'labelOrganizationDescription
        '
        Me.labelOrganizationDescription.Location = New System.Drawing.Point(54, 97)
        Me.labelOrganizationDescription.Name = "labelOrganizationDescription"
        Me.labelOrganizationDescription.Size = New System.Drawing.Size(336, 18)
        Me.labelOrganizationDescription.TabIndex = 47
        Me.labelOrganizationDescription.Text = "Once you have a connection, you can choose your organization."
        '
        'labelOrganization
        '
        Me.labelOrganization.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelOrganization.BackColor = System.Drawing.Color.Transparent
        Me.labelOrganization.DisplayValue = "Organization"
        Me.labelOrganization.Location = New System.Drawing.Point(3, 77)
        Me.labelOrganization.Name = "labelOrganization"
        Me.labelOrganization.Size = New System.Drawing.Size(494, 19)
        Me.labelOrganization.TabIndex = 46
        '
        'buttonConnections
        '
        Me.buttonConnections.Location = New System.Drawing.Point(279, 48)
        Me.buttonConnections.MinimumSize = New System.Drawing.Size(128, 23)
        Me.buttonConnections.Name = "buttonConnections"
        Me.buttonConnections.Size = New System.Drawing.Size(128, 23)
        Me.buttonConnections.TabIndex = 42
        Me.buttonConnections.Text = "Connection..."
        Me.buttonConnections.UseVisualStyleBackColor = True
        '
        'labelCopyToDescription
        '
        Me.labelCopyToDescription.Location = New System.Drawing.Point(54, 283)
        Me.labelCopyToDescription.Name = "labelCopyToDescription"
        Me.labelCopyToDescription.Size = New System.Drawing.Size(336, 18)
        Me.labelCopyToDescription.TabIndex = 39
        Me.labelCopyToDescription.Text = "Configure your Copy To Options."
        '
        'labelEmailsDescription
        '
        Me.labelEmailsDescription.Location = New System.Drawing.Point(54, 169)
        Me.labelEmailsDescription.Name = "labelEmailsDescription"
        Me.labelEmailsDescription.Size = New System.Drawing.Size(336, 18)
        Me.labelEmailsDescription.TabIndex = 37
        Me.labelEmailsDescription.Text = "Once you have a connection and specify an organization, you can customize how Ema" & _
    "ils are to Bratelin folders."
        '
        'labelConnectionDescription
        '
        Me.labelConnectionDescription.Location = New System.Drawing.Point(54, 26)
        Me.labelConnectionDescription.Name = "labelConnectionDescription"
        Me.labelConnectionDescription.Size = New System.Drawing.Size(336, 18)
        Me.labelConnectionDescription.TabIndex = 36
        Me.labelConnectionDescription.Text = "Configure your connection to the Bratelin Database."
        '
        'labelConnection
        '
        Me.labelConnection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelConnection.BackColor = System.Drawing.Color.Transparent
        Me.labelConnection.DisplayValue = "Connection"
        Me.labelConnection.Location = New System.Drawing.Point(3, 7)
        Me.labelConnection.Name = "labelConnection"
        Me.labelConnection.Size = New System.Drawing.Size(494, 18)
        Me.labelConnection.TabIndex = 34
        '
        'labelCopyToOptions
        '
        Me.labelCopyToOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelCopyToOptions.BackColor = System.Drawing.Color.Transparent
        Me.labelCopyToOptions.DisplayValue = "Copy To"
        Me.labelCopyToOptions.Location = New System.Drawing.Point(3, 264)
        Me.labelCopyToOptions.Name = "labelCopyToOptions"
        Me.labelCopyToOptions.Size = New System.Drawing.Size(494, 18)
        Me.labelCopyToOptions.TabIndex = 33
        '
        'checkIncludeAttachments
        '
        Me.checkIncludeAttachments.AutoSize = True
        Me.checkIncludeAttachments.Location = New System.Drawing.Point(61, 191)
        Me.checkIncludeAttachments.Name = "checkIncludeAttachments"
        Me.checkIncludeAttachments.Size = New System.Drawing.Size(118, 17)
        Me.checkIncludeAttachments.TabIndex = 29
        Me.checkIncludeAttachments.Text = "With Attachments"
        Me.checkIncludeAttachments.UseVisualStyleBackColor = True
        '
        'labelEmails
        '
        Me.labelEmails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelEmails.BackColor = System.Drawing.Color.Transparent
        Me.labelEmails.DisplayValue = "Emails"
        Me.labelEmails.Location = New System.Drawing.Point(3, 149)
        Me.labelEmails.Name = "labelEmails"
        Me.labelEmails.Size = New System.Drawing.Size(494, 19)
        Me.labelEmails.TabIndex = 32
        '
        'buttonCopyToOptions
        '
        Me.buttonCopyToOptions.Location = New System.Drawing.Point(279, 304)
        Me.buttonCopyToOptions.MinimumSize = New System.Drawing.Size(128, 23)
        Me.buttonCopyToOptions.Name = "buttonCopyToOptions"
        Me.buttonCopyToOptions.Size = New System.Drawing.Size(128, 23)
        Me.buttonCopyToOptions.TabIndex = 30
        Me.buttonCopyToOptions.Text = "Copy To Options..."
        Me.buttonCopyToOptions.UseVisualStyleBackColor = True
        '
        'PictureBoxEmails
        '
        Me.PictureBoxEmails.Image = My.Resources.Resources.Emails
        Me.PictureBoxEmails.Location = New System.Drawing.Point(9, 165)
        Me.PictureBoxEmails.Name = "PictureBoxEmails"
        Me.PictureBoxEmails.Size = New System.Drawing.Size(41, 33)
        Me.PictureBoxEmails.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxEmails.TabIndex = 55
        Me.PictureBoxEmails.TabStop = False
        '
        'PictureBoxCopyTo
        '
        Me.PictureBoxCopyTo.Image = My.Resources.Resources.Big_Icon
        Me.PictureBoxCopyTo.Location = New System.Drawing.Point(7, 279)
        Me.PictureBoxCopyTo.Name = "PictureBoxCopyTo"
        Me.PictureBoxCopyTo.Size = New System.Drawing.Size(45, 43)
        Me.PictureBoxCopyTo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxCopyTo.TabIndex = 52
        Me.PictureBoxCopyTo.TabStop = False
        '
        'PictureBoxOrganization
        '
        Me.PictureBoxOrganization.Image = My.Resources.Resources.Organization
        Me.PictureBoxOrganization.Location = New System.Drawing.Point(10, 93)
        Me.PictureBoxOrganization.Name = "PictureBoxOrganization"
        Me.PictureBoxOrganization.Size = New System.Drawing.Size(37, 43)
        Me.PictureBoxOrganization.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxOrganization.TabIndex = 54
        Me.PictureBoxOrganization.TabStop = False
        '
        'PictureBoxConnection
        '
        Me.PictureBoxConnection.Image = My.Resources.Resources.RibbonLogo
        Me.PictureBoxConnection.Location = New System.Drawing.Point(3, 21)
        Me.PictureBoxConnection.Name = "PictureBoxConnection"
        Me.PictureBoxConnection.Size = New System.Drawing.Size(52, 50)
        Me.PictureBoxConnection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxConnection.TabIndex = 53
        Me.PictureBoxConnection.TabStop = False
        '
        'PictureBoxBookings
        '
        Me.PictureBoxBookings.Image = My.Resources.Resources.Bookings
        Me.PictureBoxBookings.Location = New System.Drawing.Point(7, 348)
        Me.PictureBoxBookings.Name = "PictureBoxBookings"
        Me.PictureBoxBookings.Size = New System.Drawing.Size(45, 43)
        Me.PictureBoxBookings.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxBookings.TabIndex = 58
        Me.PictureBoxBookings.TabStop = False
        '
        'EBMSPropertyPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.objPanel)
        Me.Name = "EBMSPropertyPage"
        Me.Size = New System.Drawing.Size(500, 458)
        Me.Title = "Bratelin"
        Me.objPanel.ResumeLayout(False)
        Me.objPanel.PerformLayout()
        CType(Me.PictureBoxEmails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxCopyTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxOrganization, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxConnection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxBookings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents objPanel As PropertyPageBackgroundPanel
    Friend WithEvents labelConnection As Bratelin.Office.labelLine
    Friend WithEvents labelCopyToOptions As Bratelin.Office.labelLine
    Friend WithEvents checkIncludeAttachments As CheckBox
    Friend WithEvents labelEmails As Bratelin.Office.labelLine
    Friend WithEvents buttonCopyToOptions As Button
    Friend WithEvents labelConnectionDescription As Label
    Friend WithEvents labelEmailsDescription As Label
    Friend WithEvents labelCopyToDescription As Label
    Friend WithEvents buttonConnections As Button
    Friend WithEvents labelOrganizationDescription As Label
    Friend WithEvents labelOrganization As Bratelin.Office.labelLine
    Friend WithEvents labelActualOrganization As Label
    Friend WithEvents buttonOrganization As Button
    Friend WithEvents lblDocManagement As Label
    Friend WithEvents checkOrganizePrompt As CheckBox
    Friend WithEvents PictureBoxCopyTo As PictureBox
    Friend WithEvents PictureBoxConnection As PictureBox
    Friend WithEvents PictureBoxEmails As PictureBox
    Friend WithEvents PictureBoxOrganization As PictureBox
    Friend WithEvents labelBookingsDescription As Label
    Friend WithEvents PictureBoxBookings As PictureBox
    Friend WithEvents labelBookingsOptions As Bratelin.Office.labelLine
    Friend WithEvents buttonBookingsOptions As Button
    Friend WithEvents btnResetSettings As Button
    Private WithEvents OrganizationControlsThread As System.ComponentModel.BackgroundWorker
End Class
