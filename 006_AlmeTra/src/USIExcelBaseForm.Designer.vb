Partial Public Class USIExcelBaseForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        Me.DisposeControls(Me)
        MyBase.Dispose(disposing)
    End Sub

    Protected WithEvents mnuBaseMainMenu As System.Windows.Forms.MainMenu
    Protected WithEvents mnuBaseMainFile As System.Windows.Forms.MenuItem
    Protected WithEvents mnuBaseMainFileSaveSettings As System.Windows.Forms.MenuItem
    Protected WithEvents mnuBaseMainFileChangeDictionary As System.Windows.Forms.MenuItem
    Protected WithEvents mnuBaseMainFileClose As System.Windows.Forms.MenuItem
    Protected WithEvents mnuBaseMainFileSaveAs As System.Windows.Forms.MenuItem
    Protected WithEvents mnuBaseMainFileSep As System.Windows.Forms.MenuItem
    Friend WithEvents objBaseFormImages As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(USIExcelBaseForm))
        Me.mnuBaseMainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuBaseMainFile = New System.Windows.Forms.MenuItem()
        Me.mnuBaseMainFileSaveSettings = New System.Windows.Forms.MenuItem()
        Me.mnuBaseMainFileSaveAs = New System.Windows.Forms.MenuItem()
        Me.mnuBaseMainFileChangeDictionary = New System.Windows.Forms.MenuItem()
        Me.mnuBaseMainFileSep = New System.Windows.Forms.MenuItem()
        Me.mnuBaseMainFileClose = New System.Windows.Forms.MenuItem()
        Me.objBaseFormImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'mnuBaseMainMenu
        '
        Me.mnuBaseMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBaseMainFile})
        '
        'mnuBaseMainFile
        '
        Me.mnuBaseMainFile.Index = 0
        Me.mnuBaseMainFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBaseMainFileSaveSettings, Me.mnuBaseMainFileSaveAs, Me.mnuBaseMainFileChangeDictionary, Me.mnuBaseMainFileSep, Me.mnuBaseMainFileClose})
        Me.mnuBaseMainFile.Text = "&File"
        '
        'mnuBaseMainFileSaveSettings
        '
        Me.mnuBaseMainFileSaveSettings.Index = 0
        Me.mnuBaseMainFileSaveSettings.Text = "&Save Settings"
        '
        'mnuBaseMainFileSaveAs
        '
        Me.mnuBaseMainFileSaveAs.Index = 1
        Me.mnuBaseMainFileSaveAs.Text = "Save &As Favorite..."
        '
        'mnuBaseMainFileChangeDictionary
        '
        Me.mnuBaseMainFileChangeDictionary.Index = 2
        Me.mnuBaseMainFileChangeDictionary.Text = "Edit Dictionary..."
        '
        'mnuBaseMainFileSep
        '
        Me.mnuBaseMainFileSep.Index = 3
        Me.mnuBaseMainFileSep.Text = "-"
        '
        'mnuBaseMainFileClose
        '
        Me.mnuBaseMainFileClose.Index = 4
        Me.mnuBaseMainFileClose.Text = "&Close"
        '
        'objBaseFormImages
        '
        Me.objBaseFormImages.ImageStream = CType(resources.GetObject("objBaseFormImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.objBaseFormImages.TransparentColor = System.Drawing.Color.Transparent
        Me.objBaseFormImages.Images.SetKeyName(0, "")
        '
        'USIExcelBaseForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(292, 315)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mnuBaseMainMenu
        Me.Name = "USIExcelBaseForm"
        Me.ResumeLayout(False)

    End Sub

End Class
