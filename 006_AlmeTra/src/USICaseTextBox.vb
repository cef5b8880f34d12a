' A TextBox that recases its text by FieldCase while typing and on leaving focus, and picks a
' background color from its required, read-only and enabled states. OnTextChanged and OnLeave call
' DoAutoCasing, which writes a Make* result back to Text under the mblnCasing guard and restores
' the caret. Word casing treats space, CR and LF as word breaks.
Imports System.ComponentModel

Public Class USICaseTextBox
	Inherits TextBox
	Implements ILayoutable

	Private mblnRequired As Boolean   'Local copy
	''' <summary>
	''' Set while DoAutoCasing writes Text, so the TextChanged it causes does not recase.
	''' </summary>
	Private mblnCasing As Boolean
	''' <summary>
	''' True only during OnLeave; switches on the DenullString step in word casing.
	''' </summary>
	Private mblnLeaving As Boolean
	Private mstrDefaultValue As String
	Private mstrDoSearch As String
	Private mstrDefaultPrev As String
	Private mstrDefaultEnteredUser As String
	Private mobjFieldCasing As FieldCasing = FieldCasing.Normal


	Public Property FieldCase() As FieldCasing
		Get
			Return (mobjFieldCasing)
		End Get
		Set(ByVal Value As FieldCasing)
			mobjFieldCasing = Value
		End Set
	End Property


	<DefaultValue(False)>
	Public Property Required() As Boolean Implements ILayoutable.Required 'CONTROL DESIGN PROPERTY
		Get
			Return (mblnRequired)
		End Get

		Set(ByVal Value As Boolean)
			mblnRequired = Value
			' Required wins over read-only and disabled; otherwise either of those gives the
			' Control color.
			If mblnRequired Then
				Me.BackColor = EBMSGlobalVariables.RequiredFieldColor
			ElseIf Me.ReadOnly OrElse Not MyBase.Enabled Then
				Me.BackColor = SystemColors.Control
			Else
				Me.BackColor = SystemColors.Window
			End If
		End Set
	End Property

	<DefaultValue(True)>
	Public Overloads Property Enabled() As Boolean Implements ILayoutable.Enabled
		Get
			Return (MyBase.Enabled)
		End Get

		Set(ByVal value As Boolean)
			MyBase.Enabled = value

			If MyBase.Enabled Then
				If mblnRequired Then
					Me.BackColor = EBMSGlobalVariables.RequiredFieldColor
				ElseIf Me.ReadOnly Then
					Me.BackColor = SystemColors.Control
				Else
					Me.BackColor = SystemColors.Window
				End If
			Else
				Me.BackColor = SystemColors.Control
			End If

		End Set
	End Property

	Public Property DefaultValue() As String Implements ILayoutable.DefaultValue
		Get
			Return (mstrDefaultValue)
		End Get
		Set(ByVal Value As String)
			mstrDefaultValue = Value

			' Truncates to MaxLength; with MaxLength 4, "ABCDEF" becomes "ABCD".
			If mstrDefaultValue IsNot Nothing AndAlso mstrDefaultValue.Length > MaxLength Then
				mstrDefaultValue = Mid(mstrDefaultValue, 1, MaxLength)
			End If

			' The write goes through OnTextChanged, so the default is cased too.
			Me.Text = mstrDefaultValue
		End Set
	End Property

	Public Property DoSearch() As String Implements ILayoutable.DoSearch
		Get
			Return (mstrDoSearch)
		End Get
		Set(value As String)
			mstrDoSearch = value
		End Set
	End Property


	Public Property DefaultPrev() As String Implements ILayoutable.DefaultPrev
		Get
			Return (mstrDefaultPrev)
		End Get
		Set(value As String)
			mstrDefaultPrev = value
		End Set
	End Property

	Public Property DefaultEnteredUser() As String Implements ILayoutable.DefaultEnteredUser
		Get
			Return (mstrDefaultEnteredUser)
		End Get
		Set(value As String)
			mstrDefaultEnteredUser = value
		End Set
	End Property


	''' <summary>
	''' Returns the cased text without changing Text.
	''' </summary>
	Public Function GetAutoCasedText() As String
		Select Case mobjFieldCasing
			Case FieldCasing.FirstLetterUpper
				Return (MakeFirstLetterUpper())
			Case FieldCasing.FirstLetterEachWordUpper
				Return (MakeFirstLetterEachWordUpper())
			Case FieldCasing.AllUpper
				Return (MakeAllUpper())
			Case FieldCasing.Normal
				Return (Me.Text)
			Case Else
				Return (Me.Text)
		End Select
	End Function

	Protected Overrides Sub OnLeave(e As EventArgs)
		mblnLeaving = True
		Me.DoAutoCasing()
		MyBase.OnLeave(e)
		mblnLeaving = False
	End Sub

	Protected Overrides Sub OnTextChanged(e As EventArgs)

		' TextChanged handlers see the typed text first; a casing write then re-enters here and
		' mblnCasing skips it.
		MyBase.OnTextChanged(e)

		Me.DoAutoCasing()

	End Sub

	Private Sub DoAutoCasing()
		Dim intSelStart As Integer

		If Not mblnCasing Then

			mblnCasing = True

			' Saved because writing Text resets the caret.
			intSelStart = Me.SelectionStart

			Select Case mobjFieldCasing
				Case FieldCasing.FirstLetterUpper
					Me.Text = MakeFirstLetterUpper()
				Case FieldCasing.FirstLetterEachWordUpper
					Me.Text = MakeFirstLetterEachWordUpper()
				Case FieldCasing.AllUpper
					Me.Text = MakeAllUpper()
			End Select

			If intSelStart >= 0 Then
				Me.SelectionStart = intSelStart
			End If

			mblnCasing = False

		End If

	End Sub

	Private Function MakeAllUpper() As String

		Return (Me.Text.ToUpper)

	End Function

	Private Function MakeFirstLetterEachWordUpper() As String
		Dim i As Integer
		Dim strLetter, strLetter2, strText As String

		strText = MakeFirstLetterUpper()

		If mblnLeaving Then
			strText = StdFuncs.DenullString(strText)
		End If

		' MakeFirstLetterUpper never returns Nothing, so this guards the DenullString result.
		If strText Is Nothing Then Return (String.Empty)

		' Positions 2 to Length-1, 1-based; each replacement keeps the length, so the bounds stay
		' valid. For "a", CR, LF, "b": the CR step only touches the LF, then the LF step
		' uppercases "b", giving "A", CR, LF, "B".
		For i = 2 To strText.Length - 1

			strLetter = Mid$(strText, i, 1)

			If strLetter = " " OrElse strLetter = vbCr OrElse strLetter = vbLf Then
				strLetter2 = Mid$(strText, i + 1, 1)
				strText = Mid$(strText, 1, i) &
										strLetter2.ToUpper &
										Mid$(strText, i + 2)
			End If

		Next i

		Return (strText)

	End Function

	Private Function MakeFirstLetterUpper() As String

		Dim strText As String
		Dim Letter As Char
		Dim Letters() As Char
		Dim i As Integer

		' Lowercases everything, so "HELLO World" comes out as "Hello world".
		strText = Me.Text.ToLower

		Letters = strText.ToCharArray

		For i = 0 To Letters.Length - 1
			Letter = Letters(i)

			' Only spaces are skipped; a leading line break counts as the first character, and the
			' word loop starts past it, so the letter after it stays lowercase.
			If Letter <> " "c Then
				MakeFirstLetterUpper += Char.ToUpper(Letter) & Mid$(strText, i + 2)
				Exit For
			Else
				MakeFirstLetterUpper += Letter
			End If

		Next i

		' Empty text never enters the loop and would otherwise return Nothing.
		If MakeFirstLetterUpper Is Nothing Then MakeFirstLetterUpper = String.Empty

	End Function

End Class
