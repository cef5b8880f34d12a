<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchMeetingsWindow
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchMeetingsWindow))
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.lblMeeting = New System.Windows.Forms.Label()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.txtMeeting = New System.Windows.Forms.TextBox()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grdMeetings = New System.Windows.Forms.DataGridView()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.StartDateMask = New Bratelin.Office.GARSAZADateMask()
        Me.EndDateMask = New Bratelin.Office.GARSAZADateMask()
        CType(Me.grdMeetings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(631, 236)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 6
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(712, 236)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 7
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'lblMeeting
        '
        Me.lblMeeting.Location = New System.Drawing.Point(2, 27)
        Me.lblMeeting.Name = "lblMeeting"
        Me.lblMeeting.Size = New System.Drawing.Size(77, 20)
        Me.lblMeeting.TabIndex = 12
        Me.lblMeeting.Text = "Meetingwww"
        Me.lblMeeting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccount
        '
        Me.lblAccount.Location = New System.Drawing.Point(208, 27)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(76, 20)
        Me.lblAccount.TabIndex = 13
        Me.lblAccount.Text = "Accountwww"
        Me.lblAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMeeting
        '
        Me.txtMeeting.Location = New System.Drawing.Point(87, 27)
        Me.txtMeeting.Name = "txtMeeting"
        Me.txtMeeting.Size = New System.Drawing.Size(113, 22)
        Me.txtMeeting.TabIndex = 0
        '
        'txtAccount
        '
        Me.txtAccount.Location = New System.Drawing.Point(292, 27)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(126, 22)
        Me.txtAccount.TabIndex = 1
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(712, 26)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 4
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(2, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(766, 18)
        Me.lblHeader.TabIndex = 23
        Me.lblHeader.Text = "Outlook Add-in Meeting Search"
        '
        'grdMeetings
        '
        Me.grdMeetings.AllowUserToAddRows = False
        Me.grdMeetings.AllowUserToDeleteRows = False
        Me.grdMeetings.AllowUserToOrderColumns = True
        Me.grdMeetings.AllowUserToResizeRows = False
        Me.grdMeetings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdMeetings.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdMeetings.CausesValidation = False
        Me.grdMeetings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdMeetings.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdMeetings.Location = New System.Drawing.Point(5, 53)
        Me.grdMeetings.MultiSelect = False
        Me.grdMeetings.Name = "grdMeetings"
        Me.grdMeetings.RowHeadersVisible = False
        Me.grdMeetings.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdMeetings.Size = New System.Drawing.Size(784, 176)
        Me.grdMeetings.TabIndex = 5
        '
        'lblStartDate
        '
        Me.lblStartDate.Location = New System.Drawing.Point(426, 27)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(63, 20)
        Me.lblStartDate.TabIndex = 26
        Me.lblStartDate.Text = "Startwww"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(562, 27)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(10, 20)
        Me.lblEndDate.TabIndex = 28
        Me.lblEndDate.Text = "-"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StartDateMask
        '
        Me.StartDateMask.DefaultValue = Nothing
        Me.StartDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDateMask.Location = New System.Drawing.Point(493, 26)
        Me.StartDateMask.Name = "StartDateMask"
        Me.StartDateMask.Size = New System.Drawing.Size(64, 21)
        Me.StartDateMask.TabIndex = 29
        Me.StartDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'EndDateMask
        '
        Me.EndDateMask.DefaultValue = Nothing
        Me.EndDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDateMask.Location = New System.Drawing.Point(578, 26)
        Me.EndDateMask.Name = "EndDateMask"
        Me.EndDateMask.Size = New System.Drawing.Size(64, 21)
        Me.EndDateMask.TabIndex = 30
        Me.EndDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SearchMeetingsWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 266)
        Me.Controls.Add(Me.EndDateMask)
        Me.Controls.Add(Me.StartDateMask)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.grdMeetings)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtAccount)
        Me.Controls.Add(Me.txtMeeting)
        Me.Controls.Add(Me.lblAccount)
        Me.Controls.Add(Me.lblMeeting)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchMeetingsWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Meeting"
        CType(Me.grdMeetings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents lblMeeting As Label
    Friend WithEvents lblAccount As Label
    Friend WithEvents txtMeeting As TextBox
    Friend WithEvents txtAccount As TextBox
    Friend WithEvents buttonRefresh As Button
    Friend WithEvents lblHeader As Label
    Friend WithEvents grdMeetings As DataGridView
    Friend WithEvents lblStartDate As Label
    Friend WithEvents lblEndDate As Label
    Friend WithEvents StartDateMask As Bratelin.Office.GARSAZADateMask
    Friend WithEvents EndDateMask As Bratelin.Office.GARSAZADateMask
End Class
