' A text-box control for date entry that keeps its text in a fixed-width layout of zero-padded
' day, month and year fields joined by the current culture's date separator. InitializeMask reads
' the culture's short date pattern, reduces it to one of eight field orders, and records where
' each field starts, how long it is and where the separators sit; most other methods slice the
' text with those offsets. Each digit keystroke overwrites one character at the cursor, and
' ValidateText then either returns the string to show, sometimes with a field corrected, or throws
' so the keystroke is dropped. Delete and Backspace turn digits into zeros, and SetDate and
' GetDate convert between Date values and the text. mblnValidDate records whether the text last
' formed a real date, and changing TwoDigitYear rebuilds the layout, so the offsets must be
' recomputed before the text is parsed again.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Globalization
Imports AddIns.Constants
Imports AlmeTra.DateTimeConversions
Public Class USIDateMask

    ''' <summary>
    ''' Chooses between the yy and yyyy layouts. Changing it after construction must go through
    ''' TwoDigitYear so that InitializeMask recomputes every offset.
    ''' </summary>
    Dim mblnTwoDigitYear As Boolean = True
    ''' <summary>
    ''' Set by SetDate, ValidateText, the Delete and Backspace handling, and Leave. Reading
    ''' IsValidDate returns this stored value and does not re-parse the text.
    ''' </summary>
    Dim mblnValidDate As Boolean
    Dim mblnNullDate As Boolean
    ''' <summary>
    ''' Index of the first separator in the mask text. For "00/00/00" this is 2, and for
    ''' "0000/00/00" it is 4. Cursor movement jumps over this position.
    ''' </summary>
    Dim mintFirstSep As Integer
    ''' <summary>
    ''' Index of the second separator. For "00/00/0000" this is 5, and for "0000/00/00" it is 7.
    ''' </summary>
    Dim mintLastSep As Integer
    ''' <summary>
    ''' Field offsets into Text are filled in by InitializeMask. For yyyy/MM/dd the year is at 0
    ''' with length 4, the month at 5 and the day at 8, each with length 2.
    ''' </summary>
    Dim mintYearStart As Integer
    Dim mintYearLength As Integer
    Dim mintDayStart As Integer
    Dim mintDayLength As Integer
    Dim mintMonthStart As Integer
    Dim mintMonthLength As Integer
    ''' <summary>
    ''' After InitializeMask this is always one of eight "/" patterns, such as "MM/dd/yy" or
    ''' "yyyy/dd/MM". The Select Case blocks in ValidateText and BlankDate branch on it.
    ''' </summary>
    Dim mstrDateFormat As String
    ''' <summary>
    ''' The culture's separator string. It is written between the fields of the text and used to
    ''' find them.
    ''' </summary>
    Dim mstrDateSep As String
    ''' <summary>
    ''' Backing store for DefaultValue.
    ''' </summary>
    Dim mstrDefaultValue As String

    Public Sub New()
        ' InitializeComponent has to run first so the text box exists before InitializeMask writes
        ' the blank template into Text and sets MaxLength.
        MyBase.New()
        'This call is required by the Windows Form Designer
        InitializeComponent()
        'InitializeComponent () must be called prior to any initialiazation
        InitializeMask()
    End Sub

#Region "Events"


#End Region
#Region "Properties"
    ''' <summary>
    ''' Hidden from the designer. It reports the flag left by the last edit, SetDate call or Leave,
    ''' and does not check the current text.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property IsValidDate() As Boolean
        Get
            Return mblnValidDate
        End Get
    End Property

    ''' <summary>
    ''' The setter keeps the displayed date across a layout change. It reads the date with the old
    ''' offsets, switches the year width, lets InitializeMask reset Text to the blank template, and
    ''' then writes the date back in the new layout.
    ''' </summary>
    <DefaultValue(True), RefreshProperties(RefreshProperties.Repaint),
    Description("Determines if Mask displays a two or four digit year.")>
    Public Property TwoDigitYear() As Boolean
        Get
            Return mblnTwoDigitYear
        End Get
        Set(ByVal Value As Boolean)
            ' The date must be captured before InitializeMask runs, because that call overwrites
            ' Text with zeros and changes the offsets GetDate slices with.
            Dim adatDate As DateTime

            'Get date value before resetting year formatting for the mask
            If (Me.Text <> [String].Empty) AndAlso (Me.IsNull = False) Then
                ' A mask holding a partial or impossible date cannot be read, so it is treated as
                ' having no date and stays blank after the layout change.
                Try
                    adatDate = Me.GetDate
                Catch lexError As Exception
                    adatDate = Nothing
                End Try
            Else
                adatDate = Nothing
            End If

            mblnTwoDigitYear = Value

            Me.InitializeMask()

            'Set the date being displayed in the mask back to the previous value
            If (adatDate <> Nothing) Then
                ' A blank or unreadable mask leaves adatDate at the default Date value, so nothing
                ' is written back and the new blank template remains.
                Me.SetDate(adatDate)
            End If
        End Set
    End Property

	''' <summary>
	''' Storing a non-empty string shows it straight away. Two-digit mode parses it with
	''' ConvertString.ToDateTime, and four-digit mode uses Date.Parse under the current culture,
	''' which throws FormatException on text it cannot read. A null or empty value is only stored
	''' and leaves the text alone.
	''' </summary>
	Public Overrides Property DefaultValue As String
		Get
			Return mstrDefaultValue
		End Get
		Set
			mstrDefaultValue = Value

			' When the value is empty or Nothing, only the backing field changes and the displayed
			' text keeps whatever it held.
			If (mstrDefaultValue IsNot Nothing) AndAlso (mstrDefaultValue <> String.Empty) Then
				If mblnTwoDigitYear Then
					Me.SetDate(ConvertString.ToDateTime(mstrDefaultValue))
				Else
					Me.SetDate(Date.Parse(mstrDefaultValue))
				End If
			End If

		End Set

	End Property
#End Region
#Region "Methods"
    ''' <summary>
    ''' Defaults date mask to display slashes and a two digit year.
    ''' </summary>
    Public Overrides Sub InitializeMask()

        ' The layout follows the current culture's short date pattern and separator at the moment
        ' of the call, not at design time.
        mstrDateFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        mstrDateSep = CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator

        ' Putting "/" in place of the culture separator lets one Select match any culture. For
        ' example, "dd.MM.yyyy" with "." becomes "dd/MM/yyyy".
        mstrDateFormat = mstrDateFormat.Replace(mstrDateSep, "/")

        ' Each case gathers the patterns that differ only in one- or two-digit day and month, and
        ' always produces two-digit fields. The year width comes from TwoDigitYear, not from the
        ' culture, so a culture pattern "M/d/yyyy" with TwoDigitYear True gives "MM/dd/yy".
        Select Case mstrDateFormat

            ' The fixed offsets 3 and 6 place each separator as one character. In "MM/dd/yy" the
            ' month covers positions 0-1, the day 3-4 and the year from 6.
            Case "MM/dd/yy", "MM/d/yy", "M/dd/yy", "M/d/yy"
                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "MM/dd/yy"
                    mintMonthStart = 0
                    mintMonthLength = 2
                    mintDayStart = 3
                    mintDayLength = 2
                    mintYearStart = 6
                    mintYearLength = 2
                    ' This zero template is both the initial Text and the source of the separator
                    ' positions and the maximum length computed after the Select.
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "MM/dd/yyyy"
                    mintMonthStart = 0
                    mintMonthLength = 2
                    mintDayStart = 3
                    mintDayLength = 2
                    mintYearStart = 6
                    mintYearLength = 4
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "0000"
                End If
            Case "MM/dd/yyyy", "M/dd/yyyy", "MM/d/yyyy", "M/d/yyyy"
                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "MM/dd/yy"
                    mintMonthStart = 0
                    mintMonthLength = 2
                    mintDayStart = 3
                    mintDayLength = 2
                    mintYearStart = 6
                    mintYearLength = 2
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "MM/dd/yyyy"
                    mintMonthStart = 0
                    mintMonthLength = 2
                    mintDayStart = 3
                    mintDayLength = 2
                    mintYearStart = 6
                    mintYearLength = 4
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "0000"
                End If
            Case "dd/MM/yy", "d/MM/yy", "dd/M/yy", "d/M/yy"
                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "dd/MM/yy"
                    mintDayStart = 0
                    mintDayLength = 2
                    mintMonthStart = 3
                    mintMonthLength = 2
                    mintYearStart = 6
                    mintYearLength = 2
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "dd/MM/yyyy"
                    mintDayStart = 0
                    mintDayLength = 2
                    mintMonthStart = 3
                    mintMonthLength = 2
                    mintYearStart = 6
                    mintYearLength = 4
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "0000"
                End If
            Case "dd/MM/yyyy", "d/MM/yyyy", "dd/M/yyyy", "d/M/yyyy"
                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "dd/MM/yy"
                    mintDayStart = 0
                    mintDayLength = 2
                    mintMonthStart = 3
                    mintMonthLength = 2
                    mintYearStart = 6
                    mintYearLength = 2
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "dd/MM/yyyy"
                    mintDayStart = 0
                    mintDayLength = 2
                    mintMonthStart = 3
                    mintMonthLength = 2
                    mintYearStart = 6
                    mintYearLength = 4
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "0000"
                End If
            ' Year-first four-digit layouts push the month and day two characters to the right: in
            ' yyyy/MM/dd the month starts at 5 and the day at 8, compared with 3 and 6 for
            ' yy/MM/dd.
            Case "yy/MM/dd", "yy/M/dd", "yy/MM/d", "yy/M/d"
                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "yy/MM/dd"
                    mintYearStart = 0
                    mintYearLength = 2
                    mintMonthStart = 3
                    mintMonthLength = 2
                    mintDayStart = 6
                    mintDayLength = 2
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "yyyy/MM/dd"
                    mintYearStart = 0
                    mintYearLength = 4
                    mintMonthStart = 5
                    mintMonthLength = 2
                    mintDayStart = 8
                    mintDayLength = 2
                    mstrDefault = "0000" & mstrDateSep & "00" & mstrDateSep & "00"
                End If
            Case "yyyy/MM/dd", "yyyy/M/dd", "yyyy/MM/d", "yyyy/M/d"

                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "yy/MM/dd"
                    mintYearStart = 0
                    mintYearLength = 2
                    mintMonthStart = 3
                    mintMonthLength = 2
                    mintDayStart = 6
                    mintDayLength = 2
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "yyyy/MM/dd"
                    mintYearStart = 0
                    mintYearLength = 4
                    mintMonthStart = 5
                    mintMonthLength = 2
                    mintDayStart = 8
                    mintDayLength = 2
                    mstrDefault = "0000" & mstrDateSep & "00" & mstrDateSep & "00"
                End If
            ' Year, day, month order uses the same offsets as year-first layouts, with the day and
            ' month positions swapped.
            Case "yy/dd/MM", "yy/d/MM", "yy/dd/M", "yy/d/M"
                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "yy/dd/MM"
                    mintYearStart = 0
                    mintYearLength = 2
                    mintDayStart = 3
                    mintDayLength = 2
                    mintMonthStart = 6
                    mintMonthLength = 2
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "yyyy/dd/MM"
                    mintYearStart = 0
                    mintYearLength = 4
                    mintDayStart = 5
                    mintDayLength = 2
                    mintMonthStart = 8
                    mintMonthLength = 2
                    mstrDefault = "0000" & mstrDateSep & "00" & mstrDateSep & "00"
                End If

            Case "yyyy/dd/MM", "yyyy/d/MM", "yyyy/dd/M", "yyyy/d/M"
                If (mblnTwoDigitYear) Then
                    mstrDateFormat = "yy/dd/MM"
                    mintYearStart = 0
                    mintYearLength = 2
                    mintDayStart = 3
                    mintDayLength = 2
                    mintMonthStart = 6
                    mintMonthLength = 2
                    mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
                Else
                    mstrDateFormat = "yyyy/dd/MM"
                    mintYearStart = 0
                    mintYearLength = 4
                    mintDayStart = 5
                    mintDayLength = 2
                    mintMonthStart = 8
                    mintMonthLength = 2
                    mstrDefault = "0000" & mstrDateSep & "00" & mstrDateSep & "00"
                End If
            ' Any pattern not listed, such as one with month names, falls back to MM/dd/yy with a
            ' two-digit year, whatever TwoDigitYear holds.
            Case Else
                mstrDateFormat = "MM/dd/yy"
                mintMonthStart = 0
                mintMonthLength = 2
                mintDayStart = 3
                mintDayLength = 2
                mintYearStart = 6
                mintYearLength = 2
                mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"

        End Select

        ' The separator indexes come from the template, so for "00/00/0000" they are 2 and 5, and
        ' for "0000/00/00" they are 4 and 7.
        mintFirstSep = mstrDefault.IndexOf(mstrDateSep)
        mintLastSep = mstrDefault.LastIndexOf(mstrDateSep)
        ' The full text length is 8 for two-digit years and 10 for four-digit years. ValidateText
        ' requires exactly this length, and the key handlers treat it as the end of the mask.
        mintMaxLength = mstrDefault.Length

        'Both of the following are needed because Control Max Length doesn't pass correctly to the Text Box Max
        Me.Text = mstrDefault
        ' Writing the template discards any date that was on display, which is why the
        ' TwoDigitYear setter captures the date beforehand.
        Me.MaxLength = mintMaxLength

    End Sub

    ''' <summary>
    ''' Null means the text equals the all-zero template for the current layout. A partly filled
    ''' mask such as "03/00/00" is not null.
    ''' </summary>
    Public Function IsNull() As Boolean

        If (Me.Text = BlankDate) Then
            IsNull = True
        Else
            IsNull = False
        End If

    End Function

    ''' <summary>
    ''' Takes an integer date in the form decoded by ToDate. Passing ablnBlankOut as True skips the
    ''' conversion and blanks the mask.
    ''' </summary>
    Public Overloads Sub SetDate(aintDate As Integer, Optional ablnBlankOut As Boolean = False)

        Dim lDate As Date

        Try

            If (Not ablnBlankOut) Then
                ' When ablnBlankOut is True, lDate keeps its default value. The blank-out test
                ' below does not depend on it in that case.
                lDate = USIDateMask.ToDate(aintDate)
            End If

            'Blank out the mask because the date entered does represent a valid date using system.date.
            If (ablnBlankOut) OrElse (lDate = USIConstants.NullDate) Then
                ' An integer of 0 converts to USIConstants.NullDate and blanks the mask the same
                ' way an explicit blank-out request does.
                Me.Text = Me.BlankDate
                mblnValidDate = False
            Else    'Otherwise set the new date and sets mblnValidDate to true.
                ' The Date overload does the formatting. The flag is set again here to True after
                ' that call returns.
                SetDate(lDate)
                mblnValidDate = True
            End If

            Exit Sub

        Catch lexError As Exception

            ' Any failure, including a field out of range reported by ToDate, reaches the caller
            ' as a plain Exception with this message, and the original exception is not attached.
            Throw New Exception("Could not convert value into valid date")

        End Try

        'Should not get to this point in the code because it is tyrapped by one of the error handlers

    End Sub

    Public Overloads Sub SetDate(adatDate As Date, Optional ablnBlankOut As Boolean = False)

        ' A date equal to USIConstants.NullDate is shown as the blank template and marked invalid,
        ' just like an explicit blank-out request.
        If (ablnBlankOut) OrElse (adatDate = USIConstants.NullDate) Then
            Me.Text = Me.BlankDate
            mblnValidDate = False
        Else    'Otherwise set the new date and sets mblnValidDate to true.
            If mblnTwoDigitYear Then
                ' The year width comes from mstrDateFormat itself. ToDateString's four-digit flag
                ' is not passed on either branch.
                Text = ToDateString(adatDate, mstrDateFormat)
            Else
                Text = ToDateString(adatDate, mstrDateFormat)
            End If
            mblnValidDate = True
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Converts a Date into a Date string for mask.
    ''' </summary>
    Public Shared Function ToDateString(adatDate As Date, astrDateFormat As String, Optional ablnFourDigitYear As Boolean = False) As String
        ' Formats with a .NET custom pattern. In such a pattern "/" is replaced by the current
        ' culture's date separator, so the output uses the same separator as mstrDateSep.
        Dim lstrDateFormat As String

        lstrDateFormat = astrDateFormat

        ' With ablnFourDigitYear set, "yy" is widened to "yyyy". For example, "dd/MM/yy" is
        ' formatted as "dd/MM/yyyy".
        If ablnFourDigitYear Then
            lstrDateFormat = lstrDateFormat.Replace("yy", "yyyy")
        End If

        ToDateString = adatDate.ToString(lstrDateFormat)

    End Function

    ''' <summary>
    ''' Converts an integer to a valid date.
    ''' </summary>
    Public Shared Function ToDate(aintDate As Integer) As Date

        ' Returns USIConstants.NullDate for an input of 0 without building a Date.
        Dim ldatNewDate As Date = USIConstants.NullDate

        Try
            If (aintDate <> 0) Then

                ' The integer packs the year as an offset from 1900, then two digits of month,
                ' then two digits of day. For example, 990305 decodes as 99+1900 = 1999, month
                ' (305-5)\100 = 3 and day 5, and 1240315 decodes to the year 2024, month 3 and day
                ' 15.
                ldatNewDate = New Date((aintDate \ 10000) + 1900, (aintDate Mod 10000 - aintDate Mod 100) \ 100, aintDate Mod 100)

            End If

        Catch lexError As Exception

            ' The Date constructor throws for impossible parts, such as month 13 or day 0. That
            ' error is rethrown here with the integer in the message.
            Throw New Exception("Integer Date: " & aintDate & " cannot be converted to DateTime")

        End Try

        Return ldatNewDate

    End Function

    ''' <summary>
    ''' Converts value in mask into a DateTime value.
    ''' </summary>
    ''' <returns>DateTime</returns>
    ''' <exception cref="System.Exception">Throws an error if Mask does not containt a valid date value.</exception>
    Public Function GetDate() As DateTime

        ' Parses the text with the current field offsets, so the text must match the layout
        ' InitializeMask last set.
        Dim lstrValue As String = Me.Text

        Try
            GetDate = ConvertTextToDate(lstrValue)
        Catch lexError As Exception
            ' A blank mask such as "00/00/00" fails here, because month 0 cannot form a Date. The
            ' caller receives this generic exception.
            Throw New Exception("Date Displayed in Mask is not a Valid Date")
        End Try

    End Function

    Public Function GetDateAsInteger() As Integer

        Dim ladatDate As DateTime

        Try
            ladatDate = Me.GetDate

        Catch lexError As Exception

            Throw lexError

        End Try

        ' Exceptions from GetDate reach the caller before any conversion is attempted, so an
        ' invalid mask never produces an integer.
        Return ConvertDateTime.ToUSIIntegerDate(ladatDate)

    End Function

    ''' <summary>
    ''' Called by KeyPress with the text after one digit has been overwritten at aintCursorPos. It
    ''' returns the string to display, possibly with one field corrected, or throws, in which case
    ''' the caller leaves Text unchanged and the keystroke is lost.
    ''' </summary>
    Protected Overrides Function ValidateText(astrText As String, aintCursorPos As Integer) As String

        Dim lstrTextToValidate As String
        Dim lstrMonth, lstrDay, lstrYear As String
        Dim lintMonth, lintDay, lintYear As Integer
        Dim lintFoundSep As Integer

        Dim lexError As New Exception("User argument invalid for mask")

        lstrTextToValidate = astrText
        ' Every field is converted up front with CInt. A field containing non-digits throws here,
        ' before the structural checks below run.
        lstrMonth = astrText.Substring(mintMonthStart, mintMonthLength)
        lintMonth = CInt(lstrMonth)
        lstrDay = astrText.Substring(mintDayStart, mintDayLength)
        lintDay = CInt(lstrDay)
        lstrYear = astrText.Substring(mintYearStart, mintYearLength)
        lintYear = CInt(lstrYear)

        ' The text must contain the separator, and at least one more after the first, before the
        ' content is judged.
        lintFoundSep = astrText.IndexOf(mstrDateSep)

        If lintFoundSep = -1 Then
            Throw lexError
        Else    'Separator was located near first one. Now check second separator
            If astrText.Substring(lintFoundSep + 1).IndexOf(mstrDateSep) = -1 Then
                Throw lexError
            End If
        End If

        'Check to see if we have a full date being entered.
        If Not astrText.Length = mintMaxLength Then
            Throw lexError
        End If

        ' Cleared first, and set back to True only on the path where the text converts to a date
        ' or a repair is applied.
        mblnValidDate = False

        'Check to see if month or day are part of the string being entered.
        If lintMonth = 0 OrElse lintDay = 0 Then    'Mont or day are not fully entered.

            'Check the value entered for month and change if needed.
            If (lintMonth > 12) AndAlso (lintMonth < 20) Then

                ' Clamping only happens when the digit went into the first character of the month.
                ' A 13-19 produced by the second digit is rejected instead.
                If (aintCursorPos = mintMonthStart) Then
                    lintMonth = 10
                    lstrMonth = "10"
                Else
                    Throw lexError
                End If

            ElseIf (lintMonth >= 20) Then
                Throw lexError
            Else

                'Check the value entered for day and change if needed.
                If (lintDay > 31) AndAlso (lintDay < 40) Then
                    If (aintCursorPos = mintDayStart) Then
                        lintDay = 30
                        lstrDay = "30"
                    Else
                        Throw lexError
                    End If
                ElseIf (lintDay >= 40) Then
                    Throw lexError
                End If

            End If

            'Put the month, day and year combination together based on the date format
            Select Case mstrDateFormat
                Case "MM/dd/yy", "MM/dd/yyyy"
                    lstrTextToValidate = lstrMonth & mstrDateSep & lstrDay & mstrDateSep & lstrYear
                Case "dd/MM/yy", "dd/MM/yyyy"
                    lstrTextToValidate = lstrDay & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                Case "yy/MM/dd", "yyyy/MM/dd"
                    lstrTextToValidate = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & lstrDay
                Case "yy/dd/MM", "yyyy/dd/MM"
                    lstrTextToValidate = lstrYear & mstrDateSep & lstrDay & mstrDateSep & lstrMonth
                Case Else
                    Throw lexError
            End Select

            ' The result is returned even though the date is still incomplete, and mblnValidDate
            ' stays False on this path.
            ValidateText = lstrTextToValidate

        ElseIf (lintYear = 0) AndAlso (mintYearLength > 2) Then  'Only the Year is invalid

            'Check the value entered for month and change if needed.
            If (lintMonth > 12) AndAlso (lintMonth < 20) Then
                If (aintCursorPos = mintMonthStart) Then
                    lintMonth = 10
                    lstrMonth = "10"
                Else
                    Throw lexError
                End If
            ElseIf (lintMonth >= 20) Then
                Throw lexError
            Else

                Select Case lintMonth

                    Case 2
                        If (lintDay > 28) Then
                            ' A February day above 28 becomes "28" only when the month comes
                            ' before the day in the layout. For example, "02/30/0000" becomes
                            ' "02/28/0000", while the same day in a dd/MM layout is rejected.
                            If (mintMonthStart < mintDayStart) Then
                                lstrDay = "28"
                                lintDay = 28
                            Else
                                Throw lexError
                            End If
                        End If
                    ' In 30-day months, a day of 31-39 typed at the day's first digit becomes 30.
                    ' For example, typing 3 over the 0 of "04/05/0000" gives "04/35/0000" and then
                    ' "04/30/0000".
                    Case 4, 6, 9, 11
                        If (lintDay > 30) AndAlso (lintDay < 40) Then
                            If (aintCursorPos = mintDayStart) Then
                                lstrDay = "30"
                                lintDay = 30
                            Else
                                Throw lexError
                            End If
                        ElseIf (lintDay >= 40) Then
                            Throw lexError
                        End If
                    ' Other months allow days up to 31, and a day of 32-39 at the day's first
                    ' digit becomes 30.
                    Case Else
                        If (lintDay >= 32) AndAlso (lintDay < 40) Then
                            If (aintCursorPos = mintDayStart) Then
                                lstrDay = "30"
                                lintDay = 30
                            Else
                                Throw lexError
                            End If
                        ElseIf (lintDay >= 40) Then
                            Throw lexError
                        End If

                End Select

            End If

            'Put the month, day and year combination together based on the date format
            Select Case mstrDateFormat
                Case "MM/dd/yy", "MM/dd/yyyy"
                    lstrTextToValidate = lstrMonth & mstrDateSep & lstrDay & mstrDateSep & lstrYear
                Case "dd/MM/yy", "dd/MM/yyyy"
                    lstrTextToValidate = lstrDay & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                Case "yy/MM/dd", "yyyy/MM/dd"
                    lstrTextToValidate = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & lstrDay
                Case "yy/dd/MM", "yyyy/dd/MM"
                    lstrTextToValidate = lstrYear & mstrDateSep & lstrDay & mstrDateSep & lstrMonth
                Case Else
                    Throw lexError
            End Select

            ValidateText = lstrTextToValidate

        Else

            Try

                ConvertTextToDate(astrText)
                mblnValidDate = True

            Catch ex As Exception

                'Can't convert text to date. Testing for week of dates needs to be preformed.
                Select Case mstrDateFormat

                    Case "MM/dd/yy", "MM/dd/yyyy"

                        ' Cursor in the month field: a month of 13-19 typed at its first digit
                        ' becomes 10. For example, typing 1 over the 0 in "03/15/24" gives month
                        ' 13 and then "10/15/24".
                        If (aintCursorPos < mintDayStart) Then

                            'Check the value entered for month and change if needed.
                            If (lintMonth > 12) AndAlso (lintMonth < 20) Then
                                If (aintCursorPos = mintMonthStart) Then
                                    lintMonth = 10
                                    lstrMonth = "10"
                                Else
                                    Throw lexError
                                End If
                            End If

                            'Check month and fix day problems
                            Select Case lintMonth

                                Case 2
                                    If lintDay > 28 Then
                                        lstrTextToValidate = lstrMonth & mstrDateSep & "28" & mstrDateSep & lstrYear
                                    Else
                                        Throw lexError
                                    End If
                                Case 4, 6, 9, 11
                                    If lintDay > 30 Then
                                        lstrTextToValidate = lstrMonth & mstrDateSep & "30" & mstrDateSep & lstrYear
                                    Else
                                        Throw lexError
                                    End If
                                Case 10
                                    'don't need to check but do to doublecheck lstrMonth values being format correctly.
                                    lstrTextToValidate = lstrMonth & mstrDateSep & lstrDay & mstrDateSep & lstrYear
                                Case Else
                                    Throw lexError
                            End Select

                        Else    'Check day and fix day value

                            ' The cursor is on the first digit of the day. A failing day below 30
                            ' can only be a February day past its end, such as "02/29/23", which
                            ' becomes 28. A day of 30-39 outside February becomes 30, so
                            ' "04/31/24" becomes "04/30/24".
                            If aintCursorPos = mintDayStart Then
                                If lintDay < 30 Then
                                    lstrTextToValidate = lstrMonth & mstrDateSep & "28" & mstrDateSep & lstrYear
                                ElseIf (lintDay < 40) AndAlso (lintMonth <> 2) Then
                                    lstrTextToValidate = lstrMonth & mstrDateSep & "30" & mstrDateSep & lstrYear
                                Else 'Day must be greater than or equal to 40
                                    Throw lexError
                                End If
                            Else 'Throw error because cursor is at beginning of year. No Changes can be made.
                                Throw lexError
                            End If

                        End If

                    ' Day-first layouts repair by moving the month rather than the day when the
                    ' cursor is in the day field. This keeps a day the user has just typed.
                    Case "dd/MM/yy", "dd/MM/yyyy"
                        If (aintCursorPos < mintMonthStart) Then

                            If lintDay > 31 Then
                                'Check day to see if its in the 30s
                                If lintDay \ 10 = 3 Then
                                    If aintCursorPos = mintDayStart Then
                                        Select Case lintMonth
                                            Case 2
                                                lstrTextToValidate = "30" & mstrDateSep & "01" & mstrDateSep & lstrYear
                                            Case 4, 6, 9, 11
                                                lstrTextToValidate = "30" & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                                            Case Else
                                                lstrTextToValidate = "31" & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                                        End Select
                                    Else
                                        Throw lexError
                                    End If
                                Else
                                    Throw lexError
                                End If
                            Else
                                'Check day and fix month problems
                                Select Case lintMonth
                                    Case 2, 4, 6, 9, 11
                                    Case Else
                                        Throw lexError
                                End Select

                                'Subtract 1 from the month 
                                lstrMonth = CStr(lintMonth - 1)

                                ' CStr drops the leading zero, so a single digit is padded back to
                                ' keep the fixed field width. For example, 4 - 1 gives "3", which
                                ' becomes "03".
                                If (lstrMonth.Length() = 1) Then
                                    lstrMonth = "0" & lstrMonth

                                End If
                                lstrTextToValidate = lstrDay & mstrDateSep & lstrMonth & mstrDateSep & lstrYear

                            End If

                        ElseIf aintCursorPos = mintMonthStart Then
                            ' Cursor at the first digit of the month: a month of 13-19 becomes 10.
                            ' Otherwise a too-short month is stepped back, as in the day branch
                            ' above.
                            If (lintMonth > 12) AndAlso (lintMonth < 20) Then
                                lstrTextToValidate = lstrDay & mstrDateSep & "10" & mstrDateSep & lstrYear
                            Else
                                Select Case lintMonth
                                    Case 2, 4, 6, 9, 11
                                    Case Else
                                        Throw lexError
                                End Select

                                'Subtract 1 from the month 
                                lstrMonth = CStr(lintMonth - 1)

                                If (lstrMonth.Length() = 1) Then
                                    lstrMonth = "0" & lstrMonth
                                End If
                                lstrTextToValidate = lstrDay & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                            End If
                        Else
                            Throw lexError
                        End If

                    ' Year-first layouts repair by changing the day. When the year was edited, the
                    ' day becomes 28, which exists in every month and year.
                    Case "yy/MM/dd", "yyyy/MM/dd"
                        ' If cursor is before the month
                        If aintCursorPos < mintMonthStart Then
                            lstrTextToValidate = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & "28"
                        ElseIf (aintCursorPos < mintDayStart) Then   'Check month logic
                            ' Cursor in the month field: February forces day 28, 30-day months
                            ' force day 30, and a month of 13-19 typed at its first digit becomes
                            ' 10 with the day kept.
                            Select Case lintMonth
                                Case 2
                                    lstrTextToValidate = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & "28"
                                Case 4, 6, 9, 11
                                    lstrTextToValidate = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & "30"
                                Case Else
                                    If (lintMonth > 12) AndAlso (lintMonth < 20) Then
                                        If (aintCursorPos = mintMonthStart) Then
                                            lstrTextToValidate = lstrYear & mstrDateSep & "10" & mstrDateSep & lstrDay
                                        Else
                                            Throw lexError
                                        End If
                                    Else
                                        Throw lexError
                                    End If
                            End Select
                        Else    'check day value is in the 30s 
                            ' Cursor at the first digit of the day: a day of 32-39 becomes 30,
                            ' except in February, where it is rejected.
                            If aintCursorPos = mintDayStart Then
                                If (lintDay > 31) AndAlso (lintDay < 40) Then
                                    If (lintMonth <> 2) Then
                                        lintDay = 30
                                        lstrDay = "30"
                                        lstrTextToValidate = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & lstrDay
                                    Else
                                        Throw lexError
                                    End If
                                Else
                                    Throw lexError
                                End If
                            Else
                                Throw lexError
                            End If

                        End If

                    Case "yy/dd/MM", "yyyy/dd/MM"
                        ' When the year was edited in yy/dd/MM, the day becomes 28 for the same
                        ' reason as in yy/MM/dd.
                        If (aintCursorPos < mintDayStart) Then

                            lstrTextToValidate = lstrYear & mstrDateSep & "28" & mstrDateSep & lstrMonth

                        ElseIf (aintCursorPos < mintMonthStart) Then     'Check day to see if its in the 30s

                            ' A day of 32-39 is first clamped to 30. After that, only days up to
                            ' 31 go on to the month checks.
                            If (lintDay > 31) AndAlso (lintDay < 40) Then
                                lintDay = 30
                                lstrDay = "30"
                            End If

                            If (lintDay <= 31) Then  'if day not in the 30s then do the following:
                                ' The month is moved to fit the day. February with day 29-31 moves
                                ' to 01. April, June and September with day 31 step back one month
                                ' and are padded by hand, for example "31/04" becoming "31/03".
                                ' November with day 31 becomes 10, which is already two digits.
                                Select Case lintMonth
                                    Case 2
                                        If lintDay > 28 Then
                                            lstrTextToValidate = lstrYear & mstrDateSep & lstrDay & mstrDateSep & "01"
                                        Else
                                            Throw lexError
                                        End If
                                    Case 4, 6, 9
                                        If lintDay = 31 Then lintMonth = lintMonth - 1
                                        lstrTextToValidate = lstrYear & mstrDateSep & lstrDay & mstrDateSep & "0" & lintMonth.ToString()
                                    Case 11
                                        If lintDay = 31 Then lintMonth = lintMonth - 1
                                        lstrTextToValidate = lstrYear & mstrDateSep & lstrDay & mstrDateSep & lintMonth.ToString()
                                    Case Else
                                        lstrTextToValidate = lstrYear & mstrDateSep & lstrDay & mstrDateSep & lstrMonth
                                End Select
                            Else
                                Throw lexError
                            End If
                        Else        'Check month value when cursor is at the month
                            ' Cursor at the first digit of the month: a month of 13-19 becomes 10.
                            ' Any other failing month is rejected.
                            If aintCursorPos = mintMonthStart Then
                                If (lintMonth > 12) AndAlso (lintMonth < 20) Then
                                    lstrTextToValidate = lstrYear & mstrDateSep & lstrDay & mstrDateSep & "10"
                                Else
                                    Throw lexError
                                End If
                            Else
                                Throw lexError
                            End If
                        End If
                    Case Else
                        'Date formatting not handled
                        Throw New Exception("Date format not supported.")

                End Select

                ' A repaired string is marked valid without being converted again.
                mblnValidDate = True

            End Try

            ' This holds the repaired string, or the typed text when the conversion succeeded.
            ValidateText = lstrTextToValidate
        End If


    End Function

    ''' <summary>
    ''' Gets a string representing a blank Date Mask value.
    ''' </summary>
    Private Function BlankDate() As String

        ' Produces the same all-zero string that InitializeMask writes, so IsNull is True right
        ' after initialization and after a blank-out.
        Dim lstrBlankYear As String

        If (mblnTwoDigitYear) Then
            lstrBlankYear = "00"
        Else
            lstrBlankYear = "0000"
        End If

        ' mstrDateFormat always matches one of these cases after InitializeMask, so every layout
        ' has a blank form.
        Select Case mstrDateFormat

            Case "MM/dd/yy", "MM/dd/yyyy"
                BlankDate = "00" & mstrDateSep & "00" & mstrDateSep & lstrBlankYear

            Case "dd/MM/yy", "dd/MM/yyyy"
                BlankDate = "00" & mstrDateSep & "00" & mstrDateSep & lstrBlankYear

            Case "yy/MM/dd", "yyyy/MM/dd"
                BlankDate = lstrBlankYear & mstrDateSep & "00" & mstrDateSep & "00"

            Case "yy/dd/MM", "yyyy/dd/MM"
                BlankDate = lstrBlankYear & mstrDateSep & "00" & mstrDateSep & "00"

        End Select

    End Function

    ''' <summary>
    ''' Each substring is converted to Integer implicitly, so a non-digit field throws
    ''' InvalidCastException.
    ''' </summary>
    Private Function ConvertTextToDate(astrText As String) As DateTime

        Dim lintDay, lintMonth, lintYear As Integer

        lintYear = astrText.Substring(mintYearStart, mintYearLength)
        lintMonth = astrText.Substring(mintMonthStart, mintMonthLength)
        lintDay = astrText.Substring(mintDayStart, mintDayLength)

        ' Two-digit years pivot at 50: "49" becomes 2049 and "50" becomes 1950. Four-digit years
        ' are used as typed.
        If (mintYearLength < 4) Then

            If (lintYear < 50) Then
                lintYear += 2000
            Else
                lintYear += 1900
            End If

        End If

        ' The Date constructor throws for month 0, day 0, year 0 or a day past the month's end.
        ' ValidateText and GetDate rely on this to detect an incomplete or impossible date.
        Return New Date(lintYear, lintMonth, lintDay)

    End Function

    ''' <summary>
    ''' Clears a range without changing the text length. Digits become "0" and anything else becomes
    ''' the separator, so the fields stay at their offsets. For example, "12/31/24" with start 3 and
    ''' length 4 gives "12/00/04".
    ''' </summary>
    Private Function PerformMultipleDelete(astrText As String, aintStart As Integer, aintLength As Integer) As String
        Dim lchSelectedText() As Char
        Dim lstrTextToBackfill As String = Nothing
        Dim lintIndex As Integer

        ' ToCharArray throws if the range runs past the end of the text. Callers only pass ranges
        ' that start before the maximum length.
        lchSelectedText = astrText.ToCharArray(aintStart, aintLength)

        For lintIndex = 0 To aintLength - 1 Step 1
            If Char.IsDigit(lchSelectedText(lintIndex)) Then
                lstrTextToBackfill &= "0"
            Else
                lstrTextToBackfill &= mstrDateSep
            End If
        Next

        lstrTextToBackfill = astrText.Substring(0, aintStart) & lstrTextToBackfill & astrText.Substring(aintStart + aintLength)

        Return lstrTextToBackfill

    End Function
#End Region
#Region "Control Events"
    ''' <summary>
    ''' (Private) Handles key press event for Mask.
    ''' <ul>
    ''' <li>Updates value in Mask based on key pressed and mask cursor location.</li>
    ''' </ul>
    ''' </summary>
    ''' <param name="sender"/><param name="e"/>
    Private Sub USIDateMask_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) _
    Handles MyBase.KeyPress
        Dim lstrEnteredText As String
        Dim lintCursorPos As Integer
        Dim lintSelectionLength As Integer

        ' Every key press is marked handled, so the base text box never inserts a character
        ' itself. All text changes come from the code below.
        e.Handled = True

        If (Me.ReadOnly = False) Then

            If Char.IsDigit(e.KeyChar) Then

                'Added to ensure correct position when entering entry before a "/"
                lintCursorPos = Me.SelectionStart
                lintSelectionLength = Me.SelectionLength

                ' When the cursor is on a separator, the digit is written to the first character
                ' of the next field instead.
                If (Utils.Mid(Me.Text, lintCursorPos + 1, 1) = mstrDateSep) Then
                    lintCursorPos = (lintCursorPos + 1)
                End If

                If lintSelectionLength = 0 Then
                    lintSelectionLength = lintSelectionLength + 1
                End If

                ' At the end of the mask there is nothing left to overwrite, so the digit is
                ' ignored.
                If lintCursorPos <> mintMaxLength Then
                    lstrEnteredText = Me.Text()
                    ' The digit overwrites the character at the cursor instead of being inserted,
                    ' so the text keeps its fixed length and separator positions.
                    lstrEnteredText = lstrEnteredText.Substring(0, lintCursorPos) & e.KeyChar & lstrEnteredText.Substring(lintCursorPos + 1)

                    Try
                        ' ValidateText may return a corrected string. If it throws, the empty
                        ' Catch leaves Text and the cursor as they were, so the keystroke is
                        ' simply dropped.
                        lstrEnteredText = Me.ValidateText(lstrEnteredText, lintCursorPos)
                        Me.Text = lstrEnteredText
                        Me.SelectionLength = 0
                        lintCursorPos = lintCursorPos + 1

                        ' After moving forward, the cursor is stepped over a separator. For
                        ' example, typing the second month digit at position 1 leaves the cursor
                        ' at 3, the day's first digit.
                        If lintCursorPos = mintFirstSep OrElse lintCursorPos = mintLastSep Then
                            lintCursorPos = lintCursorPos + 1
                        End If

                        Me.SelectionStart = lintCursorPos

                    Catch lexError As Exception

                    End Try
                End If

                Exit Sub
            Else
                ' Upper-casing makes "t" and "T" do the same thing. "-" and "+" move the date back
                ' or forward by one day only when the mask holds a date marked valid. Any other
                ' character has no effect because Handled is already True.
                Select Case e.KeyChar.ToString().ToUpper()
                    Case "-"
                        If (Me.IsNull() = False) AndAlso (Me.IsValidDate) Then
                            Me.SetDate(Me.GetDate.AddDays(-1))
                            Exit Sub
                        End If
                    Case "+"
                        If (Me.IsNull = False) AndAlso (Me.IsValidDate) Then
                            Me.SetDate(Me.GetDate.AddDays(1))
                            Exit Sub
                        End If
                    Case "T"
                        Me.SetDate(Today())
                        Exit Sub
                End Select
            End If

        End If

    End Sub

    ''' <summary>
    ''' (Private) Handles key down event for Mask.
    ''' </summary>
    ''' <param name="sender"/><param name="e"/>
    Private Sub USIDateMask_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) _
    Handles MyBase.KeyDown

        Dim lstrEnteredText As String
        Dim lintCursorPos As Integer
        Dim lintSelectionLength As Integer
        Dim lblnSelLengthNull As Boolean = False

        ' A read-only mask swallows every key here, including Delete and Backspace.
        If Me.ReadOnly Then
            e.Handled = True
            Exit Sub
        End If

        lintCursorPos = Me.SelectionStart
        lintSelectionLength = Me.SelectionLength

        ' With no selection, movement is treated as a one-character step from the cursor.
        If lintSelectionLength = 0 Then lintSelectionLength = lintSelectionLength + 1

        Select Case e.KeyCode
            ' If moving right would stop on a separator, the cursor skips past it, and with Shift
            ' held the selection is extended to that point. Otherwise the key is left to the base
            ' text box.
            Case Keys.Right, Keys.Down
                lintCursorPos = lintCursorPos + lintSelectionLength

                If lintCursorPos = mintFirstSep OrElse lintCursorPos = mintLastSep Then

                    e.Handled = True

                    lintCursorPos = lintCursorPos + 1

                    If e.Shift Then
                        Me.SelectionLength = lintCursorPos - Me.SelectionStart
                    Else
                        Me.SelectionLength = 0
                        Me.SelectionStart = lintCursorPos
                    End If

                End If

            ' Delete zeroes the selected characters, or the single character at the cursor when
            ' nothing is selected, and keeps the mask at full length.
            Case Keys.Delete
                lstrEnteredText = Me.Text()
                lintSelectionLength = Me.SelectionLength

                'Do not check the value entered because this will be handled by the delete logic which will perform
                'additional validation operations

                e.Handled = True

                'You are not at the end of the mask
                If lintCursorPos <> mintMaxLength Then

                    If lintSelectionLength = 0 Then
                        lintSelectionLength = 1
                        lblnSelLengthNull = True

                    End If
                    lstrEnteredText = PerformMultipleDelete(lstrEnteredText, lintCursorPos, lintSelectionLength)

                    Try
                        ' Validity is recalculated from the new text. Any exception from the
                        ' conversion counts as invalid, and a cleared field always makes the date
                        ' invalid.
                        ConvertString.ToDateTime(lstrEnteredText)
                        mblnValidDate = True
                    Catch ex As Exception
                        mblnValidDate = False
                    End Try


                    Me.Text = lstrEnteredText
                    Me.SelectionLength = 0
                    ' A single-character delete moves the cursor forward as typing does, skipping
                    ' a separator. A ranged delete leaves the cursor at the start of the range.
                    If lblnSelLengthNull Then lintCursorPos = lintCursorPos + 1

                    If lintCursorPos = mintFirstSep OrElse lintCursorPos = mintLastSep Then
                        lintCursorPos = lintCursorPos + 1
                    End If

                    Me.SelectionStart = lintCursorPos

                End If

                Exit Sub
            Case Keys.Back
                lstrEnteredText = Me.Text()
                lintSelectionLength = Me.SelectionLength

                'Do not check the value entered because this will be handled by the delete logic which will preform
                'additional validation operations

                e.Handled = True

                ' Backspace with the cursor at position 0 and no selection has nothing before it
                ' to clear.
                If Not (lintCursorPos = 0 AndAlso lintSelectionLength = 0) Then

                    If lintSelectionLength = 0 Then
                        ' The character before the cursor is cleared, stepping over a separator.
                        ' For example, with the cursor at 3 in "12/31/24", position 2 is the
                        ' separator, so position 1 is zeroed, giving "10/31/24".
                        lintCursorPos = lintCursorPos - 1

                        If lintCursorPos = mintFirstSep OrElse lintCursorPos = mintLastSep Then
                            lintCursorPos = lintCursorPos - 1
                        End If

                        lintSelectionLength = 1
                    End If
                    lstrEnteredText = PerformMultipleDelete(lstrEnteredText, lintCursorPos, lintSelectionLength)

                    Try
                        ConvertString.ToDateTime(lstrEnteredText)
                        mblnValidDate = True
                    Catch ex As Exception
                        mblnValidDate = False
                    End Try


                    ' Text keeps its length, so the separator positions remain valid after the
                    ' change.
                    Me.Text = lstrEnteredText
                    Me.SelectionLength = 0

                    ' If the new cursor position is a separator, the cursor moves one step further
                    ' left.
                    If lintCursorPos <> 0 Then
                        If lintCursorPos = mintFirstSep OrElse lintCursorPos = mintLastSep Then
                            lintCursorPos = lintCursorPos - 1
                        End If
                    End If

                    Me.SelectionStart = lintCursorPos

                End If

        End Select

    End Sub

    ''' <summary>
    ''' (Private) Handles leave event for text box.
    ''' <ul>
    ''' <li>Converts value in text box to a date and sets mblnValidDate.</li>
    ''' <li>Invalid date values: blank value/month of 00/day of 00 or year of 00 (four digit year only)</li>
    ''' </ul>
    ''' </summary>
    ''' <param name="sender"/><param name="e"/>
    Private Sub USIDateMask_Leave(sender As Object, e As System.EventArgs) _
    Handles MyBase.Leave

        Dim lintMonth As Integer
        Dim lstrMaskValue As String

        'Do nothing if standard textbox is disposing
        If Me.Disposing Then Exit Sub

        lstrMaskValue = Me.Text

        'The control value is empty, so the date is not valid (Method will be exited)
        If (lstrMaskValue Is Nothing) OrElse (lstrMaskValue.Trim = [String].Empty) Then
            mblnValidDate = False
            Exit Sub
        End If

        ' The month substring is converted implicitly, so non-digit text there throws.
        lintMonth = lstrMaskValue.Substring(mintMonthStart, mintMonthLength)

        ' A zero day or month is never a date. Leave only clears the flag and never sets it to
        ' True.
        If CInt(lstrMaskValue.Substring(mintDayStart, mintDayLength)) = 0 OrElse
        lintMonth = 0 Then

            mblnValidDate = False

        ElseIf (mintYearLength > 2) AndAlso
        CInt(lstrMaskValue.Substring(mintYearStart, mintYearLength)) = 0 Then

            mblnValidDate = False

        End If

    End Sub

#End Region

End Class
