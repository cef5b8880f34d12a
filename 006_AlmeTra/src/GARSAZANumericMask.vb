''' <exclude />
Public Class GARSAZANumericMask
    Inherits AlmeTra.USIMaskControl
#Region "Member Variables"
    ''' <summary>
    ''' Describes the digit layout: TotalDigits counts every digit and PrecisionDigits counts the
    ''' ones after the decimal separator. The constructor and the DigitDefinition setter subscribe
    ''' DigitsHandler to its DigitsChanged event.
    ''' </summary>
    Private mobjDigits As New Digits()
    ''' <summary>
    ''' Supplies the colour and sign options: NegativeColor, ShowColor and DisplayNegative.
    ''' </summary>
    Private mobjNegative As New Negative()
    Private mblnAcceptZero As Boolean
    ''' <summary>
    ''' True between pressing an operator key in calculator mode and FinishCalculating. While it is
    ''' set, Text has the form "&lt;operator&gt; &lt;operand&gt;", so much of the code skips or
    ''' strips the first two characters.
    ''' </summary>
    Private mblnCalculating As Boolean
    Private mblnCalculator As Boolean
    Private mblnIsNull As Boolean
    ''' <summary>
    ''' Set by PerformMultipleDelete when a decimal separator lies before the deleted range. The
    ''' Delete handler reads it and moves the caret one place to the right.
    ''' </summary>
    Private mblnMoveOne As Boolean
    ''' <summary>
    ''' Set by FormatString when it strips leading zeros. Callers then put the caret back at
    ''' position 0, because the text shifted under it.
    ''' </summary>
    Private mblnMoveToFirst As Boolean
    Private mblnShowSeparators As Boolean
    ''' <summary>
    ''' True only between a KeyDown for the numeric keypad's Decimal key and the next KeyPress. It
    ''' lets that key act as the culture's decimal separator, whatever character it produces.
    ''' </summary>
    Private mblnPressingSeparator As Boolean
    Private mobjNegColor As Color
    ''' <summary>
    ''' Captured from ForeColor once, on the first InitializeMask call, so that ApplyColor can
    ''' switch back from the negative colour.
    ''' </summary>
    Private mobjPosColor As Color
    ''' <summary>
    ''' First operand of a calculation, taken from the value shown when the operator key was
    ''' pressed.
    ''' </summary>
    Private mdecOldValue As Decimal
    Private mintGroupSize As Integer
    ''' <summary>
    ''' Length of the integer part at the last FormatString call. The length check is repeated only
    ''' when this length changes.
    ''' </summary>
    Private mintLeftCount As Integer
    ''' <summary>
    ''' These three strings come from the current culture in InitializeMask. Every parse, strip and
    ''' format step compares against them.
    ''' </summary>
    Private mstrDecimalSep As String
    Private mstrGroupSep As String
    Private mstrNegativeSign As String
    ''' <summary>
    ''' The operator character typed ("+", "-", "*" or "/"). FinishCalculating selects on it, and
    ''' FormatString uses it to recognise the "&lt;operator&gt; " prefix.
    ''' </summary>
    Private mstrOperator As String
    Private mstrDefaultValue As String
    Private mstrDataColumn As String
    ''' <summary>
    ''' Kept so that the DigitDefinition setter can remove this same delegate from the old Digits
    ''' object before attaching it to the new one.
    ''' </summary>
    Private mobjDelegate As USIEventHandler
#End Region

#Region "Constructor"

    ''' <exclude />
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()
        ' The handler is attached before InitializeMask. Any later change to the digit layout
        ' rebuilds the mask and keeps the current value.
        mobjDelegate = New USIEventHandler(AddressOf DigitsHandler)
        AddHandler mobjDigits.DigitsChanged, mobjDelegate
        InitializeMask()
    End Sub

#End Region

#Region "Public Properties"

    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Category("GARSAZA"), _
     System.ComponentModel.Description("Toggles Calculator mode on/off.")> _
    Public Property Calculator() As Boolean
        Get
            Calculator = Me.mblnCalculator
        End Get
        Set(ByVal Value As Boolean)
            mblnCalculator = Value
        End Set
    End Property
    ''' <exclude />
    <System.ComponentModel.DesignerSerializationVisibility( _
 System.ComponentModel.DesignerSerializationVisibility.Content)> _
 <System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), _
 System.ComponentModel.Category("GARSAZA")> _
 Public Property DigitDefinition() As Digits
        Get
            DigitDefinition = Me.mobjDigits
        End Get
        Set(ByVal Value As Digits)
            ' The subscription moves with the object, so the replaced Digits no longer drives this
            ' control. The setter itself does not rebuild the mask.
            RemoveHandler Me.mobjDigits.DigitsChanged, mobjDelegate
            Me.mobjDigits = Value
            AddHandler Me.mobjDigits.DigitsChanged, mobjDelegate
        End Set
    End Property
    ''' <exclude />
    <System.ComponentModel.DesignerSerializationVisibility( _
     System.ComponentModel.DesignerSerializationVisibility.Content), _
     System.ComponentModel.Category("GARSAZA")> _
 Public Property Negative() As Negative
        Get
            Negative = Me.mobjNegative
        End Get
        Set(ByVal Value As Negative)
            Me.mobjNegative = Value
        End Set
    End Property
    ''' <exclude />
    <System.ComponentModel.DefaultValue(""), _
        System.ComponentModel.Description("Text in the Mask - SET THIS TO EMPTY STRING!"), _
        System.ComponentModel.Category("GARSAZA")> _
    Public Overrides Property Text() As String
        Get
            Text = MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property
    ''' <exclude />
    <System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Description("Determines if group separators are displayed."), _
        System.ComponentModel.Category("GARSAZA")> _
    Public Property ShowSeparators() As Boolean
        Get
            ShowSeparators = Me.mblnShowSeparators
        End Get
        Set(ByVal Value As Boolean)
            Me.mblnShowSeparators = Value
        End Set
    End Property
    ''' <exclude />
    <System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue(False)> _
    Public ReadOnly Property IsNull() As Boolean
        Get
            ' Recomputed on every read. A null value exists only when zero is an allowed value and
            ' the box is completely empty. Without AcceptZero, an empty box counts as zero, not as
            ' null.
            If Me.mblnAcceptZero AndAlso Me.Text = String.Empty Then
                Me.mblnIsNull = True
            Else
                Me.mblnIsNull = False
            End If
            IsNull = Me.mblnIsNull
        End Get
    End Property
    ''' <exclude />
    <System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Description("Determines if Zero is accepted and displayed alone in textbox."), _
        System.ComponentModel.Category("GARSAZA")> _
    Public Property AcceptZero() As Boolean
        Get
            AcceptZero = Me.mblnAcceptZero
        End Get
        Set(ByVal Value As Boolean)
            Me.mblnAcceptZero = Value
        End Set
    End Property
    ''' <exclude />
    <System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue("")> _
    Public ReadOnly Property DecimalSeparator() As String
        Get
            DecimalSeparator = Me.mstrDecimalSep
        End Get
    End Property
    ''' <exclude />
    Public ReadOnly Property Calculating() As Boolean
        Get
            Calculating = mblnCalculating
        End Get
    End Property
    ''' <exclude />
    Public Overrides Property DefaultValue() As String
        Get
            Return mstrDefaultValue
        End Get
        Set(ByVal value As String)
            mstrDefaultValue = value
            ' The default is applied immediately only when IsConstructed accepts it and it is
            ' numeric. SetDefaultValue then trims its integer part to fit the digit layout.
            If IsConstructed(mstrDefaultValue) AndAlso AddIns.Util.DataUtil.IsNumeric(mstrDefaultValue) Then
                SetDefaultValue()
            End If
        End Set
    End Property
    ''' <exclude />
    <System.ComponentModel.DefaultValue(""), _
        System.ComponentModel.Description("The related data column used to configure for System Parameter AA104."), _
        System.ComponentModel.Category("GARSAZA")> _
    Public Property DataColumn() As String
        Get
            Return mstrDataColumn
        End Get
        Set(ByVal value As String)
            mstrDataColumn = value
        End Set
    End Property
#End Region

#Region "Public Methods"

    ''' <exclude />
    Public Function GetValueAsInteger() As Integer
        ' Text equal to the empty mask (for example ".00") means zero. Any other text goes through
        ' CInt, which throws if the text is not convertible.
        If Me.Text = mstrDefault Then
            Return 0
        Else
            Return CInt(Me.Text)
        End If
    End Function
    ''' <exclude />
    Public Function GetValueAsDecimal() As Decimal
        ' The same rule as GetValueAsInteger. The untouched mask reads as zero and anything else
        ' is converted with CDec.
        If Me.Text = mstrDefault Then
            Return Decimal.Zero
        Else
            Return CDec(Me.Text)
        End If
    End Function
    ''' <exclude />
    Public Overrides Sub InitializeMask()
        ' Rebuilds the culture separators, the maximum length and the empty mask from the digit
        ' layout, then resets Text to that mask. Any value shown before is discarded.
        Dim intPrecision As Integer = mobjDigits.PrecisionDigits
        Dim intTotal As Integer = mobjDigits.TotalDigits
        Me.mobjNegColor = Me.mobjNegative.NegativeColor
        ' Only an empty colour is replaced, so a later call never records the negative colour as
        ' the positive one.
        If Me.mobjPosColor.Equals(Color.Empty) Then
            Me.mobjPosColor = Me.ForeColor
        End If
        Me.mstrDecimalSep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
		Me.mstrGroupSep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
		' Only the first group size is used. FormatString groups every block with this same width.
		Me.mintGroupSize = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSizes(0)
        Me.mstrNegativeSign = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NegativeSign
        ' The maximum length counts the digits plus one for the separator. For example,
        ' TotalDigits 7 and PrecisionDigits 2 give a length of 8 and an empty mask of the
        ' separator followed by "00".
        Me.mintMaxLength = intTotal
        mstrDefault = String.Empty
        If intPrecision > 0 Then
            Me.mintMaxLength += 1
            mstrDefault = Me.mstrDecimalSep & mstrDefault.PadRight(intPrecision, "0"c)
        End If
        Me.Text = mstrDefault
    End Sub
    ''' <exclude />
    Public Sub SetValue(ByVal aintValue As Integer)
        Dim strNewValue As String
        Dim intTemp As Integer
        ' Zero without AcceptZero shows the empty mask instead of a formatted "0".
        If aintValue = 0 AndAlso Not Me.mblnAcceptZero Then
            Me.Text = mstrDefault
        Else
            Dim strMax As String
            ' Builds a run of nines, one per integer digit, stopping at nine digits so that it
            ' fits in an Integer. For example, TotalDigits 7 and Precision 2 give 99999, and
            ' 123456 is clamped to 99999 (or -99999).
            For intTemp = 0 To Me.mobjDigits.TotalDigits - Me.mobjDigits.PrecisionDigits - 1
                If intTemp = 9 Then Exit For
                strMax += "9"
            Next
            If AddIns.Util.DataUtil.IsNumeric(strMax) Then
                Dim intMax As Integer = CInt(strMax)
                If aintValue > intMax Then
                    aintValue = intMax
                ElseIf aintValue < (-1 * intMax) Then
                    aintValue = (-1 * intMax)
                End If
            End If
            If Me.mblnShowSeparators Then
                ' "N" adds culture group separators and "F" leaves them out. Both pad the fraction
                ' to PrecisionDigits.
                strNewValue = aintValue.ToString("N" & Me.mobjDigits.PrecisionDigits)
                'handle negative with calculator
                If aintValue < 0 AndAlso strNewValue.StartsWith("(") AndAlso strNewValue.EndsWith(")") Then
                    ' Some cultures format negatives as "(5)". This rewrites them to a leading
                    ' sign, which the sign checks in ApplyColor and the key handlers expect.
                    strNewValue = Me.mstrNegativeSign & Mid(strNewValue, 2, strNewValue.Length - 2)
                End If
                Me.Text = strNewValue
            Else
                strNewValue = aintValue.ToString("F" & Me.mobjDigits.PrecisionDigits)
                'handle negative with calculator
                If aintValue < 0 AndAlso strNewValue.StartsWith("(") AndAlso strNewValue.EndsWith(")") Then
                    strNewValue = Me.mstrNegativeSign & Mid(strNewValue, 2, strNewValue.Length - 2)
                End If
                Me.Text = strNewValue
            End If
        End If
        ' Called after every branch, so the colour always follows the sign of the new text.
        ApplyColor()
    End Sub
    ''' <exclude />
    Public Sub SetValue(ByVal adecValue As Decimal)
        Dim strNewValue As String
        Dim intTemp As Integer
        If adecValue = Decimal.Zero AndAlso Not Me.mblnAcceptZero Then
            Me.Text = mstrDefault
        Else
            Dim strMax As String
            ' Like the Integer overload, but without the nine-digit cap and with the fraction
            ' added. TotalDigits 7 and Precision 2 give a limit of 99999.99, so 123456.789 becomes
            ' 99999.99.
            For intTemp = 0 To Me.mobjDigits.TotalDigits - Me.mobjDigits.PrecisionDigits - 1
                strMax += "9"
            Next
            If Me.mobjDigits.PrecisionDigits > 0 Then
                strMax += Me.mstrDecimalSep
                For intTemp = 0 To Me.mobjDigits.PrecisionDigits - 1
                    strMax += "9"
                Next
            End If
            If AddIns.Util.DataUtil.IsNumeric(strMax) Then
                Dim decMax As Decimal = CDec(strMax)
                If adecValue > decMax Then
                    adecValue = decMax
                ElseIf adecValue < (-1 * decMax) Then
                    adecValue = (-1 * decMax)
                End If
            End If
            If Me.mblnShowSeparators Then
                strNewValue = adecValue.ToString("N" & Me.mobjDigits.PrecisionDigits)
                'handle negative with calculator
                If adecValue < Decimal.Zero AndAlso strNewValue.StartsWith("(") AndAlso strNewValue.EndsWith(")") Then
                    strNewValue = Me.mstrNegativeSign & Mid(strNewValue, 2, strNewValue.Length - 2)
                End If
                Me.Text = strNewValue
            Else
                strNewValue = adecValue.ToString("F" & Me.mobjDigits.PrecisionDigits)
                'handle negative with calculator
                If adecValue < Decimal.Zero AndAlso strNewValue.StartsWith("(") AndAlso strNewValue.EndsWith(")") Then
                    strNewValue = Me.mstrNegativeSign & Mid(strNewValue, 2, strNewValue.Length - 2)
                End If
                Me.Text = strNewValue
            End If
        End If
        ApplyColor()
    End Sub
    ''' <exclude />
    Protected Overrides Function ValidateText( _
     ByVal astrText As String, ByVal aintCursorPos As Integer) As String
        Dim blnHasDecimal As Boolean
        Dim chrValue As Char
        ' Each character must be a digit, or a group separator while separators are shown, or the
        ' negative sign while DisplayNegative is on. A single decimal separator is also allowed
        ' when there is a fraction. Any other character throws.
        Dim achrChars() As Char = astrText.ToCharArray()
        For Each chrValue In achrChars
            If Char.IsDigit(chrValue) Then
                'fine
            ElseIf chrValue.ToString = Me.mstrGroupSep AndAlso Me.ShowSeparators Then
                'fine
            ElseIf chrValue.ToString = Me.mstrNegativeSign AndAlso Me.Negative.DisplayNegative Then
                'fine
            ElseIf Not blnHasDecimal AndAlso chrValue.ToString = Me.mstrDecimalSep AndAlso Me.DigitDefinition.PrecisionDigits > 0 Then
                blnHasDecimal = True
            Else
                Throw New Exception(String.Empty)
            End If
        Next
        ' Valid text is not returned as typed. It is regrouped and trimmed by FormatString, which
        ' can itself throw IndexOutOfRangeException when the integer part is too long.
        Return FormatString(astrText)
    End Function
    ''' <exclude />
    Protected Overrides Function ProcessDialogKey(ByVal keydata As System.Windows.Forms.Keys) As Boolean
        Select Case keydata
            Case Keys.Enter
                ' While calculating, Enter completes the calculation and returns True, so the key
                ' is consumed and no further dialog handling happens.
                If mblnCalculating Then
                    FinishCalculating()
                    Return True
                Else
                    Return MyBase.ProcessDialogKey(keydata)
                End If
            Case Else
                Return MyBase.ProcessDialogKey(keydata)
        End Select
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Leaves ForeColor untouched when ShowColor is off or the box is empty.
    ''' </summary>
    Private Sub ApplyColor()
        'Determine color
        If Me.mobjNegative.ShowColor AndAlso Me.Text.Length > 0 Then
            Dim strTest As String
            If Me.mblnCalculating Then
                ' While calculating, the text is "<operator> <operand>", so the operand's sign is
                ' the third character. "+ -5" yields "-".
                strTest = Mid(Me.Text, 3, 1)
            Else
                strTest = Me.Text.Substring(0, 1)
            End If
            If strTest = Me.mstrNegativeSign Then
                Me.ForeColor = Me.mobjNegColor
            Else
                Me.ForeColor = Me.mobjPosColor
            End If
        End If
    End Sub

    Private Sub DigitsHandler(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
        ' The null state and value are read before InitializeMask resets the text. SetValue then
        ' clamps the old value to the new layout. For example, 12345.67 with TotalDigits changed
        ' to 5 and precision 2 becomes 999.99.
        Dim blnIsNull As Boolean = Me.IsNull
        Dim decValue As Decimal = Me.GetValueAsDecimal()
        Me.InitializeMask()
        If Not blnIsNull Then
            Me.SetValue(decValue)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless a calculation is pending, so both Enter and Leave can call it
    ''' unconditionally.
    ''' </summary>
    Private Sub FinishCalculating()
        If mblnCalculating Then
            Dim newValue, secondValue As Decimal
            ' The operand is everything after "<operator> ". Empty text or a lone sign leaves
            ' secondValue at zero.
            Dim strValue As String = Mid(Me.Text, 3)
            If strValue <> String.Empty AndAlso strValue <> Me.mstrNegativeSign Then
                secondValue = CDec(strValue)
            End If
            ' The flag is cleared before Text is written. FormatString and ApplyColor then treat
            ' the result as a plain number, with no operator prefix.
            mblnCalculating = False

            Select Case mstrOperator
                Case "+"
                    newValue = mdecOldValue + secondValue
                Case "-"
                    newValue = mdecOldValue - secondValue
                Case "*"
                    newValue = mdecOldValue * secondValue
                Case "/"
                    ' Dividing by zero keeps the first operand unchanged instead of raising an
                    ' error.
                    If secondValue = Decimal.Zero Then
                        newValue = mdecOldValue
                    Else
                        newValue = mdecOldValue / secondValue
                    End If
            End Select

            ' The result uses "N", or "F" when separators are off, with PrecisionDigits, so
            ' 12 + 3.456 at precision 2 shows "15.46".
            strValue = newValue.ToString(CStr(IIf(Me.mblnShowSeparators, "N", "F")) & Me.mobjDigits.PrecisionDigits)
            'handle negative with calculator
            If newValue < Decimal.Zero AndAlso strValue.StartsWith("(") AndAlso strValue.EndsWith(")") Then
                strValue = Me.mstrNegativeSign & Mid(strValue, 2, strValue.Length - 2)
            End If
            Me.Text = strValue
            ApplyColor()
        End If
    End Sub

    Private Function FormatString(ByVal astrText As String) As String
        Dim strNewText As String
        Dim blnOperator As Boolean
        ' While calculating, the "<operator> " prefix is removed here and added back at the end,
        ' so grouping and length checks see only the number.
        If mblnCalculating AndAlso astrText.IndexOf(mstrOperator & " ") > -1 Then
			astrText = Mid(astrText, 3)
            blnOperator = True
        End If

        Dim intPrecision As Integer = mobjDigits.PrecisionDigits
        Dim intPreLength As Integer = mobjDigits.TotalDigits - intPrecision
		Dim intSplitIndex As Integer
		Dim intStartPos As Integer
        Dim intEndPos As Integer
        Dim strWork As String = String.Empty
        Dim strRight As String
        Dim strLeft As String = astrText
        Me.mblnMoveToFirst = False

        'remove separators
        If Me.mstrGroupSep <> String.Empty Then _
                strLeft = strLeft.Replace(Me.mstrGroupSep, String.Empty)

        ' Without AcceptZero, leading zeros are removed one at a time, behind the sign if there is
        ' one. "-007" becomes "-7" and "0.50" becomes ".50". Each removal tells the caller to move
        ' the caret to the start.
        If Not Me.mblnAcceptZero Then
            If strLeft.StartsWith(Me.mstrNegativeSign) Then
                While strLeft.IndexOf("0") = 1
                    strLeft = Me.mstrNegativeSign & strLeft.Substring(2)
                    Me.mblnMoveToFirst = True
                End While
            Else
                While strLeft.IndexOf("0") = 0
                    strLeft = strLeft.Substring(1)
                    Me.mblnMoveToFirst = True
                End While
            End If
        End If

        ' Splits at the decimal separator. strRight keeps the separator and the fraction
        ' unchanged, and only strLeft is checked and grouped.
        If intPrecision > 0 Then
            intSplitIndex = strLeft.IndexOf(Me.mstrDecimalSep)
            strRight = strLeft.Substring(intSplitIndex)
            strLeft = strLeft.Substring(0, intSplitIndex)
        Else
            strRight = String.Empty
        End If

        'store in strLeft so we can make sure it isn't longer than it should be.
        If strLeft.Length <> mintLeftCount Then
            ' An integer part longer than the layout allows is rejected by throwing
            ' IndexOutOfRangeException. One extra character is tolerated only when it contains the
            ' negative sign. Every key handler catches this and abandons the keystroke.
            If strLeft.Length > intPreLength Then
                If strLeft.IndexOf(mstrNegativeSign) = -1 OrElse strLeft.Length > (intPreLength + 1) Then
                    Throw New IndexOutOfRangeException("")
                End If
            End If
            mintLeftCount = strLeft.Length
        End If

		Dim strLast As String = String.Empty
		intStartPos = Me.mintGroupSize
		If Me.mblnShowSeparators AndAlso strLeft <> String.Empty Then
            ' Peels blocks of mintGroupSize digits off the right end and joins them with the group
            ' separator. "-1234567" with size 3 gives "234,567" and leaves "-1", which produces
            ' "-1,234,567".
            Do
                intEndPos = strLeft.Length
                If intEndPos <= intStartPos Then Exit Do
                strWork = strLeft.Substring(intEndPos - intStartPos)
                strLeft = strLeft.Substring(0, intEndPos - intStartPos)
                If strLast = String.Empty Then
                    strLast = strWork
                Else
                    strLast = strWork & Me.mstrGroupSep & strLast
                End If
            Loop
            If strLast = String.Empty Then
                strLast = strLeft
            ElseIf strLeft = Me.mstrNegativeSign Then
                strLast = Me.mstrNegativeSign & strLast
            Else
                strLast = strLeft & Me.mstrGroupSep & strLast
            End If
        Else
            strLast = strLeft
        End If

        If blnOperator Then
            strNewText = Me.mstrOperator & " " & strLast & strRight
        Else
            strNewText = strLast & strRight
        End If
        Return strNewText
    End Function

    Private Function PerformMultipleDelete(ByVal astrText As String, _
     ByVal aintStart As Integer, ByVal aintLength As Integer) As String
        Dim blnHasDecimal As Boolean
        ' When the range starts after the decimal separator, its digits are replaced by zeros
        ' instead of removed, so the fraction keeps its width. mblnMoveOne tells the Delete
        ' handler to step the caret right.
        If astrText.Substring(0, aintStart).IndexOf(Me.mstrDecimalSep) <> -1 Then
            blnHasDecimal = True
            mblnMoveOne = True
        Else
            blnHasDecimal = False
            mblnMoveOne = False
        End If

        Dim achrText() As Char = astrText.ToCharArray(aintStart, aintLength)
        Dim chrTest As Char
        Dim intTest As Integer
        Dim strNewText As String
        For intTest = 0 To aintLength - 1
            chrTest = achrText(intTest)
            ' Digits before the separator are dropped, and the separator itself is always kept. In
            ' "123.45", deleting "23.4" from index 1 gives "1" + ".0" + "5" = "1.05".
            If blnHasDecimal AndAlso Char.IsDigit(chrTest) Then
                strNewText += "0"
            ElseIf chrTest = Me.mstrDecimalSep Then
                strNewText += Me.mstrDecimalSep
                blnHasDecimal = True
            End If
        Next

        strNewText = astrText.Substring(0, aintStart) & strNewText & astrText.Substring(aintStart + aintLength)
        Return strNewText
    End Function

    Private Sub SetDefaultValue()
        ' When the default has more integer digits than the layout allows, only the leftmost ones
        ' are kept and the fraction is added back. For "123456.78" with TotalDigits 6 and
        ' Precision 2, this gives 1234 + 0.78 = 1234.78.
        Dim intWhole As Integer = Me.DigitDefinition.TotalDigits - Me.DigitDefinition.PrecisionDigits
        Dim decDefault As Decimal = CDec(mstrDefaultValue)
        Dim decWhole As Decimal = Decimal.Truncate(decDefault)
        If intWhole < decWhole.ToString.Length Then
            Dim decTruncated As Decimal = CDec(Mid(decWhole.ToString(), 1, intWhole))
            If DigitDefinition.PrecisionDigits > 0 Then
                Dim decPrecision As Decimal = decDefault - decWhole
                decTruncated += decPrecision
            End If
            SetValue(decTruncated)
        Else
            SetValue(CDec(mstrDefaultValue))
        End If
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub GARSAZANumericMask_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles MyBase.KeyDown
        ' Cleared on every key, so only a KeyDown for the numeric keypad's Decimal key leaves it
        ' set for the KeyPress that follows.
        Me.mblnPressingSeparator = False
        If Not Me.ReadOnly Then
            Dim intPrecision As Integer = Me.mobjDigits.PrecisionDigits
            Dim intStart As Integer = Me.SelectionStart
            Dim intLength As Integer = Me.SelectionLength

            Dim intOrigLength As Integer
            Dim strNewText As String
            Dim strSeparator As String

            ' With no selection, Delete and Backspace act on one character, so their range length
            ' is never zero.
            If intLength = 0 Then intLength += 1

            Select Case e.KeyCode
                ' Operator keys are marked handled unless calculator mode is on.
                Case Keys.Multiply, Keys.Add, Keys.Subtract, Keys.Divide, Keys.Oemplus, Keys.OemMinus
                    If Not Me.mblnCalculator Then
                        e.Handled = True
                    End If

                Case Keys.OemQuestion
                    ' The slash key counts as divide only when unshifted and in calculator mode.
                    If e.Shift OrElse Not Me.mblnCalculator Then
                        e.Handled = True
                    End If

                Case Keys.Right, Keys.Down
                    ' While calculating, the caret cannot stay inside the "<operator> " prefix.
                    If mblnCalculating AndAlso _
                            Me.SelectionStart <= 2 Then
                        Me.SelectionLength = 0
                        Me.SelectionStart = 2
                    End If
                    intStart += intLength
                    If intStart < Me.Text.Length Then
                        strSeparator = Me.Text.Substring(intStart, 1)
                    End If
                    'SKIP OVER GROUP SEPARATOR
                    If strSeparator = Me.mstrGroupSep Then
                        e.Handled = True
                        intStart += 1
                        If e.Shift Then
                            Me.SelectionLength = intStart - Me.SelectionStart
                        Else
                            Me.SelectionLength = 0
                            Me.SelectionStart = intStart
                        End If
                    End If

                Case Keys.Left, Keys.Up
                    If mblnCalculating AndAlso _
                            Me.SelectionStart <= 2 Then
                        ' While calculating, Left and Up cannot move into the prefix.
                        e.Handled = True
                        Me.SelectionLength = 0
                        Me.SelectionStart = 2
                    Else
                        intStart -= 1
                        If intStart > 0 Then
                            strSeparator = Me.Text.Substring(intStart, 1)
                        End If
                        'SKIP OVER GROUP SEPARATOR
                        If strSeparator = Me.mstrGroupSep Then
                            e.Handled = True
                            intStart -= 1
                            Me.SelectionLength = 0
                            Me.SelectionStart = intStart
                        End If
                    End If

                Case Keys.Delete
                    ' Delete inside the prefix only moves the caret to the operand.
                    If mblnCalculating AndAlso _
                            Me.SelectionStart < 2 Then
                        e.Handled = True
                        Me.SelectionLength = 0
                        Me.SelectionStart = 2
                    ElseIf intStart < Me.Text.Length Then
                        e.Handled = True
                        strNewText = Me.Text
                        ' The prefix is removed and the caret shifted by two, so that offsets
                        ' match the bare number that FormatString and PerformMultipleDelete work
                        ' on.
                        If mblnCalculating Then
                            strNewText = Mid(strNewText, 3)
                            intStart -= 2
                        End If
                        ' Deletions reaching the decimal separator or the fraction go through
                        ' PerformMultipleDelete, which keeps the fraction width. Other deletions
                        ' are cut directly.
                        If intPrecision > 0 AndAlso _
                                (intStart + intLength) > strNewText.IndexOf(Me.mstrDecimalSep) Then
                            strNewText = PerformMultipleDelete(strNewText, intStart, intLength)
                            If mblnMoveOne Then
                                intStart += 1
                                mblnMoveOne = False
                            End If
                        Else
                            strNewText = strNewText.Substring(0, intStart) & _
                                         strNewText.Substring(intStart + intLength)
                        End If
                        Try
                            intOrigLength = strNewText.Length
                            strNewText = FormatString(strNewText)
                            If Me.mblnMoveToFirst Then
                                intStart = 0
                            Else
                                ' The caret shifts by the change in length caused by regrouping.
                                ' In "1,234", deleting "1" leaves ",234", which FormatString turns
                                ' into "234". The caret moves by -1 and is clamped to 0.
                                If intOrigLength <> strNewText.Length Then
                                    intStart += strNewText.Length - intOrigLength
                                    If intStart < 0 Then intStart = 0
                                End If
                            End If
                        Catch indexex As System.IndexOutOfRangeException
                            ' An integer part that is too long leaves both the text and the caret
                            ' exactly as they were.
                            Exit Sub
                        End Try
                        If intStart < strNewText.Length Then
                            strSeparator = strNewText.Substring(intStart, 1)
                            ' A caret left on a separator or sign is stepped past it, onto the
                            ' next digit.
                            If strSeparator = Me.mstrGroupSep OrElse strSeparator = Me.mstrDecimalSep OrElse strSeparator = Me.mstrNegativeSign Then intStart += 1
                        End If
                        Try
                            ' A zero result collapses to the empty mask when there is no fraction
                            ' or the caret ran past the end. Text that CDec rejects, such as a
                            ' lone sign, is kept as it is.
                            If CDec(strNewText) = Decimal.Zero Then
                                If intPrecision <= 0 OrElse intStart > strNewText.Length Then
                                    strNewText = mstrDefault
                                    intStart = 0
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Me.Text = strNewText
                        If Me.Text = String.Empty AndAlso _
                                intPrecision > 0 Then
                            Me.Text = mstrDefault
                            intStart = 0
                        End If
                        Me.SelectionLength = 0
                        If mblnCalculating Then
                            ' The prefix removed earlier is put back, and the caret moves by the
                            ' same two characters.
                            Me.Text = Me.mstrOperator & " " & Me.Text
                            intStart += 2
                        End If
                        Me.SelectionStart = intStart
                        ApplyColor()
                    End If

                Case Keys.Back
                    e.Handled = True
                    ' Backspace inside the prefix only moves the caret to the operand.
                    If mblnCalculating AndAlso _
                            intStart <= 2 Then
                        Me.SelectionLength = 0
                        Me.SelectionStart = 2
                    ElseIf intStart > 0 OrElse Me.SelectionLength > 0 Then
                        strNewText = Me.Text
                        ' With no selection, Backspace deletes the character before the caret, so
                        ' the start of the range moves back one.
                        If Me.SelectionLength = 0 Then intStart -= 1
                        If intPrecision > 0 AndAlso _
                                (intStart + intLength) > strNewText.IndexOf(Me.mstrDecimalSep) Then
                            strNewText = PerformMultipleDelete(strNewText, intStart, intLength)
                            ' Unlike Delete, Backspace always clears the PerformMultipleDelete
                            ' flag without moving the caret. In "12.34" with the caret after the
                            ' separator, the text stays the same and the caret only moves in front
                            ' of it.
                            mblnMoveOne = False
                        Else
                            strNewText = strNewText.Substring(0, intStart) & _
                                         strNewText.Substring(intStart + intLength)
                        End If
                        Try
                            intOrigLength = strNewText.Length
                            strNewText = FormatString(strNewText)
                            If Me.mblnMoveToFirst Then
                                intStart = 0
                            Else
                                If intOrigLength <> strNewText.Length Then
                                    intStart += strNewText.Length - intOrigLength
                                    If intStart < 0 Then intStart = 0
                                End If
                            End If
                        Catch indexex As System.IndexOutOfRangeException
                            Exit Sub
                        End Try
                        If intStart < strNewText.Length Then
                            strSeparator = strNewText.Substring(intStart, 1)
                            ' After regrouping, a caret on a group separator, or just after the
                            ' decimal separator, is pulled back one place. The next Backspace then
                            ' removes a digit.
                            If strSeparator = Me.mstrGroupSep Then
                                intStart -= 1
                            ElseIf intStart > 0 Then
                                strSeparator = strNewText.Substring(intStart - 1, 1)
                                If strSeparator = Me.mstrDecimalSep Then
                                    intStart -= 1
                                End If
                            End If
                        End If
                        Try
                            If CDec(strNewText) = Decimal.Zero Then
                                If intPrecision <= 0 OrElse intStart > strNewText.Length Then
                                    strNewText = mstrDefault
                                    intStart = 0
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Me.Text = strNewText
                        If Me.Text = String.Empty AndAlso _
                                intPrecision > 0 Then
                            Me.Text = mstrDefault
                            intStart = 0
                        End If
                        Me.SelectionLength = 0
                        Me.SelectionStart = intStart
                        ApplyColor()
                    End If

                Case Keys.Decimal
                    ' Only recorded here. The KeyPress handler treats the character produced by
                    ' this key as the decimal separator.
                    Me.mblnPressingSeparator = True
                Case Else
                    ' All other keys are marked handled. Typing and editing are done in the
                    ' KeyPress handler below.
                    e.Handled = True
            End Select

        End If
    End Sub

    Private Sub GARSAZANumericMask_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles MyBase.KeyPress
        If Not Me.ReadOnly Then
            Dim intPrecision As Integer = Me.mobjDigits.PrecisionDigits
            Dim strNewText As String
            Dim intLength As Integer

            ' Every character is marked handled. This handler writes Text and the caret itself
            ' instead of letting the box insert the character.
            e.Handled = True

            If Char.IsDigit(e.KeyChar) Then
                ' A zero typed after a lone "-" is ignored, so no negative value starts with zero.
                If Me.Text = "-" AndAlso e.KeyChar = "0" Then
                    Me.mblnPressingSeparator = False
                    Exit Sub
                End If
                Dim intStart As Integer = Me.SelectionStart
                Dim intLen As Integer = Me.SelectionLength
                ' Typing at position 0 of a negative number drops the sign. If all TotalDigits
                ' digits are already used, the first digit is dropped as well, to make room.
                If intStart = 0 AndAlso Mid(Me.Text, 1, 1) = Me.mstrNegativeSign Then
                    Dim strTest As String
                    If Me.mstrGroupSep <> String.Empty Then
                        strTest = Mid(Me.Text, 2).Replace(Me.mstrGroupSep, String.Empty)
                    End If
                    strTest = strTest.Replace(Me.mstrDecimalSep, String.Empty)
                    If strTest.Length = mobjDigits.TotalDigits Then
                        Me.Text = Mid(Me.Text, 3)
                    Else
                        Me.Text = Mid(Me.Text, 2)
                    End If
                    If intLen > Me.Text.Length Then intLen = Me.Text.Length
                End If

                Dim intSeparatorPos As Integer = Me.Text.IndexOf(Me.mstrDecimalSep)
                ' With the caret in the fraction, a digit overwrites the next fraction digit
                ' instead of being inserted. A caret more than PrecisionDigits past the separator
                ' ignores the key.
                If intPrecision > 0 AndAlso intSeparatorPos < (intStart + intLen) Then
                    If intStart - intSeparatorPos > intPrecision Then
                        Exit Sub
                    ElseIf intLen = 0 Then
                        intLen += 1
                    End If

                    Dim strLeftNew As String = Me.Text.Substring(0, intStart)
                    Dim strRightNew As String = Me.Text.Substring(intStart + intLen)
                    Dim intIndex As Integer
                    Dim intUsed As Integer
                    Dim intPad As Integer
                    If intStart > intSeparatorPos Then
                        intIndex = strLeftNew.IndexOf(Me.mstrDecimalSep) + 1
                        intUsed = Mid(strLeftNew, intIndex + 1).Length + strRightNew.Length
                        ' Pads with zeros so the fraction keeps PrecisionDigits digits. In "5.00"
                        ' with the caret after the separator, typing 7 uses 1 digit and pads 0,
                        ' giving "5.70".
                        intPad = intPrecision - intUsed - 1
                        strRightNew = strRightNew.PadLeft(strRightNew.Length + intPad, "0"c)
                    ElseIf strRightNew.IndexOf(Me.mstrDecimalSep) = -1 Then
                        ' A selection that covered the separator loses it, so it is rebuilt with a
                        ' zero-padded fraction. Selecting "2.3" in "12.34" and typing 9 gives
                        ' "19.04".
                        strRightNew = Me.mstrDecimalSep & strRightNew.PadLeft(intPrecision, "0"c)
                    End If
                    strNewText = strLeftNew & e.KeyChar & strRightNew
                Else
                    If Me.Text = String.Empty Then
                        strNewText = e.KeyChar
                    Else
                        strNewText = Me.Text.Substring(0, intStart) & _
                                     e.KeyChar & _
                                     Me.Text.Substring(intStart + intLen)
                    End If
                End If

                If mblnCalculating Then
                    ' While calculating, Text and the caret include the prefix. It is removed
                    ' before formatting and added back afterwards.
                    strNewText = Mid(strNewText, 3)
                End If

                Try
                    intLength = strNewText.Length

                    strNewText = FormatString(strNewText)

                    If Me.mblnMoveToFirst Then
                        intStart = 0
                    Else
                        If intLength <> strNewText.Length Then
                            ' The caret moves by any length change from regrouping, and then past
                            ' the typed digit.
                            intStart += strNewText.Length - intLength
                        End If

                        intStart += 1
                    End If
                Catch indexex As System.IndexOutOfRangeException
                    Exit Sub
                End Try

                Try
                    If strNewText = String.Empty Then
                        strNewText = mstrDefault
                        intStart = 0
                    ElseIf CDec(strNewText) = Decimal.Zero Then
                        ' A zero result without AcceptZero turns into the empty mask, but only
                        ' when there is no fraction or the caret is past the end. Zeros typed into
                        ' the fraction are kept.
                        If intPrecision <= 0 OrElse intStart > strNewText.Length Then
                            If Not Me.mblnAcceptZero Then
                                strNewText = mstrDefault
                                intStart = 0
                            End If
                        End If
                    End If
                Catch ex As OverflowException
                End Try

                If mblnCalculating Then
                    strNewText = Me.mstrOperator & " " & strNewText
                    If intStart < 2 Then intStart = 2
                End If

                Me.Text = strNewText
                Me.SelectionStart = intStart

                ApplyColor()
            ElseIf (e.KeyChar = Me.mstrDecimalSep OrElse _
                    Me.mblnPressingSeparator) AndAlso intPrecision > 0 Then
                Dim intStart As Integer = Me.SelectionStart
                Dim intSeparatorPos As Integer = Me.Text.IndexOf(Me.mstrDecimalSep)
                ' Pressing the separator with the caret in the integer part removes the digits
                ' from the caret up to the separator. "1,234.00" with the caret at 2 becomes
                ' "1.00", with the caret after the separator.
                If intStart < intSeparatorPos Then
                    Me.Text = Me.Text.Substring(0, intStart) & _
                              Me.Text.Substring(intSeparatorPos)
                    Me.Text = FormatString(Me.Text)
                    intStart = Me.Text.IndexOf(Me.mstrDecimalSep) + 1
                ElseIf intStart = intSeparatorPos Then
                    intStart += 1
                End If
                Me.SelectionLength = 0
                Me.SelectionStart = intStart
            ElseIf mblnCalculator AndAlso Not mblnCalculating AndAlso _
                    (e.KeyChar = "+" OrElse e.KeyChar = "-" OrElse _
                     e.KeyChar = "*" OrElse e.KeyChar = "/") AndAlso _
                    Me.SelectionStart = 0 Then
                mstrOperator = e.KeyChar
                mblnCalculating = True
                mdecOldValue = Me.GetValueAsDecimal()
                Me.Text = e.KeyChar & " " & mstrDefault
                Me.SelectionLength = 0
                Me.SelectionStart = 2
            ElseIf e.KeyChar = "-" AndAlso mblnCalculating Then
                ' While calculating, "-" puts a sign in front of the operand.
                Me.Text = Mid(Me.Text, 1, 2) & Me.mstrNegativeSign & _
                          Mid(Me.Text, 3)
                'if they meant to subtract, just strip off the negative sign
                If Me.Text.IndexOf("-") = Me.Text.Length - 1 Then
                    Me.Text = Mid(Me.Text, 1, Me.Text.Length - 1)
                    Me.SelectionLength = 0
                    Me.SelectionStart = 3
                Else
                    ' Otherwise the signed operand completes the calculation at once. An old value
                    ' of 10 with "+ 5", then "-", computes 10 + (-5) = 5.
                    FinishCalculating()
                    ApplyColor()
                End If
            ElseIf e.KeyChar = CChar(Me.mstrNegativeSign) AndAlso _
                   Me.mobjNegative.DisplayNegative AndAlso Not mblnCalculator AndAlso Not mblnCalculating Then
                Dim intStart As Integer = Me.SelectionStart
                Dim intLen As Integer = Me.SelectionLength
                ' Outside calculator mode, the sign key toggles the sign. An existing leading sign
                ' is removed first, and a new one is added in front only if the text has no sign
                ' left.
                If intStart = 0 AndAlso Mid(Me.Text, 1, 1) = Me.mstrNegativeSign Then
                    Me.Text = Mid(Me.Text, 2)
                    If intLen > Me.Text.Length Then intLen = Me.Text.Length
                End If

                Dim intSeparatorPos As Integer = Me.Text.IndexOf(Me.mstrDecimalSep)
                If intPrecision > 0 AndAlso intSeparatorPos < (intStart + intLen) Then
                    If intStart - intSeparatorPos > intPrecision Then
                        If Me.Text = String.Empty Then
                            strNewText = e.KeyChar
                        Else
                            If Me.Text.IndexOf(e.KeyChar) >= 0 Then
                                strNewText = Me.Text.Substring(0, intStart) & _
                                             Me.Text.Substring(intStart + intLen)
                            Else
                                strNewText = e.KeyChar & Me.Text.Substring(0, intStart) & _
                                             Me.Text.Substring(intStart + intLen)
                            End If
                        End If
                    Else
                        If intLen = 0 Then
                            intLen += 1
                        End If

                        Dim strLeftNew As String = Me.Text.Substring(0, intStart)
                        Dim strRightNew As String = Me.Text.Substring(intStart + intLen)
                        Dim intIndex As Integer
                        Dim intUsed As Integer
                        Dim intPad As Integer
                        If intStart > intSeparatorPos Then
                            intIndex = strLeftNew.IndexOf(Me.mstrDecimalSep) + 1
                            intUsed = Mid(strLeftNew, intIndex + 1).Length + strRightNew.Length
                            intPad = intPrecision - intUsed - 1
                            strRightNew = strRightNew.PadLeft(strRightNew.Length + intPad, "0"c)
                        ElseIf strRightNew.IndexOf(Me.mstrDecimalSep) = -1 Then
                            strRightNew = Me.mstrDecimalSep & strRightNew.PadLeft(intPrecision, "0"c)
                        End If

                        If Me.Text.IndexOf(e.KeyChar) >= 0 Then
                            strNewText = strLeftNew & strRightNew
                        Else
                            strNewText = e.KeyChar & strLeftNew & strRightNew
                        End If
                    End If
                Else
                    If Me.Text = String.Empty Then
                        strNewText = e.KeyChar
                    ElseIf Me.Text.IndexOf(e.KeyChar) >= 0 Then
                        strNewText = Me.Text.Substring(0, intStart) & _
                                     Me.Text.Substring(intStart + intLen)
                    Else
                        strNewText = e.KeyChar & Me.Text.Substring(0, intStart) & _
                                     Me.Text.Substring(intStart + intLen)
                    End If
                End If

                Try
                    strNewText = FormatString(strNewText)

                    ' After toggling, the caret always goes to position 1, then is limited to the
                    ' text length.
                    intStart = 1
                Catch exc As IndexOutOfRangeException
                    Exit Sub
                End Try

                Try
                    If strNewText = String.Empty Then
                        strNewText = mstrDefault
                        intStart = 0
                    ElseIf AddIns.Util.DataUtil.IsNumeric(strNewText) AndAlso CDec(strNewText) = Decimal.Zero Then
                        If intPrecision <= 0 OrElse intStart > strNewText.Length Then
                            If Not Me.mblnAcceptZero Then
                                strNewText = mstrDefault
                                intStart = 0
                            End If
                        End If
                    End If
                Catch ex As OverflowException
                End Try

                Me.Text = strNewText

                If intStart > Me.Text.Length Then intStart = Me.Text.Length
                Me.SelectionStart = intStart

                ApplyColor()
            ElseIf e.KeyChar = Me.mstrNegativeSign AndAlso _
                    Me.mobjNegative.DisplayNegative AndAlso _
                    (Me.Text.IndexOf(Me.mstrNegativeSign) = -1) Then
                ' Reached only when calculator mode is on or a calculation is pending. The sign is
                ' added once, after the prefix while calculating and in front otherwise.
                If mblnCalculating Then
                    Me.Text = Mid(Me.Text, 1, 2) & Me.mstrNegativeSign & Mid(Me.Text, 3)
                Else
                    Me.Text = Me.mstrNegativeSign & Me.Text
                End If
                ApplyColor()
                Me.SelectionLength = 0
                Me.SelectionStart = 1
            End If

            ' Cleared on every KeyPress, so the keypad Decimal flag never affects a later key.
            Me.mblnPressingSeparator = False

        End If
    End Sub

    Private Sub GARSAZANumericMask_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        If Not Me.ReadOnly Then
            ' Leaving the control completes any pending calculation before the value is
            ' normalised.
            FinishCalculating()

            ' A sign followed only by the empty mask is reset to the empty mask.
            If Me.Text = mstrNegativeSign & mstrDefault Then
                Me.Text = mstrDefault
                ApplyColor()
            ElseIf AddIns.Util.DataUtil.IsNumeric(Me.Text) AndAlso CDec(Me.Text) = Decimal.Zero AndAlso Me.mblnAcceptZero Then
                Me.SetValue(0)
            End If

        End If
    End Sub

#End Region

End Class
