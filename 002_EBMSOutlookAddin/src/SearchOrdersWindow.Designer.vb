<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchOrdersWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchOrdersWindow))
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.lblOrder = New System.Windows.Forms.Label()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.lblEventID = New System.Windows.Forms.Label()
        Me.txtOrder = New System.Windows.Forms.TextBox()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.txtEvent = New System.Windows.Forms.TextBox()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grdOrders = New System.Windows.Forms.DataGridView()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.txtEventID = New System.Windows.Forms.MaskedTextBox()
        CType(Me.grdOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(872, 236)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 7
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(953, 236)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 8
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'lblOrder
        '
        Me.lblOrder.Location = New System.Drawing.Point(2, 27)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(64, 20)
        Me.lblOrder.TabIndex = 12
        Me.lblOrder.Text = "Orderwww"
        Me.lblOrder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccount
        '
        Me.lblAccount.Location = New System.Drawing.Point(154, 27)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(76, 20)
        Me.lblAccount.TabIndex = 13
        Me.lblAccount.Text = "Accountwww"
        Me.lblAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(723, 27)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(57, 20)
        Me.lblType.TabIndex = 14
        Me.lblType.Text = "Typewww"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEvent
        '
        Me.lblEvent.Location = New System.Drawing.Point(371, 27)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.Size = New System.Drawing.Size(64, 20)
        Me.lblEvent.TabIndex = 15
        Me.lblEvent.Text = "Eventwww"
        Me.lblEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventID
        '
        Me.lblEventID.Location = New System.Drawing.Point(577, 27)
        Me.lblEventID.Name = "lblEventID"
        Me.lblEventID.Size = New System.Drawing.Size(76, 20)
        Me.lblEventID.TabIndex = 16
        Me.lblEventID.Text = "Event IDwww"
        Me.lblEventID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOrder
        '
        Me.txtOrder.Location = New System.Drawing.Point(74, 27)
        Me.txtOrder.Name = "txtOrder"
        Me.txtOrder.Size = New System.Drawing.Size(72, 22)
        Me.txtOrder.TabIndex = 0
        '
        'txtAccount
        '
        Me.txtAccount.Location = New System.Drawing.Point(237, 27)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(126, 22)
        Me.txtAccount.TabIndex = 1
        '
        'txtEvent
        '
        Me.txtEvent.Location = New System.Drawing.Point(443, 27)
        Me.txtEvent.Name = "txtEvent"
        Me.txtEvent.Size = New System.Drawing.Size(126, 22)
        Me.txtEvent.TabIndex = 2
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(953, 26)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 5
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(2, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(1007, 18)
        Me.lblHeader.TabIndex = 23
        Me.lblHeader.Text = "Outlook Add-in Order Search"
        '
        'grdOrders
        '
        Me.grdOrders.AllowUserToAddRows = False
        Me.grdOrders.AllowUserToDeleteRows = False
        Me.grdOrders.AllowUserToOrderColumns = True
        Me.grdOrders.AllowUserToResizeRows = False
        Me.grdOrders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdOrders.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdOrders.CausesValidation = False
        Me.grdOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdOrders.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdOrders.Location = New System.Drawing.Point(5, 53)
        Me.grdOrders.MultiSelect = False
        Me.grdOrders.Name = "grdOrders"
        Me.grdOrders.RowHeadersVisible = False
        Me.grdOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdOrders.Size = New System.Drawing.Size(1025, 176)
        Me.grdOrders.TabIndex = 6
        '
        'cboType
        '
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(788, 27)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(162, 21)
        Me.cboType.TabIndex = 4
        '
        'txtEventID
        '
        Me.txtEventID.ForeColor = System.Drawing.Color.Black
        Me.txtEventID.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtEventID.Location = New System.Drawing.Point(661, 27)
        Me.txtEventID.Mask = "00000000"
        Me.txtEventID.Name = "txtEventID"
        Me.txtEventID.Size = New System.Drawing.Size(54, 22)
        Me.txtEventID.TabIndex = 3
        '
        'SearchOrdersWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1035, 266)
        Me.Controls.Add(Me.txtEventID)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.grdOrders)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtEvent)
        Me.Controls.Add(Me.txtAccount)
        Me.Controls.Add(Me.txtOrder)
        Me.Controls.Add(Me.lblEventID)
        Me.Controls.Add(Me.lblEvent)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblAccount)
        Me.Controls.Add(Me.lblOrder)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchOrdersWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Order"
        CType(Me.grdOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents buttonOK As Button
    Friend WithEvents buttonCancel As Button
    Friend WithEvents lblOrder As Label
    Friend WithEvents lblAccount As Label
    Friend WithEvents lblType As Label
    Friend WithEvents lblEvent As Label
    Friend WithEvents lblEventID As Label
    Friend WithEvents txtOrder As TextBox
    Friend WithEvents txtAccount As TextBox
    Friend WithEvents txtEvent As TextBox
    Friend WithEvents buttonRefresh As Button
    Friend WithEvents lblHeader As Label
    Friend WithEvents grdOrders As DataGridView
    Friend WithEvents cboType As ComboBox
    Friend WithEvents txtEventID As MaskedTextBox
End Class
