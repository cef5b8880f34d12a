<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyToWindow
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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyToWindow))
      Me.buttonCancel = New System.Windows.Forms.Button()
      Me.buttonOK = New System.Windows.Forms.Button()
      Me.labelExplanation = New System.Windows.Forms.Label()
      Me.checkBoxAccount = New System.Windows.Forms.CheckBox()
      Me.checkBoxOpportunity = New System.Windows.Forms.CheckBox()
      Me.checkBoxMeeting = New System.Windows.Forms.CheckBox()
      Me.checkBoxEvent = New System.Windows.Forms.CheckBox()
      Me.checkBoxOrder = New System.Windows.Forms.CheckBox()
      Me.checkBoxRequisition = New System.Windows.Forms.CheckBox()
      Me.checkBoxPurchaseOrder = New System.Windows.Forms.CheckBox()
      Me.labelCopyTo = New Bratelin.Office.labelLine()
      Me.checkBoxJob = New System.Windows.Forms.CheckBox()
      Me.checkBoxQuote = New System.Windows.Forms.CheckBox()
      Me.checkBoxContract = New System.Windows.Forms.CheckBox()
      Me.checkboxProject = New System.Windows.Forms.CheckBox()
      Me.checkboxExhibitor = New System.Windows.Forms.CheckBox()
      Me.checkBoxVoucher = New System.Windows.Forms.CheckBox()
      Me.checkBoxInvoice = New System.Windows.Forms.CheckBox()
      Me.checkBoxEventSuite = New System.Windows.Forms.CheckBox()
      Me.SuspendLayout
      '
      'buttonCancel
      '
      Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
      Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.buttonCancel.Location = New System.Drawing.Point(274, 248)
      Me.buttonCancel.Name = "buttonCancel"
      Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
      Me.buttonCancel.TabIndex = 17
      Me.buttonCancel.Text = "Cancel"
      Me.buttonCancel.UseVisualStyleBackColor = true
      '
      'buttonOK
      '
      Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
      Me.buttonOK.Location = New System.Drawing.Point(193, 248)
      Me.buttonOK.Name = "buttonOK"
      Me.buttonOK.Size = New System.Drawing.Size(75, 23)
      Me.buttonOK.TabIndex = 16
      Me.buttonOK.Text = "OK"
      Me.buttonOK.UseVisualStyleBackColor = true
      '
      'labelExplanation
      '
      Me.labelExplanation.BackColor = System.Drawing.Color.Transparent
      Me.labelExplanation.Location = New System.Drawing.Point(12, 0)
      Me.labelExplanation.Name = "labelExplanation"
      Me.labelExplanation.Size = New System.Drawing.Size(334, 47)
      Me.labelExplanation.TabIndex = 0
      Me.labelExplanation.Text = "Bratelin allows you to decide which Copy To options appear when working with em"& _ 
    "ails."
      Me.labelExplanation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'checkBoxAccount
      '
      Me.checkBoxAccount.AutoSize = true
      Me.checkBoxAccount.Location = New System.Drawing.Point(35, 74)
      Me.checkBoxAccount.Name = "checkBoxAccount"
      Me.checkBoxAccount.Size = New System.Drawing.Size(68, 17)
      Me.checkBoxAccount.TabIndex = 2
      Me.checkBoxAccount.Text = "Account"
      Me.checkBoxAccount.UseVisualStyleBackColor = true
      '
      'checkBoxOpportunity
      '
      Me.checkBoxOpportunity.AutoSize = true
      Me.checkBoxOpportunity.Location = New System.Drawing.Point(35, 95)
      Me.checkBoxOpportunity.Name = "checkBoxOpportunity"
      Me.checkBoxOpportunity.Size = New System.Drawing.Size(90, 17)
      Me.checkBoxOpportunity.TabIndex = 4
      Me.checkBoxOpportunity.Text = "Opportunity"
      Me.checkBoxOpportunity.UseVisualStyleBackColor = true
      '
      'checkBoxMeeting
      '
      Me.checkBoxMeeting.AutoSize = true
      Me.checkBoxMeeting.Location = New System.Drawing.Point(35, 136)
      Me.checkBoxMeeting.Name = "checkBoxMeeting"
      Me.checkBoxMeeting.Size = New System.Drawing.Size(69, 17)
      Me.checkBoxMeeting.TabIndex = 8
      Me.checkBoxMeeting.Text = "Meeting"
      Me.checkBoxMeeting.UseVisualStyleBackColor = true
      '
      'checkBoxEvent
      '
      Me.checkBoxEvent.AutoSize = true
      Me.checkBoxEvent.Location = New System.Drawing.Point(35, 157)
      Me.checkBoxEvent.Name = "checkBoxEvent"
      Me.checkBoxEvent.Size = New System.Drawing.Size(54, 17)
      Me.checkBoxEvent.TabIndex = 10
      Me.checkBoxEvent.Text = "Event"
      Me.checkBoxEvent.UseVisualStyleBackColor = true
      '
      'checkBoxOrder
      '
      Me.checkBoxOrder.AutoSize = true
      Me.checkBoxOrder.Location = New System.Drawing.Point(202, 115)
      Me.checkBoxOrder.Name = "checkBoxOrder"
      Me.checkBoxOrder.Size = New System.Drawing.Size(56, 17)
      Me.checkBoxOrder.TabIndex = 7
      Me.checkBoxOrder.Text = "Order"
      Me.checkBoxOrder.UseVisualStyleBackColor = true
      '
      'checkBoxRequisition
      '
      Me.checkBoxRequisition.AutoSize = true
      Me.checkBoxRequisition.Location = New System.Drawing.Point(35, 177)
      Me.checkBoxRequisition.Name = "checkBoxRequisition"
      Me.checkBoxRequisition.Size = New System.Drawing.Size(85, 17)
      Me.checkBoxRequisition.TabIndex = 12
      Me.checkBoxRequisition.Text = "Requisition"
      Me.checkBoxRequisition.UseVisualStyleBackColor = true
      '
      'checkBoxPurchaseOrder
      '
      Me.checkBoxPurchaseOrder.AutoSize = true
      Me.checkBoxPurchaseOrder.Location = New System.Drawing.Point(202, 177)
      Me.checkBoxPurchaseOrder.Name = "checkBoxPurchaseOrder"
      Me.checkBoxPurchaseOrder.Size = New System.Drawing.Size(105, 17)
      Me.checkBoxPurchaseOrder.TabIndex = 13
      Me.checkBoxPurchaseOrder.Text = "Purchase Order"
      Me.checkBoxPurchaseOrder.UseVisualStyleBackColor = true
      '
      'labelCopyTo
      '
      Me.labelCopyTo.BackColor = System.Drawing.Color.Transparent
      Me.labelCopyTo.DisplayValue = "Options"
      Me.labelCopyTo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
      Me.labelCopyTo.Location = New System.Drawing.Point(12, 50)
      Me.labelCopyTo.Name = "labelCopyTo"
      Me.labelCopyTo.Size = New System.Drawing.Size(334, 18)
      Me.labelCopyTo.TabIndex = 1
      Me.labelCopyTo.TabStop = false
      '
      'checkBoxJob
      '
      Me.checkBoxJob.AutoSize = true
      Me.checkBoxJob.Location = New System.Drawing.Point(202, 156)
      Me.checkBoxJob.Name = "checkBoxJob"
      Me.checkBoxJob.Size = New System.Drawing.Size(44, 17)
      Me.checkBoxJob.TabIndex = 11
      Me.checkBoxJob.Text = "Job"
      Me.checkBoxJob.UseVisualStyleBackColor = true
      '
      'checkBoxQuote
      '
      Me.checkBoxQuote.AutoSize = true
      Me.checkBoxQuote.Location = New System.Drawing.Point(202, 74)
      Me.checkBoxQuote.Name = "checkBoxQuote"
      Me.checkBoxQuote.Size = New System.Drawing.Size(58, 17)
      Me.checkBoxQuote.TabIndex = 3
      Me.checkBoxQuote.Text = "Quote"
      Me.checkBoxQuote.UseVisualStyleBackColor = true
      '
      'checkBoxContract
      '
      Me.checkBoxContract.AutoSize = true
      Me.checkBoxContract.Location = New System.Drawing.Point(202, 94)
      Me.checkBoxContract.Name = "checkBoxContract"
      Me.checkBoxContract.Size = New System.Drawing.Size(70, 17)
      Me.checkBoxContract.TabIndex = 5
      Me.checkBoxContract.Text = "Contract"
      Me.checkBoxContract.UseVisualStyleBackColor = true
      '
      'checkboxProject
      '
      Me.checkboxProject.AutoSize = true
      Me.checkboxProject.Location = New System.Drawing.Point(35, 115)
      Me.checkboxProject.Name = "checkboxProject"
      Me.checkboxProject.Size = New System.Drawing.Size(61, 17)
      Me.checkboxProject.TabIndex = 6
      Me.checkboxProject.Text = "Project"
      Me.checkboxProject.UseVisualStyleBackColor = true
      '
      'checkboxExhibitor
      '
      Me.checkboxExhibitor.AutoSize = true
      Me.checkboxExhibitor.Location = New System.Drawing.Point(202, 136)
      Me.checkboxExhibitor.Name = "checkboxExhibitor"
      Me.checkboxExhibitor.Size = New System.Drawing.Size(72, 17)
      Me.checkboxExhibitor.TabIndex = 9
      Me.checkboxExhibitor.Text = "Exhibitor"
      Me.checkboxExhibitor.UseVisualStyleBackColor = true
      '
      'checkBoxVoucher
      '
      Me.checkBoxVoucher.AutoSize = true
      Me.checkBoxVoucher.Location = New System.Drawing.Point(35, 198)
      Me.checkBoxVoucher.Name = "checkBoxVoucher"
      Me.checkBoxVoucher.Size = New System.Drawing.Size(68, 17)
      Me.checkBoxVoucher.TabIndex = 14
      Me.checkBoxVoucher.Text = "Voucher"
      Me.checkBoxVoucher.UseVisualStyleBackColor = true
      '
      'checkBoxInvoice
      '
      Me.checkBoxInvoice.AutoSize = true
      Me.checkBoxInvoice.Location = New System.Drawing.Point(202, 198)
      Me.checkBoxInvoice.Name = "checkBoxInvoice"
      Me.checkBoxInvoice.Size = New System.Drawing.Size(62, 17)
      Me.checkBoxInvoice.TabIndex = 15
      Me.checkBoxInvoice.Text = "Invoice"
      Me.checkBoxInvoice.UseVisualStyleBackColor = true
      '
      'checkBoxEventSuite
      '
      Me.checkBoxEventSuite.AutoSize = true
      Me.checkBoxEventSuite.Location = New System.Drawing.Point(35, 219)
      Me.checkBoxEventSuite.Name = "checkBoxEventSuite"
      Me.checkBoxEventSuite.Size = New System.Drawing.Size(83, 17)
      Me.checkBoxEventSuite.TabIndex = 18
      Me.checkBoxEventSuite.Text = "Event Suite"
      Me.checkBoxEventSuite.UseVisualStyleBackColor = true
      '
      'CopyToWindow
      '
      Me.AcceptButton = Me.buttonOK
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.ClientSize = New System.Drawing.Size(361, 282)
      Me.Controls.Add(Me.checkBoxEventSuite)
      Me.Controls.Add(Me.checkBoxInvoice)
      Me.Controls.Add(Me.checkBoxVoucher)
      Me.Controls.Add(Me.checkboxExhibitor)
      Me.Controls.Add(Me.checkboxProject)
      Me.Controls.Add(Me.checkBoxContract)
      Me.Controls.Add(Me.checkBoxQuote)
      Me.Controls.Add(Me.checkBoxJob)
      Me.Controls.Add(Me.labelCopyTo)
      Me.Controls.Add(Me.checkBoxPurchaseOrder)
      Me.Controls.Add(Me.checkBoxRequisition)
      Me.Controls.Add(Me.checkBoxOrder)
      Me.Controls.Add(Me.checkBoxEvent)
      Me.Controls.Add(Me.checkBoxMeeting)
      Me.Controls.Add(Me.checkBoxOpportunity)
      Me.Controls.Add(Me.checkBoxAccount)
      Me.Controls.Add(Me.labelExplanation)
      Me.Controls.Add(Me.buttonCancel)
      Me.Controls.Add(Me.buttonOK)
      Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
      Me.MaximizeBox = false
      Me.MinimizeBox = false
      Me.Name = "CopyToWindow"
      Me.ShowInTaskbar = false
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Copy To Options"
      Me.ResumeLayout(false)
      Me.PerformLayout

End Sub
  Friend WithEvents buttonCancel As System.Windows.Forms.Button
  Friend WithEvents buttonOK As System.Windows.Forms.Button
  Friend WithEvents labelExplanation As System.Windows.Forms.Label
  Friend WithEvents checkBoxAccount As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxOpportunity As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxMeeting As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxEvent As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxOrder As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxRequisition As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxPurchaseOrder As System.Windows.Forms.CheckBox
  Friend WithEvents labelCopyTo As Bratelin.Office.labelLine
  Friend WithEvents checkBoxJob As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxQuote As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxContract As System.Windows.Forms.CheckBox
  Friend WithEvents checkboxProject As System.Windows.Forms.CheckBox
  Friend WithEvents checkboxExhibitor As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxVoucher As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxInvoice As System.Windows.Forms.CheckBox
  Friend WithEvents checkBoxEventSuite As CheckBox
End Class
