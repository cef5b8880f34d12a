' A ComboBox that recases its own text by FieldCase on each text change and on leaving focus, and
' colors its background for required and disabled states. OnTextChanged and OnLeave both call
' DoAutoCasing, which picks a Make* helper and writes its result to Text; mblnCasing stops that
' write from recasing again. Word casing builds on MakeFirstLetterUpper and the WordDelimiters
' list.
Imports System.ComponentModel

Public Class USICaseComboBox
	Inherits ComboBox
	Implements ILayoutable

	Private mblnRequired As Boolean   'Local copy
	''' <summary>
	''' Reentrancy guard, True only while DoAutoCasing writes Text.
	''' </summary>
	Private mblnCasing As Boolean
	Private mblnLeaving As Boolean
	Private mstrDefaultValue As String
	Private mstrDoSearch As String
	Private mstrDefaultPrev As String
	Private mstrDefaultEnteredUser As String
	Private mobjFieldCasing As ComboFieldCasing = ComboFieldCasing.Normal
	''' <summary>
	''' Nothing or an empty array means only the first letter is capitalized.
	''' </summary>
	Private mobjWordDelimiters() As String


	''' <summary>
	''' Changing the style leaves the current text as is until the next change or leave.
	''' </summary>
	Public Property FieldCase() As ComboFieldCasing
		Get
			Return (mobjFieldCasing)
		End Get
		Set(ByVal Value As ComboFieldCasing)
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
			' Ignores Enabled, so set Required before disabling to keep the Control color.
			If mblnRequired Then
				Me.BackColor = EBMSGlobalVariables.RequiredFieldColor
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

			' MaxLength 0 means no limit; with MaxLength 3, "ABCDE" becomes "ABC".
			If mstrDefaultValue IsNot Nothing AndAlso MaxLength > 0 AndAlso mstrDefaultValue.Length > MaxLength Then
				mstrDefaultValue = Mid(mstrDefaultValue, 1, MaxLength)
			End If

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


	Public WriteOnly Property WordDelimiters() As String()
		Set(value As String())
			mobjWordDelimiters = value
		End Set
	End Property


	''' <summary>
	''' Gives the cased text without writing it back.
	''' </summary>
	Public Function GetAutoCasedText() As String
		Select Case mobjFieldCasing
			Case ComboFieldCasing.FirstLetterUpper
				Return (MakeFirstLetterUpper())
			Case ComboFieldCasing.FirstLetterEachWordUpper
				Return (MakeFirstLetterEachWordUpper())
			Case ComboFieldCasing.AllUpper
				Return (MakeAllUpper())
			Case ComboFieldCasing.Normal
				Return (MyBase.Text)
			Case Else
				Return (MyBase.Text)
		End Select
	End Function

	Protected Overrides Sub OnLeave(e As EventArgs)
		' Stays set while Leave handlers run.
		mblnLeaving = True
		Me.DoAutoCasing()
		MyBase.OnLeave(e)
		mblnLeaving = False
	End Sub

	Protected Overrides Sub OnTextChanged(e As EventArgs)

		' Base first, so handlers see the typed text; the casing write raises this method again,
		' where mblnCasing skips the nested casing.
		MyBase.OnTextChanged(e)

		Me.DoAutoCasing()

	End Sub

	Private Sub DoAutoCasing()
		Dim intSelStart As Integer

		If Not mblnCasing Then

			mblnCasing = True

			' Writing Text moves the caret, so its position is restored after the write.
			intSelStart = Me.SelectionStart

			Select Case mobjFieldCasing
				Case ComboFieldCasing.FirstLetterUpper
					Me.Text = MakeFirstLetterUpper()
				Case ComboFieldCasing.FirstLetterEachWordUpper
					Me.Text = MakeFirstLetterEachWordUpper()
				Case ComboFieldCasing.AllUpper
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

		Dim strWordDelimiters() As String = Nothing

		Dim strLetter, strLetter2 As String
		Dim i As Integer
		Dim strText As String

		strText = MakeFirstLetterUpper()

		If mblnLeaving Then
			strText = StdFuncs.DenullString(strText)
		End If

		If strText Is Nothing Then Return (String.Empty)

		If mobjWordDelimiters IsNot Nothing AndAlso mobjWordDelimiters.Length <> 0 Then
			strWordDelimiters = mobjWordDelimiters
		End If

		' Scans 1-based positions 2 to Length-1 and uppercases the letter after each delimiter;
		' each rebuild keeps the length, so the bounds hold. With {" "}, "new york city" gives
		' "New York City".
		For i = 2 To strText.Length - 1

			strLetter = Mid$(strText, i, 1)

			' strLetter is one character, so only single-character delimiters can match.
			If strWordDelimiters IsNot Nothing AndAlso strWordDelimiters.Contains(strLetter) Then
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

		' Lowercasing first loses inner capitals: "McDonald" becomes "Mcdonald".
		strText = Me.Text.ToLower

		Letters = strText.ToCharArray

		' Leading spaces are kept and the first other character uppercased, so "  hello" becomes "
		' Hello"; Mid$ is 1-based, hence i + 2.
		For i = 0 To Letters.Length - 1
			Letter = Letters(i)

			If Letter <> " "c Then
				MakeFirstLetterUpper += Char.ToUpper(Letter) & Mid$(strText, i + 2)
				Exit For
			Else
				MakeFirstLetterUpper += Letter
			End If

		Next i

		' Empty text skips the loop, leaving Nothing.
		If MakeFirstLetterUpper Is Nothing Then MakeFirstLetterUpper = String.Empty

	End Function

End Class
