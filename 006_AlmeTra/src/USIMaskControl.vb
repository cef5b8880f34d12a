#Region "Option Statements"

Option Explicit On
Option Strict On

#End Region

Public MustInherit Class USIMaskControl
	Inherits System.Windows.Forms.TextBox
	Implements ILayoutable

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Text = ""

	End Sub

#End Region

    Const WM_PASTE As Integer = 770
    Const WM_CONTEXTMENU As Integer = 123

	Private mblnRequired As Boolean	' Store whether the user has specified this field as required

	Private mstrDefaultValue As String ' Store the default value for new records

	Private mstrDoSearch As String	' Store a control value for when to do the search - must be "LostFocus"

	Private mstrDefaultPrev As String ' Store the control id that we want to set the default to if we enter a valid new record

	Private mstrDefaultEnteredUser As String ' Store the control id that we want to set the entered user value to if we enter a valid new record

	'********************************************************************************************************
	'********************************************************************************************************
	'** These properties should be disposed of by the Text field type classes
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), _
	 System.ComponentModel.Browsable(False), _
	 System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Overrides Property MaxLength() As Integer
		Get
			MaxLength = MyBase.MaxLength
		End Get
		Set(ByVal Value As Integer)
			MyBase.MaxLength = Value
		End Set
	End Property

	''' <summary>
	''' Text and MaxLength are hidden from the designer and not serialized.
	''' </summary>
	<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), _
	 System.ComponentModel.DefaultValue(""), _
	 System.ComponentModel.Browsable(False), _
	 System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Overrides Property Text() As String
		Get
			Text = MyBase.Text
		End Get
		Set(ByVal Value As String)
			MyBase.Text = Value
		End Set
	End Property

	'******************************   ********************************************************************
	'** The derived class must define these properties and methods
	'********************************************************************************************************
    MustOverride Sub InitializeMask()
    ''' <summary>
    ''' Derived classes return the accepted form of astrText. They may throw to reject it, in which
    ''' case a paste is dropped.
    ''' </summary>
    Protected MustOverride Function ValidateText(ByVal astrText As String, ByVal aintCursorPos As Integer) As String

	Protected mstrDefault As String		' Store the default value when the control is initialized
	Protected mintMaxLength As Integer	' Store the maximum length of the text field when loaded

    <System.ComponentModel.DefaultValue(False)> _
    Public Property Required() As Boolean Implements ILayoutable.Required
        Get
            Return mblnRequired
        End Get
        Set(ByVal Value As Boolean)
            mblnRequired = Value

            ' Setting Required also sets BackColor. Clearing it resets to the system window
            ' colour, not to any earlier colour.
            If mblnRequired Then
                BackColor = EBMSGlobalVariables.RequiredFieldColor
            Else
                BackColor = System.Drawing.SystemColors.Window
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue(True)> _
    Public Property Enabled() As Boolean Implements ILayoutable.Enabled
        Get
            Enabled = MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property
    Public Overridable Property DefaultValue() As String Implements ILayoutable.DefaultValue
        Get
            Return mstrDefaultValue
        End Get
        Set(ByVal Value As String)
            mstrDefaultValue = Value
            ' Setting DefaultValue overwrites whatever text is currently shown.
            MyBase.Text = mstrDefaultValue
        End Set
    End Property
    Public Overridable Property DoSearch() As String Implements ILayoutable.DoSearch
        Get
            Return mstrDoSearch
        End Get
        Set(ByVal Value As String)
            mstrDoSearch = Value
        End Set
    End Property

    Public Overridable Property DefaultPrev() As String Implements ILayoutable.DefaultPrev
        Get
            Return mstrDefaultPrev
        End Get
        Set(ByVal Value As String)
            mstrDefaultPrev = Value
        End Set
    End Property

    Public Property DefaultEnteredUser() As String Implements ILayoutable.DefaultEnteredUser
        Get
            Return mstrDefaultEnteredUser
        End Get
        Set(ByVal Value As String)
            mstrDefaultEnteredUser = Value
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            ' The message is dropped, so no context menu opens and its Paste, which would skip
            ' ValidateText, is not offered.
            Case WM_CONTEXTMENU
                'DO NOT call base.WndProc()
            Case WM_PASTE
                PasteValidated()
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

    ''' <summary>
    ''' Pastes clipboard text in place of the selection, through ValidateText. A rejected paste is dropped.
    ''' </summary>
    Private Sub PasteValidated()
        If Enabled AndAlso Not Me.ReadOnly Then
            Dim strClipBoardText As String = CType(Clipboard.GetDataObject.GetData(DataFormats.StringFormat), String)
            Dim strProposedString As String = Mid(Me.Text, 1, Me.SelectionStart) & strClipBoardText & Mid(Me.Text, Me.SelectionStart + 1 + Me.SelectionLength)
            Dim intHoldSelectionStart As Integer = Me.SelectionStart
            Try
                strProposedString = ValidateText(strProposedString, 0)
                Me.Text = strProposedString
                Me.SelectionLength = 0
                Me.SelectionStart = intHoldSelectionStart
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Selects all text on entry so that typing replaces the whole value.
    ''' </summary>
    Private Sub USIMaskControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Me.SelectionStart = 0
        Me.SelectionLength = Me.Text.Length
    End Sub

    Private Sub USIMaskControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim strProposedString As String
        Dim strClipBoardText As String
        Dim intHoldSelectionStart As Integer

        Select Case e.KeyData
            Case Keys.Control Or Keys.C
                strClipBoardText = Me.SelectedText
                Clipboard.SetDataObject(strClipBoardText)
                ' Only the selected text is copied, and the built-in copy is suppressed.
                e.Handled = True

            Case Keys.Control Or Keys.V
                If Enabled AndAlso Not Me.ReadOnly Then
                    strClipBoardText = CType(Clipboard.GetDataObject.GetData(DataFormats.StringFormat), String)

                    ' Mid is 1-based, so this keeps the text before and after the selection. For
                    ' example, "abcdef" with SelectionStart 2, SelectionLength 2 and clipboard
                    ' "XY" gives "ab" & "XY" & "ef" = "abXYef". A clipboard with no text adds
                    ' nothing.
                    strProposedString = Mid(Me.Text, 1, Me.SelectionStart) & strClipBoardText & Mid(Me.Text, Me.SelectionStart + 1 + Me.SelectionLength)
                    Try
                        intHoldSelectionStart = (Me.SelectionStart)

                        ' Handled is set before validation, so it stays set even when ValidateText
                        ' throws.
                        e.Handled = True
                        e.SuppressKeyPress = True
                        ' The whole proposed string is checked, with cursor position 0. If this
                        ' throws, the text and selection are left unchanged.
                        strProposedString = ValidateText(strProposedString, 0)

                        Me.Text = strProposedString
                        Me.SelectionLength = 0
                        ' The caret goes back to where the selection began, not after the pasted
                        ' text.
                        Me.SelectionStart = intHoldSelectionStart

                    Catch ex As Exception
                    End Try
                End If
        End Select
    End Sub

End Class
