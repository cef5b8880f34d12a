Imports System.ComponentModel
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExcelReportingPopup
    Inherits System.Windows.Forms.ContextMenu

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		RemoveHandler Popup, AddressOf ExcelReportingPopup_Popup
		If Me.USIMenuItems IsNot Nothing Then
			Me.USIMenuItems.Clear()
			Me.USIMenuItems = Nothing
		End If

		MyBase.Dispose(disposing)

	End Sub
	Public WithEvents mnuOption1 As System.Windows.Forms.MenuItem

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ExcelReportingPopup))
		Me.mnuOption1 = New System.Windows.Forms.MenuItem()
		Me.USIMenuItems = New USIMenuItems(Me)
		'
		'mnuOption1
		'
		Me.mnuOption1.Index = 0
		Me.mnuOption1.Text = "Default"
		Me.mnuOption1.Visible = False

		Me.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOption1})
	End Sub

End Class
