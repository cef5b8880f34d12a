<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchEventsWindow
    Inherits BaseSelectionWindow

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent() 
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchEventsWindow))
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.txtAccountName = New System.Windows.Forms.TextBox()
        Me.txtEventDesc = New System.Windows.Forms.TextBox()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.lblAccountName = New System.Windows.Forms.Label()
        Me.grdEvents = New System.Windows.Forms.DataGridView()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.EndDateMask = New Bratelin.Office.GARSAZADateMask()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.StartDateMask = New Bratelin.Office.GARSAZADateMask()
        Me.txtEventID = New System.Windows.Forms.MaskedTextBox()
        Me.lblEventID = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.cboStatus = New GARSAZAColorComboBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.panFilters = New System.Windows.Forms.Panel()
        CType(Me.grdEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(946, 27)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 6
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'txtAccountName
        '
        Me.txtAccountName.Location = New System.Drawing.Point(635, 27)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(96, 22)
        Me.txtAccountName.TabIndex = 4
        '
        'txtEventDesc
        '
        Me.txtEventDesc.Location = New System.Drawing.Point(300, 27)
        Me.txtEventDesc.Name = "txtEventDesc"
        Me.txtEventDesc.Size = New System.Drawing.Size(98, 22)
        Me.txtEventDesc.TabIndex = 2
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Location = New System.Drawing.Point(213, 28)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(85, 20)
        Me.lblEventDesc.TabIndex = 13
        Me.lblEventDesc.Text = "Description"
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccountName
        '
        Me.lblAccountName.Location = New System.Drawing.Point(557, 28)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(75, 20)
        Me.lblAccountName.TabIndex = 15
        Me.lblAccountName.Text = "Account"
        Me.lblAccountName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdEvents
        '
        Me.grdEvents.AllowUserToAddRows = False
        Me.grdEvents.AllowUserToDeleteRows = False
        Me.grdEvents.AllowUserToOrderColumns = True
        Me.grdEvents.AllowUserToResizeRows = False
        Me.grdEvents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdEvents.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdEvents.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdEvents.CausesValidation = False
        Me.grdEvents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEvents.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdEvents.Location = New System.Drawing.Point(5, 53)
        Me.grdEvents.MultiSelect = False
        Me.grdEvents.Name = "grdEvents"
        Me.grdEvents.RowHeadersVisible = False
        Me.grdEvents.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdEvents.Size = New System.Drawing.Size(1018, 282)
        Me.grdEvents.TabIndex = 7
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(946, 342)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 9
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(865, 342)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 8
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(2, 6)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(836, 17)
        Me.lblHeader.TabIndex = 10
        Me.lblHeader.Text = "Please Search for an Event"
        '
        'EndDateMask
        '
        Me.EndDateMask.DefaultValue = Nothing
        Me.EndDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDateMask.Location = New System.Drawing.Point(143, 28)
        Me.EndDateMask.Name = "EndDateMask"
        Me.EndDateMask.Size = New System.Drawing.Size(64, 21)
        Me.EndDateMask.TabIndex = 1
        Me.EndDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblStartDate
        '
        Me.lblStartDate.Location = New System.Drawing.Point(9, 28)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(54, 20)
        Me.lblStartDate.TabIndex = 11
        Me.lblStartDate.Text = "Start"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StartDateMask
        '
        Me.StartDateMask.DefaultValue = Nothing
        Me.StartDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDateMask.Location = New System.Drawing.Point(64, 28)
        Me.StartDateMask.Name = "StartDateMask"
        Me.StartDateMask.Size = New System.Drawing.Size(64, 21)
        Me.StartDateMask.TabIndex = 0
        Me.StartDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtEventID
        '
        Me.txtEventID.ForeColor = System.Drawing.Color.Black
        Me.txtEventID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtEventID.Location = New System.Drawing.Point(477, 27)
        Me.txtEventID.Mask = "00000000"
        Me.txtEventID.Name = "txtEventID"
        Me.txtEventID.Size = New System.Drawing.Size(73, 22)
        Me.txtEventID.TabIndex = 3
        '
        'lblEventID
        '
        Me.lblEventID.Location = New System.Drawing.Point(402, 28)
        Me.lblEventID.Name = "lblEventID"
        Me.lblEventID.Size = New System.Drawing.Size(71, 20)
        Me.lblEventID.TabIndex = 14
        Me.lblEventID.Text = "Event ID"
        Me.lblEventID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(129, 28)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(10, 20)
        Me.lblEndDate.TabIndex = 12
        Me.lblEndDate.Text = "-"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboStatus
        '
        Me.cboStatus.ControlID = "XX7447"
        Me.cboStatus.DefaultEnteredUser = Nothing
        Me.cboStatus.DefaultPrev = Nothing
        Me.cboStatus.DefaultValue = Nothing
        Me.cboStatus.DoSearch = Nothing
        Me.cboStatus.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.ItemHeight = 16
        Me.cboStatus.Location = New System.Drawing.Point(805, 28)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(120, 22)
        Me.cboStatus.TabIndex = 5
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(739, 28)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(64, 20)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panFilters
        '
        Me.panFilters.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFilters.Location = New System.Drawing.Point(0, 0)
        Me.panFilters.Name = "panFilters"
        Me.panFilters.Size = New System.Drawing.Size(1028, 53)
        Me.panFilters.TabIndex = 17
        '
        'SearchEventsWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(1028, 372)
        Me.Controls.Add(Me.grdEvents)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cboStatus)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.txtEventID)
        Me.Controls.Add(Me.lblEventID)
        Me.Controls.Add(Me.EndDateMask)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.StartDateMask)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtAccountName)
        Me.Controls.Add(Me.txtEventDesc)
        Me.Controls.Add(Me.lblEventDesc)
        Me.Controls.Add(Me.lblAccountName)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.panFilters)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1034, 400)
        Me.Name = "SearchEventsWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Event"
        CType(Me.grdEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
    Friend WithEvents txtAccountName As System.Windows.Forms.TextBox
    Friend WithEvents txtEventDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblEventDesc As System.Windows.Forms.Label
    Friend WithEvents lblAccountName As System.Windows.Forms.Label
    Friend WithEvents grdEvents As System.Windows.Forms.DataGridView
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents EndDateMask As Bratelin.Office.GARSAZADateMask
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents StartDateMask As Bratelin.Office.GARSAZADateMask
    Friend WithEvents txtEventID As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblEventID As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents cboStatus As GARSAZAColorComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents panFilters As System.Windows.Forms.Panel
End Class
