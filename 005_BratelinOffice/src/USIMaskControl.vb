Imports System.ComponentModel

''' <summary>
''' Subclasses supply the mask and the validation that every paste passes through.
''' </summary>
Public MustInherit Class USIMaskControl

	Const WM_PASTE As Integer = &H302
	Const WM_CONTEXTMENU As Integer = &H7B

	Private mblnRequired As Boolean

	Private mstrDefaultValue As String
	Private mstrDoSearch As String
	Private mstrDefaultPrev As String
	Private mstrDefaultEnteredUser As String

	Protected mstrDefault As String
	Protected mintMaxLength As Integer

	Public MustOverride Sub InitializeMask()
	Protected MustOverride Function ValidateText(ByVal astrText As String, ByVal aintCursorPos As Integer) As String

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		Text = ""
	End Sub

	<EditorBrowsable(EditorBrowsableState.Never)>
	<DefaultValue("")>
	<Browsable(False)>
	<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Overrides Property Text As String
		Get
			Return MyBase.Text
		End Get
		Set(ByVal Value As String)
			MyBase.Text = Value
		End Set
	End Property

	<EditorBrowsable(EditorBrowsableState.Never)>
	<Browsable(False)>
	<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
	Overrides Property MaxLength As Integer
		Get
			Return MyBase.MaxLength
		End Get
		Set(ByVal Value As Integer)
			MyBase.MaxLength = Value
		End Set
	End Property

	Protected Overrides Sub WndProc(ByRef m As Message)
		Select Case m.Msg
			'* Do nothing with context menu
			Case WM_CONTEXTMENU
			'* Send every paste through the same validation as Ctrl+V
			Case WM_PASTE
				USIMaskControl_KeyDown(Me, New KeyEventArgs(Keys.Control Or Keys.V))
			Case Else
				MyBase.WndProc(m)
		End Select
	End Sub

	Private Sub USIMaskControl_Enter(sender As Object, e As System.EventArgs) Handles MyBase.Enter
		'* Select all upon Enter
		SelectionStart = 0
		SelectionLength = Text.Length
	End Sub

	Private Sub USIMaskControl_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim blnCancel As Boolean = False
		Dim intCursorPos As Integer
		Dim strText As String
		Dim strNewText As String
		Dim dataTypeP As IDataObject

		Select Case e.KeyData
			Case Keys.Control Or Keys.C
				'* Override copy so that we don't copy the mask.
				strText = SelectedText
				Clipboard.SetDataObject(strText)
				e.Handled = True
			Case (Keys.Control Or Keys.V)
				If Enabled = False OrElse Me.ReadOnly Then Return

				'* Override paste so that we can validate what is pasted.
				'* Try text
				dataTypeP = Clipboard.GetDataObject
				strText = dataTypeP.GetData(DataFormats.StringFormat)

				'* Get new text
				strNewText = Mid(Text, 1, SelectionStart) & strText & Mid(Text, SelectionStart + 1 + SelectionLength)

				Try
					' Setting Text resets the caret, so its position is kept first.
					intCursorPos = SelectionStart

					' Handled is set before validation, so if ValidateText throws, the built-in
					' paste stays suppressed and the text is unchanged.
					e.Handled = True
					strNewText = ValidateText(strNewText, 0)

					Text = strNewText
					SelectionLength = 0
					SelectionStart = intCursorPos

				Catch ex As Exception
					'* Don't change anything
				End Try
		End Select
	End Sub

End Class
