<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdMainWindow
    Inherits USIExcelBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents picToolbar As System.Windows.Forms.PictureBox
    Friend WithEvents picCustomerLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblOrgName As System.Windows.Forms.Label
    Friend WithEvents panCommandBar As System.Windows.Forms.Panel
    Friend WithEvents panPopup As System.Windows.Forms.Panel
    Friend WithEvents lblBorder As System.Windows.Forms.Label
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents mnuSeparator1 As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lblOrgBackGround As System.Windows.Forms.Label
    Friend WithEvents objTimer As System.Windows.Forms.Timer
    Friend WithEvents objLicenseCheck As System.Windows.Forms.Timer
    Friend WithEvents objNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuContext As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuOpenEBMSMainMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdMainWindow))
        Me.picToolbar = New System.Windows.Forms.PictureBox()
        Me.lblBorder = New System.Windows.Forms.Label()
        Me.panPopup = New System.Windows.Forms.Panel()
        Me.mnuSeparator1 = New System.Windows.Forms.MenuItem()
        Me.lblOrgName = New System.Windows.Forms.Label()
        Me.panCommandBar = New System.Windows.Forms.Panel()
        Me.picCustomerLogo = New System.Windows.Forms.PictureBox()
        Me.lblOrgBackGround = New System.Windows.Forms.Label()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.objTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.objLicenseCheck = New System.Windows.Forms.Timer(Me.components)
        Me.objNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuContext = New System.Windows.Forms.ContextMenu()
        Me.mnuOpenEBMSMainMenu = New System.Windows.Forms.MenuItem()
        Me.mnuSep = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        CType(Me.picToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPopup.SuspendLayout()
        Me.panCommandBar.SuspendLayout()
        CType(Me.picCustomerLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picToolbar
        '
        Me.picToolbar.BackColor = System.Drawing.SystemColors.Control
        Me.picToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.picToolbar.Location = New System.Drawing.Point(0, 0)
        Me.picToolbar.Name = "picToolbar"
        Me.picToolbar.Size = New System.Drawing.Size(969, 26)
        Me.picToolbar.TabIndex = 0
        Me.picToolbar.TabStop = False
        '
        'lblBorder
        '
        Me.lblBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblBorder.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblBorder.Location = New System.Drawing.Point(0, 0)
        Me.lblBorder.Name = "lblBorder"
        Me.lblBorder.Size = New System.Drawing.Size(3, 540)
        Me.lblBorder.TabIndex = 8
        '
        'panPopup
        '
        Me.panPopup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPopup.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panPopup.Controls.Add(Me.lblBorder)
        Me.panPopup.Location = New System.Drawing.Point(0, 155)
        Me.panPopup.Name = "panPopup"
        Me.panPopup.Size = New System.Drawing.Size(141, 540)
        Me.panPopup.TabIndex = 7
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Index = -1
        Me.mnuSeparator1.Text = "-"
        '
        'lblOrgName
        '
        Me.lblOrgName.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblOrgName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrgName.ForeColor = System.Drawing.Color.Black
        Me.lblOrgName.Location = New System.Drawing.Point(0, 96)
        Me.lblOrgName.Name = "lblOrgName"
        Me.lblOrgName.Size = New System.Drawing.Size(144, 56)
        Me.lblOrgName.TabIndex = 6
        Me.lblOrgName.Tag = ""
        Me.lblOrgName.Text = "Organization Name (Code)"
        Me.lblOrgName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panCommandBar
        '
        Me.panCommandBar.BackColor = System.Drawing.Color.White
        Me.panCommandBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panCommandBar.Controls.Add(Me.picCustomerLogo)
        Me.panCommandBar.Controls.Add(Me.lblOrgName)
        Me.panCommandBar.Controls.Add(Me.panPopup)
        Me.panCommandBar.Controls.Add(Me.lblOrgBackGround)
        Me.panCommandBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.panCommandBar.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.panCommandBar.Location = New System.Drawing.Point(0, 26)
        Me.panCommandBar.Name = "panCommandBar"
        Me.panCommandBar.Size = New System.Drawing.Size(145, 699)
        Me.panCommandBar.TabIndex = 0
        '
        'picCustomerLogo
        '
        Me.picCustomerLogo.BackColor = System.Drawing.Color.White
        Me.picCustomerLogo.Location = New System.Drawing.Point(8, 2)
        Me.picCustomerLogo.Name = "picCustomerLogo"
        Me.picCustomerLogo.Size = New System.Drawing.Size(122, 92)
        Me.picCustomerLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picCustomerLogo.TabIndex = 0
        Me.picCustomerLogo.TabStop = False
        '
        'lblOrgBackGround
        '
        Me.lblOrgBackGround.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOrgBackGround.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblOrgBackGround.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrgBackGround.ForeColor = System.Drawing.Color.Black
        Me.lblOrgBackGround.Location = New System.Drawing.Point(0, 96)
        Me.lblOrgBackGround.Name = "lblOrgBackGround"
        Me.lblOrgBackGround.Size = New System.Drawing.Size(144, 64)
        Me.lblOrgBackGround.TabIndex = 8
        Me.lblOrgBackGround.Tag = ""
        Me.lblOrgBackGround.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Location = New System.Drawing.Point(145, 26)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1, 699)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'objLicenseCheck
        '
        Me.objLicenseCheck.Enabled = True
        Me.objLicenseCheck.Interval = 300000
        '
        'objNotifyIcon
        '
        Me.objNotifyIcon.ContextMenu = Me.mnuContext
        Me.objNotifyIcon.Icon = CType(resources.GetObject("objNotifyIcon.Icon"), System.Drawing.Icon)
        Me.objNotifyIcon.Text = "EBMS Main Menu"
        '
        'mnuContext
        '
        Me.mnuContext.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOpenEBMSMainMenu, Me.mnuSep, Me.mnuExit})
        '
        'mnuOpenEBMSMainMenu
        '
        Me.mnuOpenEBMSMainMenu.Index = 0
        Me.mnuOpenEBMSMainMenu.Text = "Open EBMS Main Menu"
        '
        'mnuSep
        '
        Me.mnuSep.Index = 1
        Me.mnuSep.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.Text = "Exit"
        '
        'wdMainWindow
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(969, 725)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.panCommandBar)
        Me.Controls.Add(Me.picToolbar)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "wdMainWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ST2"
        Me.Text = "Event Business Management System"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.picToolbar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPopup.ResumeLayout(False)
        Me.panCommandBar.ResumeLayout(False)
        CType(Me.picCustomerLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
