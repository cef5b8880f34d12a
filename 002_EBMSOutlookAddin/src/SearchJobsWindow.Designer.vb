<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SearchJobsWindow
    Inherits BaseSelectionWindow

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchJobsWindow))
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.txtAccountName = New System.Windows.Forms.TextBox()
        Me.txtJobDesc = New System.Windows.Forms.TextBox()
        Me.lblJobDesc = New System.Windows.Forms.Label()
        Me.lblAccountName = New System.Windows.Forms.Label()
        Me.grdJobs = New System.Windows.Forms.DataGridView()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.EndDateMask = New Bratelin.Office.GARSAZADateMask()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.StartDateMask = New Bratelin.Office.GARSAZADateMask()
        Me.txtJobID = New System.Windows.Forms.MaskedTextBox()
        Me.lblJobID = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        CType(Me.grdJobs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(819, 26)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 5
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'txtAccountName
        '
        Me.txtAccountName.Location = New System.Drawing.Point(674, 27)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(96, 22)
        Me.txtAccountName.TabIndex = 4
        '
        'txtJobDesc
        '
        Me.txtJobDesc.Location = New System.Drawing.Point(331, 27)
        Me.txtJobDesc.Name = "txtJobDesc"
        Me.txtJobDesc.Size = New System.Drawing.Size(98, 22)
        Me.txtJobDesc.TabIndex = 2
        '
        'lblJobDesc
        '
        Me.lblJobDesc.Location = New System.Drawing.Point(230, 27)
        Me.lblJobDesc.Name = "lblJobDesc"
        Me.lblJobDesc.Size = New System.Drawing.Size(93, 20)
        Me.lblJobDesc.TabIndex = 16
        Me.lblJobDesc.Text = "Descriptionwww"
        Me.lblJobDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccountName
        '
        Me.lblAccountName.Location = New System.Drawing.Point(590, 27)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(76, 20)
        Me.lblAccountName.TabIndex = 12
        Me.lblAccountName.Text = "Accountwww"
        Me.lblAccountName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdJobs
        '
        Me.grdJobs.AllowUserToAddRows = False
        Me.grdJobs.AllowUserToDeleteRows = False
        Me.grdJobs.AllowUserToOrderColumns = True
        Me.grdJobs.AllowUserToResizeRows = False
        Me.grdJobs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdJobs.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdJobs.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdJobs.CausesValidation = False
        Me.grdJobs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdJobs.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdJobs.Location = New System.Drawing.Point(5, 53)
        Me.grdJobs.MultiSelect = False
        Me.grdJobs.Name = "grdJobs"
        Me.grdJobs.RowHeadersVisible = False
        Me.grdJobs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdJobs.Size = New System.Drawing.Size(888, 176)
        Me.grdJobs.TabIndex = 6
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(816, 237)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 8
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(735, 237)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 7
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(2, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(706, 20)
        Me.lblHeader.TabIndex = 11
        Me.lblHeader.Text = "Please Search an Job"
        '
        'EndDateMask
        '
        Me.EndDateMask.DefaultValue = Nothing
        Me.EndDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDateMask.Location = New System.Drawing.Point(157, 27)
        Me.EndDateMask.Name = "EndDateMask"
        Me.EndDateMask.Size = New System.Drawing.Size(64, 21)
        Me.EndDateMask.TabIndex = 1
        Me.EndDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblStartDate
        '
        Me.lblStartDate.Location = New System.Drawing.Point(2, 27)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(64, 20)
        Me.lblStartDate.TabIndex = 29
        Me.lblStartDate.Text = "Startwww"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StartDateMask
        '
        Me.StartDateMask.DefaultValue = Nothing
        Me.StartDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDateMask.Location = New System.Drawing.Point(74, 27)
        Me.StartDateMask.Name = "StartDateMask"
        Me.StartDateMask.Size = New System.Drawing.Size(64, 21)
        Me.StartDateMask.TabIndex = 0
        Me.StartDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtJobID
        '
        Me.txtJobID.ForeColor = System.Drawing.Color.Black
        Me.txtJobID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtJobID.Location = New System.Drawing.Point(509, 27)
        Me.txtJobID.Mask = "00000000"
        Me.txtJobID.Name = "txtJobID"
        Me.txtJobID.Size = New System.Drawing.Size(73, 22)
        Me.txtJobID.TabIndex = 3
        '
        'lblJobID
        '
        Me.lblJobID.Location = New System.Drawing.Point(435, 27)
        Me.lblJobID.Name = "lblJobID"
        Me.lblJobID.Size = New System.Drawing.Size(66, 20)
        Me.lblJobID.TabIndex = 31
        Me.lblJobID.Text = "Job IDwww"
        Me.lblJobID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(142, 26)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(10, 20)
        Me.lblEndDate.TabIndex = 32
        Me.lblEndDate.Text = "-"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SearchJobsWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(898, 266)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.txtJobID)
        Me.Controls.Add(Me.lblJobID)
        Me.Controls.Add(Me.EndDateMask)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.StartDateMask)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtAccountName)
        Me.Controls.Add(Me.txtJobDesc)
        Me.Controls.Add(Me.lblJobDesc)
        Me.Controls.Add(Me.lblAccountName)
        Me.Controls.Add(Me.grdJobs)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(767, 243)
        Me.Name = "SearchJobsWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Job"
        CType(Me.grdJobs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
    Friend WithEvents txtAccountName As System.Windows.Forms.TextBox
    Friend WithEvents txtJobDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblJobDesc As System.Windows.Forms.Label
    Friend WithEvents lblAccountName As System.Windows.Forms.Label
    Friend WithEvents grdJobs As System.Windows.Forms.DataGridView
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents EndDateMask As Bratelin.Office.GARSAZADateMask
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents StartDateMask As Bratelin.Office.GARSAZADateMask
    Friend WithEvents txtJobID As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblJobID As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
End Class
