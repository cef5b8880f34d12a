<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectTemplateWildcards
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txtWildcardFilter = New System.Windows.Forms.TextBox()
        Me.lbWildcards = New System.Windows.Forms.ListBox()
        Me.btnInsertWildcard = New System.Windows.Forms.Button()
        Me.lblWildcardSource = New System.Windows.Forms.Label()
        Me.gbDiagnostics = New System.Windows.Forms.GroupBox()
        Me.lblSelectionRange = New System.Windows.Forms.Label()
        Me.lblPointToRange = New System.Windows.Forms.Label()
        Me.lblTaskPane = New System.Windows.Forms.Label()
        Me.lblWindow = New System.Windows.Forms.Label()
        Me.lblDocument = New System.Windows.Forms.Label()
        Me.lblTaskPanePosition = New System.Windows.Forms.Label()
        Me.lblWindowPosition = New System.Windows.Forms.Label()
        Me.lblDocumentPosition = New System.Windows.Forms.Label()
        Me.lblCursor = New System.Windows.Forms.Label()
        Me.lblWildcardField = New System.Windows.Forms.Label()
        Me.gbWildcards = New System.Windows.Forms.GroupBox()
        Me.btnFixExistingWildcardContentControls = New System.Windows.Forms.Button()
        Me.pnlSourceControls = New System.Windows.Forms.Panel()
        Me.cbSource = New System.Windows.Forms.ComboBox()
        Me.cbTemplateFormatType = New System.Windows.Forms.ComboBox()
        Me.lblWildcardFormatType = New System.Windows.Forms.Label()
        Me.pnlWildcardControls = New System.Windows.Forms.Panel()
        Me.gbDiagnostics.SuspendLayout()
        Me.gbWildcards.SuspendLayout()
        Me.pnlSourceControls.SuspendLayout()
        Me.pnlWildcardControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtWildcardFilter
        '
        Me.txtWildcardFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWildcardFilter.Location = New System.Drawing.Point(6, 18)
        Me.txtWildcardFilter.Name = "txtWildcardFilter"
        Me.txtWildcardFilter.Size = New System.Drawing.Size(182, 20)
        Me.txtWildcardFilter.TabIndex = 6
        '
        'lbWildcards
        '
        Me.lbWildcards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbWildcards.FormattingEnabled = True
        Me.lbWildcards.Location = New System.Drawing.Point(6, 45)
        Me.lbWildcards.Name = "lbWildcards"
        Me.lbWildcards.Size = New System.Drawing.Size(182, 290)
        Me.lbWildcards.TabIndex = 7
        '
        'btnInsertWildcard
        '
        Me.btnInsertWildcard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertWildcard.Location = New System.Drawing.Point(6, 347)
        Me.btnInsertWildcard.Name = "btnInsertWildcard"
        Me.btnInsertWildcard.Size = New System.Drawing.Size(182, 28)
        Me.btnInsertWildcard.TabIndex = 8
        Me.btnInsertWildcard.Text = "Insert"
        Me.btnInsertWildcard.UseVisualStyleBackColor = True
        '
        'lblWildcardSource
        '
        Me.lblWildcardSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWildcardSource.Location = New System.Drawing.Point(3, 4)
        Me.lblWildcardSource.Name = "lblWildcardSource"
        Me.lblWildcardSource.Size = New System.Drawing.Size(188, 13)
        Me.lblWildcardSource.TabIndex = 0
        Me.lblWildcardSource.Text = "Source"
        '
        'gbDiagnostics
        '
        Me.gbDiagnostics.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbDiagnostics.Controls.Add(Me.lblSelectionRange)
        Me.gbDiagnostics.Controls.Add(Me.lblPointToRange)
        Me.gbDiagnostics.Controls.Add(Me.lblTaskPane)
        Me.gbDiagnostics.Controls.Add(Me.lblWindow)
        Me.gbDiagnostics.Controls.Add(Me.lblDocument)
        Me.gbDiagnostics.Controls.Add(Me.lblTaskPanePosition)
        Me.gbDiagnostics.Controls.Add(Me.lblWindowPosition)
        Me.gbDiagnostics.Controls.Add(Me.lblDocumentPosition)
        Me.gbDiagnostics.Controls.Add(Me.lblCursor)
        Me.gbDiagnostics.Location = New System.Drawing.Point(3, 492)
        Me.gbDiagnostics.Name = "gbDiagnostics"
        Me.gbDiagnostics.Size = New System.Drawing.Size(194, 110)
        Me.gbDiagnostics.TabIndex = 1
        Me.gbDiagnostics.TabStop = False
        Me.gbDiagnostics.Text = "Diagnostics"
        '
        'lblSelectionRange
        '
        Me.lblSelectionRange.AutoSize = True
        Me.lblSelectionRange.Location = New System.Drawing.Point(68, 16)
        Me.lblSelectionRange.Name = "lblSelectionRange"
        Me.lblSelectionRange.Size = New System.Drawing.Size(60, 13)
        Me.lblSelectionRange.TabIndex = 1
        Me.lblSelectionRange.Text = "(Start, End)"
        '
        'lblPointToRange
        '
        Me.lblPointToRange.AutoSize = True
        Me.lblPointToRange.Location = New System.Drawing.Point(128, 16)
        Me.lblPointToRange.Name = "lblPointToRange"
        Me.lblPointToRange.Size = New System.Drawing.Size(60, 13)
        Me.lblPointToRange.TabIndex = 2
        Me.lblPointToRange.Text = "(Start, End)"
        '
        'lblTaskPane
        '
        Me.lblTaskPane.AutoSize = True
        Me.lblTaskPane.Location = New System.Drawing.Point(6, 84)
        Me.lblTaskPane.Name = "lblTaskPane"
        Me.lblTaskPane.Size = New System.Drawing.Size(59, 13)
        Me.lblTaskPane.TabIndex = 7
        Me.lblTaskPane.Text = "Task Pane"
        '
        'lblWindow
        '
        Me.lblWindow.AutoSize = True
        Me.lblWindow.Location = New System.Drawing.Point(6, 61)
        Me.lblWindow.Name = "lblWindow"
        Me.lblWindow.Size = New System.Drawing.Size(46, 13)
        Me.lblWindow.TabIndex = 5
        Me.lblWindow.Text = "Window"
        '
        'lblDocument
        '
        Me.lblDocument.AutoSize = True
        Me.lblDocument.Location = New System.Drawing.Point(6, 38)
        Me.lblDocument.Name = "lblDocument"
        Me.lblDocument.Size = New System.Drawing.Size(56, 13)
        Me.lblDocument.TabIndex = 3
        Me.lblDocument.Text = "Document"
        '
        'lblTaskPanePosition
        '
        Me.lblTaskPanePosition.AutoSize = True
        Me.lblTaskPanePosition.Location = New System.Drawing.Point(68, 84)
        Me.lblTaskPanePosition.Name = "lblTaskPanePosition"
        Me.lblTaskPanePosition.Size = New System.Drawing.Size(96, 13)
        Me.lblTaskPanePosition.TabIndex = 8
        Me.lblTaskPanePosition.Text = "TaskPane Position"
        '
        'lblWindowPosition
        '
        Me.lblWindowPosition.AutoSize = True
        Me.lblWindowPosition.Location = New System.Drawing.Point(68, 61)
        Me.lblWindowPosition.Name = "lblWindowPosition"
        Me.lblWindowPosition.Size = New System.Drawing.Size(86, 13)
        Me.lblWindowPosition.TabIndex = 6
        Me.lblWindowPosition.Text = "Window Position"
        '
        'lblDocumentPosition
        '
        Me.lblDocumentPosition.AutoSize = True
        Me.lblDocumentPosition.Location = New System.Drawing.Point(68, 38)
        Me.lblDocumentPosition.Name = "lblDocumentPosition"
        Me.lblDocumentPosition.Size = New System.Drawing.Size(96, 13)
        Me.lblDocumentPosition.TabIndex = 4
        Me.lblDocumentPosition.Text = "Document Position"
        '
        'lblCursor
        '
        Me.lblCursor.AutoSize = True
        Me.lblCursor.Location = New System.Drawing.Point(3, 16)
        Me.lblCursor.Name = "lblCursor"
        Me.lblCursor.Size = New System.Drawing.Size(33, 13)
        Me.lblCursor.TabIndex = 0
        Me.lblCursor.Text = "(X, Y)"
        '
        'lblWildcardField
        '
        Me.lblWildcardField.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWildcardField.Location = New System.Drawing.Point(3, 2)
        Me.lblWildcardField.Name = "lblWildcardField"
        Me.lblWildcardField.Size = New System.Drawing.Size(188, 13)
        Me.lblWildcardField.TabIndex = 5
        Me.lblWildcardField.Text = "Wildcard"
        '
        'gbWildcards
        '
        Me.gbWildcards.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbWildcards.Controls.Add(Me.btnFixExistingWildcardContentControls)
        Me.gbWildcards.Controls.Add(Me.pnlSourceControls)
        Me.gbWildcards.Controls.Add(Me.pnlWildcardControls)
        Me.gbWildcards.Location = New System.Drawing.Point(3, 3)
        Me.gbWildcards.Name = "gbWildcards"
        Me.gbWildcards.Size = New System.Drawing.Size(194, 483)
        Me.gbWildcards.TabIndex = 0
        Me.gbWildcards.TabStop = False
        Me.gbWildcards.Text = "Wildcards"
        '
        'btnFixExistingWildcardContentControls
        '
        Me.btnFixExistingWildcardContentControls.Location = New System.Drawing.Point(99, 0)
        Me.btnFixExistingWildcardContentControls.Name = "btnFixExistingWildcardContentControls"
        Me.btnFixExistingWildcardContentControls.Size = New System.Drawing.Size(89, 23)
        Me.btnFixExistingWildcardContentControls.TabIndex = 2
        Me.btnFixExistingWildcardContentControls.Text = "Repair Existing"
        Me.btnFixExistingWildcardContentControls.UseVisualStyleBackColor = True
        Me.btnFixExistingWildcardContentControls.Visible = False
        '
        'pnlSourceControls
        '
        Me.pnlSourceControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSourceControls.Controls.Add(Me.cbSource)
        Me.pnlSourceControls.Controls.Add(Me.cbTemplateFormatType)
        Me.pnlSourceControls.Controls.Add(Me.lblWildcardSource)
        Me.pnlSourceControls.Controls.Add(Me.lblWildcardFormatType)
        Me.pnlSourceControls.Location = New System.Drawing.Point(0, 12)
        Me.pnlSourceControls.Name = "pnlSourceControls"
        Me.pnlSourceControls.Size = New System.Drawing.Size(194, 84)
        Me.pnlSourceControls.TabIndex = 9
        '
        'cbSource
        '
        Me.cbSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSource.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbSource.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbSource.FormattingEnabled = True
        Me.cbSource.Location = New System.Drawing.Point(6, 20)
        Me.cbSource.Name = "cbSource"
        Me.cbSource.Size = New System.Drawing.Size(182, 21)
        Me.cbSource.TabIndex = 1
        '
        'cbTemplateFormatType
        '
        Me.cbTemplateFormatType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbTemplateFormatType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTemplateFormatType.FormattingEnabled = True
        Me.cbTemplateFormatType.Location = New System.Drawing.Point(6, 60)
        Me.cbTemplateFormatType.Name = "cbTemplateFormatType"
        Me.cbTemplateFormatType.Size = New System.Drawing.Size(182, 21)
        Me.cbTemplateFormatType.TabIndex = 4
        '
        'lblWildcardFormatType
        '
        Me.lblWildcardFormatType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWildcardFormatType.Location = New System.Drawing.Point(3, 44)
        Me.lblWildcardFormatType.Name = "lblWildcardFormatType"
        Me.lblWildcardFormatType.Size = New System.Drawing.Size(188, 13)
        Me.lblWildcardFormatType.TabIndex = 3
        Me.lblWildcardFormatType.Text = "Format Type"
        '
        'pnlWildcardControls
        '
        Me.pnlWildcardControls.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlWildcardControls.Controls.Add(Me.txtWildcardFilter)
        Me.pnlWildcardControls.Controls.Add(Me.lblWildcardField)
        Me.pnlWildcardControls.Controls.Add(Me.lbWildcards)
        Me.pnlWildcardControls.Controls.Add(Me.btnInsertWildcard)
        Me.pnlWildcardControls.Location = New System.Drawing.Point(0, 102)
        Me.pnlWildcardControls.Name = "pnlWildcardControls"
        Me.pnlWildcardControls.Size = New System.Drawing.Size(194, 381)
        Me.pnlWildcardControls.TabIndex = 9
        '
        'SelectTemplateWildcards
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.gbWildcards)
        Me.Controls.Add(Me.gbDiagnostics)
        Me.Name = "SelectTemplateWildcards"
        Me.Size = New System.Drawing.Size(200, 608)
        Me.gbDiagnostics.ResumeLayout(False)
        Me.gbDiagnostics.PerformLayout()
        Me.gbWildcards.ResumeLayout(False)
        Me.pnlSourceControls.ResumeLayout(False)
        Me.pnlWildcardControls.ResumeLayout(False)
        Me.pnlWildcardControls.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtWildcardFilter As TextBox
    Friend WithEvents lbWildcards As ListBox
    Friend WithEvents btnInsertWildcard As Button
    Friend WithEvents lblWildcardSource As Label
    Friend WithEvents gbDiagnostics As GroupBox
    Friend WithEvents lblWildcardField As Label
    Friend WithEvents gbWildcards As GroupBox
    Friend WithEvents lblCursor As Label
    Friend WithEvents lblTaskPane As Label
    Friend WithEvents lblWindow As Label
    Friend WithEvents lblDocument As Label
    Friend WithEvents lblTaskPanePosition As Label
    Private WithEvents lblWindowPosition As Label
    Friend WithEvents lblDocumentPosition As Label
    Friend WithEvents lblPointToRange As Label
    Friend WithEvents lblSelectionRange As Label
    Friend WithEvents cbTemplateFormatType As ComboBox
    Friend WithEvents lblWildcardFormatType As Label
    Friend WithEvents btnFixExistingWildcardContentControls As Button
    Friend WithEvents pnlSourceControls As Panel
    Friend WithEvents pnlWildcardControls As Panel
    Friend WithEvents cbSource As ComboBox
End Class
