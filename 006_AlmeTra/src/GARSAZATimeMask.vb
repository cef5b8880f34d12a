' Implements a time-of-day text box that keeps its text in a fixed layout. The layout is either a
' 12-hour "hh:mm tt" form with an AM/PM designator or a 24-hour "HH:mm" form, optionally with
' seconds, using the current culture's separator and designators. InitializeMask picks the layout
' and sets the character offsets, template text and maximum length that every other member reads,
' and ShowSeconds rebuilds them when seconds are turned on or off. The key handlers take over
' editing: KeyDown steps the caret over separators and zeroes characters on Delete and Backspace
' through PerformMultipleDelete, while KeyPress overwrites one character per digit and keeps it
' only if ValidateText returns a text to show. On leaving, an all-zero or zero-hour entry is
' normalised, and the SetTime and GetTime overloads convert between the text and DateTime or
' integer values.
Imports AddIns.AddInManager
Imports AlmeTra.DateTimeConversions.ConvertDateTime
Imports AlmeTra.DateTimeConversions.ConvertString
Imports AlmeTra.DateTimeConversions.ConvertUSIInteger
Imports AddIns.Util.DataUtil

''' <summary>
''' Relies on the inherited mstrDefault and mintMaxLength fields: mstrDefault is the template text
''' for the current layout and mintMaxLength is its length. The text must keep that exact length,
''' because hours, minutes, seconds and the designator are all read by fixed offset.
''' </summary>
Public Class GARSAZATimeMask
    Inherits GARSAZAMaskControl

#Region "Fields - Member"

    'Variables as determined by initialization
    Private mblnMilitaryTime As Boolean
    'Used to change time format when below standard
    Private mblnValidTime As Boolean
    ''' <summary>
    ''' Set by ValidateText when an out-of-range first hour digit is turned into a leading zero plus
    ''' that digit, so KeyPress moves the caret one extra place past the hour; KeyPress clears it
    ''' before each key and after using it.
    ''' </summary>
    Private mblnExtraMove As Boolean

    Private mblnShowSeconds As Boolean
    ''' <summary>
    ''' When True, the 12-hour template and blanked text show hour 00 instead of 12. The constructor
    ''' builds the template before a caller can set this, so it only changes the template once
    ''' ShowSeconds is assigned or InitializeMask runs again; setting it does not rewrite the
    ''' current text.
    ''' </summary>
    Private mblnAllZeros As Boolean = False
    'An integer representing the location of the space in the mask
    Private mintSpacePosition As Integer
    ''' <summary>
    ''' Fixed offsets of the two-digit fields: in "10:45:30 PM" hours are 0-1, minutes 3-4 and
    ''' seconds 6-7. These hold only while the separator is a single character.
    ''' </summary>
    Private mintHourStart As Integer
    Private mintMinuteStart As Integer
    Private mintSecondsStart As Integer
    Private mintHourLength As Integer
    Private mintMinuteLength As Integer
    Private mintSecondLength As Integer
    'An integer representing the location of a separator
    Private mintSeparatorPosition As Integer
    ''' <summary>
    ''' Index of the second separator, 5 in "00:00:00"; it is 0 while seconds are hidden, and every
    ''' check against it is guarded by mblnShowSeconds so that 0 is not taken for a separator.
    ''' </summary>
    Private mintSeparatorPositionSeconds As Integer

    'The following are detemined by either the output routine or the system time
    Private mstrTimeSeparator As String
    ''' <summary>
    ''' Format pattern passed to DateTime.ToString by SetTime when seconds are shown; it is always
    ''' one of four fixed patterns, not copied from the culture.
    ''' </summary>
    Private mstrTimeFormat As String
    Private mstrAM As String
    Private mstrPM As String

    ''' <summary>
    ''' Backing value of the DefaultValue property, separate from the inherited mstrDefault template
    ''' text.
    ''' </summary>
    Private mstrDefaultValue As String
    ''' <summary>
    ''' Time of day of the template as set by InitializeMask; both possible templates, "12:00 AM"
    ''' and "00:00", denote midnight.
    ''' </summary>
    Private mobjInitialValue As TimeSpan

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Must run before any other member is used, because it fills the separator, designators,
        ' offsets and template that they all read.
        InitializeMask()
    End Sub

#Region " Properties"
    Public ReadOnly Property IsInitialValue() As Boolean
        Get
            ' CDate parses the current text with the current culture, so this throws when the text
            ' is not a valid time.
            Return IIf(mobjInitialValue = CDate(Me.Text).TimeOfDay, True, False)
        End Get
    End Property
    Public ReadOnly Property InitialValue() As TimeSpan
        Get
            Return mobjInitialValue
        End Get
    End Property
    Public Property AllZeros() As Boolean
        Get
            Return mblnAllZeros
        End Get
        Set(ByVal Value As Boolean)
            mblnAllZeros = Value
        End Set
    End Property
    Protected ReadOnly Property AM() As String
        Get
            Return mstrAM
        End Get
    End Property
    Protected ReadOnly Property PM() As String
        Get
            Return mstrPM
        End Get
    End Property
    Protected ReadOnly Property MilitaryTime() As Boolean
        Get
            Return mblnMilitaryTime
        End Get
    End Property

    Public Overrides Property DefaultValue() As String
        Get
            Return mstrDefaultValue
        End Get
        Set(ByVal Value As String)

            'Make the Default Value the actual value
            mstrDefaultValue = Value
            ' An empty or Nothing value is only stored; a non-empty one is parsed by the
            ' ToDateTime string extension and displayed through SetTime.
            If mstrDefaultValue IsNot Nothing AndAlso mstrDefaultValue <> String.Empty Then
                Me.SetTime(mstrDefaultValue.ToDateTime)
            End If

        End Set
    End Property

    Public Property ShowSeconds() As Boolean
        Get
            Return mblnShowSeconds
        End Get
        Set(ByVal Value As Boolean)

            mblnShowSeconds = Value

            ' Example with ":" and "AM" in 12-hour mode: template "12:00:00 AM", length 11, space
            ' at 8, and the search starting after the first separator at 2 finds the seconds
            ' separator at 5.
            If mblnShowSeconds Then

                If mblnMilitaryTime Then
                    mstrTimeFormat = "HH:mm:ss"
                    mstrDefault = "00" & mstrTimeSeparator & "00" & mstrTimeSeparator & "00"
                    ' The space position is unused in 24-hour mode, since every check against it
                    ' is guarded by Not mblnMilitaryTime.
                    mintSpacePosition = 0
                Else
                    mstrTimeFormat = "hh:mm:ss tt"
                    If mblnAllZeros Then
                        mstrDefault = "00" & mstrTimeSeparator & "00" & mstrTimeSeparator & "00 " & mstrAM
                    Else
                        mstrDefault = "12" & mstrTimeSeparator & "00" & mstrTimeSeparator & "00 " & mstrAM
                    End If
                    mintSpacePosition = 8
                End If
                mintSeparatorPositionSeconds = mstrDefault.IndexOf(mstrTimeSeparator, mintSeparatorPosition + 1)
            Else
                If mblnMilitaryTime Then
                    mstrTimeFormat = "HH:mm"
                    mstrDefault = "00" & mstrTimeSeparator & "00"
                    mintSpacePosition = 0
                Else
                    mstrTimeFormat = "hh:mm tt"
                    If mblnAllZeros Then
                        mstrDefault = "00" & mstrTimeSeparator & "00 " & mstrAM
                    Else
                        mstrDefault = "12" & mstrTimeSeparator & "00 " & mstrAM
                    End If
                    mintSpacePosition = 5
                End If
                mintSeparatorPositionSeconds = 0
            End If
            ' Both the base length and the TextBox limit follow the template length, e.g. 8 for
            ' "12:00 AM" with a two-letter designator.
            mintMaxLength = mstrDefault.Length
            Me.MaxLength = mintMaxLength


            ' Only text still equal to the initial midnight value is swapped for the new template;
            ' a time already entered is left as it is.
            If IsInitialValue Then
                Me.Text = mstrDefault
            End If
        End Set
    End Property

#End Region
#Region " Methods - Public"

    Public Overrides Sub InitializeMask()
        Dim strTimeForamt As String = GetTimeFormat()

        'Get System Settings
        mstrTimeSeparator = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator
        mstrAM = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.AMDesignator
        mstrPM = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.PMDesignator
        mstrTimeFormat = strTimeForamt
        ' Any recognised 12-hour pattern, with one or two hour or minute digits and one or two
        ' designator letters, maps to the fixed "hh:mm tt" layout; every other pattern, 24-hour
        ' ones included, falls to the 24-hour layout.
        Select Case mstrTimeFormat

            Case "hh:mm tt", "h:mm tt", "hh:m tt", "hh:mm t", "hh:m t", "h:mm t", "h:m tt"
                'Assign Time Format or set to default
                mstrTimeFormat = "hh:mm tt"

                'Assign values to variables
                mintHourStart = 0
                mintHourLength = 2
                mintMinuteStart = 3
                mintMinuteLength = 2
                mintSecondsStart = 6
                mintSecondLength = 2
                mintSpacePosition = 5
                mblnMilitaryTime = False
                If mblnAllZeros Then
                    mstrDefault = "00" & mstrTimeSeparator & "00 " & mstrAM
                Else
                    mstrDefault = "12" & mstrTimeSeparator & "00 " & mstrAM
                End If

            Case Else

                mstrTimeFormat = "HH:mm"
                'Assign values to variables
                mintHourStart = 0
                mintHourLength = 2
                mintMinuteStart = 3
                mintMinuteLength = 2
                mintSecondsStart = 6
                mintSecondLength = 2
                mblnMilitaryTime = True
                mstrDefault = "00" & mstrTimeSeparator & "00"

        End Select


        ' With a one-character separator this is 2, the column between hours and minutes.
        mintSeparatorPosition = mstrDefault.IndexOf(mstrTimeSeparator)
        mintSeparatorPositionSeconds = 0
        ' Writing the template and reading it back through CDate fixes the initial value before
        ' ShowSeconds or AllZeros can change the template.
        Me.Text = mstrDefault
        mobjInitialValue = CDate(Me.Text).TimeOfDay
        mintMaxLength = mstrDefault.Length
        Me.MaxLength = mintMaxLength
    End Sub

    ''' <summary>
    ''' Compares against a literal ":" with either the English or the culture designators, so only a
    ''' 12-hour all-zero text such as "00:00 AM" counts as null; the 24-hour "00:00" has no
    ''' designator and never matches. strSecons stays Nothing when seconds are hidden, which
    ''' concatenates as empty.
    ''' </summary>
    Public Function IsNull() As Boolean
        Dim strSecons As String
        If mblnShowSeconds Then strSecons = ":00"
        If Me.Text = "00:00" & strSecons & " AM" OrElse _
            Me.Text = "00:00" & strSecons & " " & mstrAM OrElse _
           Me.Text = "00:00" & strSecons & " PM" OrElse Me.Text = "00:00" & strSecons & " " & mstrPM Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' True only in 24-hour mode when the text is "00:00", or "00:00:00" with seconds shown, again
    ''' compared with a literal colon.
    ''' </summary>
    Public Function IsMilitaryMidnight() As Boolean
        Dim strSecons As String
        If mblnMilitaryTime = False Then
            Return False
        Else
            If mblnShowSeconds Then strSecons = ":00"
            If Me.Text = "00:00" & strSecons Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    Public Sub SetTime(ByVal aintTime As Integer, ByVal ablnFourDigitTime As Boolean)
        Dim datTime As DateTime
        Try
            ' The ToTime integer extension does the conversion; any failure is replaced by a new
            ' exception naming the integer, with no inner exception.
            datTime = aintTime.ToTime(ablnFourDigitTime)
            Me.SetTime(datTime)
        Catch exc As Exception
            Throw New Exception("Could not convert " & CStr(aintTime) & " into valid time")
        End Try
    End Sub
    Public Sub SetTime(ByVal adatTime As DateTime)
        ' With seconds the stored pattern is used directly; without them the ToTimeString
        ' extension formats the value. Either way the time is marked valid, which enables the +
        ' and - keys.
        If mblnShowSeconds Then
            Me.Text = adatTime.ToString(mstrTimeFormat)
        Else
            Me.Text = adatTime.ToTimeString(False)
        End If
        mblnValidTime = True
    End Sub
    Public Sub SetTime(ByVal adatTime As DateTime, ByVal ablnBlankOut As Boolean)
        ' Blanking happens only when AllZeros is set; otherwise the flag is ignored and the time
        ' is shown. The blank text matches the current layout, e.g. "00:00:00 AM" for 12-hour with
        ' seconds, and mblnValidTime is left unchanged.
        If ablnBlankOut AndAlso mblnAllZeros Then
            If mblnShowSeconds Then
                If mblnMilitaryTime Then
                    Me.Text = "00" & mstrTimeSeparator & "00" & mstrTimeSeparator & "00"
                Else
                    Me.Text = "00" & mstrTimeSeparator & "00" & mstrTimeSeparator & "00 " & mstrAM
                End If
            Else
                If mblnMilitaryTime Then
                    Me.Text = "00" & mstrTimeSeparator & "00"
                Else
                    Me.Text = "00" & mstrTimeSeparator & "00 " & mstrAM
                End If
            End If

        Else
            Me.SetTime(adatTime)
        End If
    End Sub
    Public Function GetTime() As DateTime
        Try
            ' Parsing goes through the ToDateTime string extension; any failure is reported with
            ' one generic message.
            Return Me.Text.ToDateTime
        Catch exc As Exception
            Throw New Exception("Time Displayed in Mask is not a Valid Time")
        End Try
    End Function
    Public Function GetTimeAsInteger(ByVal ablnFourDigitTime As Boolean) As Integer
        ' Treats the time as a start time by passing False for the end-time flag.
        Return GetTimeAsInteger(ablnFourDigitTime, False)
    End Function
    Public Function GetTimeAsInteger(ByVal ablnFourDigitTime As Boolean, ByVal ablnEndTime As Boolean) As Integer
        Dim datTime As DateTime
        Try
            datTime = Me.GetTime()
        Catch exc As Exception
            Throw exc
        End Try
        ' The ToGARSAZAIntegerTime extension does the integer encoding; a failure from GetTime
        ' reaches the caller.
        Return datTime.ToGARSAZAIntegerTime(ablnFourDigitTime, ablnEndTime)
    End Function
#End Region

#Region " Methods - Protected"

    ''' <summary>
    ''' Receives the candidate text after one character was overwritten at aintCursorPos and returns
    ''' the text to show, possibly corrected, or throws to reject the key. The fields are read by
    ''' fixed offset and converted to Integer implicitly before the length check, so a non-numeric
    ''' field already throws at that point.
    ''' </summary>
    Protected Overrides Function ValidateText(ByVal astrText As String, ByVal aintCursorPos As Integer) As String

        Dim exc As New Exception("User argument invalid for mask")

        Dim intHours, intMinutes, intSeconds As Integer

        Dim strHours As String = astrText
        Dim strHoursTmp As String = astrText.Substring(mintHourStart, mintHourLength)
        intHours = strHoursTmp
        Dim strMinutes As String = astrText.Substring(mintMinuteStart, mintMinuteLength)
        intMinutes = strMinutes
        Dim strSeconds As String
        If mblnShowSeconds Then
            strSeconds = astrText.Substring(mintSecondsStart, mintSecondLength)
            intSeconds = strSeconds
        End If

        'Throw Exception if text is not correct length
        If astrText.Length <> mintMaxLength Then
            Throw exc
        End If

        'Throw Exception if mask does not contain at least one separator
        If astrText.IndexOf(mstrTimeSeparator) = -1 Then
            Throw exc
        End If

        'Throw Exception if not military, and no AM or PM
        If mblnMilitaryTime = False AndAlso _
           astrText.IndexOf(mstrAM) = -1 AndAlso _
           astrText.IndexOf(mstrPM) = -1 Then
            Throw exc
        End If

        ' Cleared here and set again only when the text parses or is corrected below; the 12-hour
        ' zero-hour early return leaves it False, so + and - do nothing on such text.
        mblnValidTime = False

        ' Hour 00 is accepted for now even in 12-hour mode, where the Leave handler later turns it
        ' into 12, so the user can go on to type the second hour digit; minutes and seconds must
        ' still be 0-59.
        If intHours = 0 Then
            If intMinutes > 59 Then
                Throw exc
            End If
            If mblnShowSeconds AndAlso intSeconds > 59 Then
                Throw exc
            End If

            ' In 24-hour mode the rebuilt text is not returned here; it still goes through the
            ' parse below and is returned at the end.
            If mblnMilitaryTime Then
                strHours = "00" & mstrTimeSeparator & strMinutes
                If mblnShowSeconds Then strHours = strHours & mstrTimeSeparator & strSeconds
            Else
                If mblnShowSeconds Then
                    strHours = "00" & mstrTimeSeparator & strMinutes & mstrTimeSeparator & strSeconds & _
                               strHours.Substring(mintSpacePosition)
                Else
                    strHours = "00" & mstrTimeSeparator & strMinutes & strHours.Substring(mintSpacePosition)
                End If
                ' The substring from mintSpacePosition carries the space and designator over
                ' unchanged, e.g. "00:45 PM".
                Return strHours
            End If
        End If
        Try

            'Hours above 12 are not valid unless military time
            If mblnMilitaryTime = False AndAlso IsNumeric(strHoursTmp) Then
                If CInt(strHoursTmp) > 12 Then
                    Throw New Exception
                End If
            End If

            ' Only a successful parse matters; the parsed value is discarded and the text is
            ' returned as prepared above.
            DateTimeConversions.ConvertString.ToDateTime(astrText)
            mblnValidTime = True

        Catch exc2 As Exception
            Dim strTmp As String

            ' Corrects a typed hour instead of rejecting it, keeping minutes, seconds and the
            ' designator as they were.
            If mblnMilitaryTime Then

                ' Example: typing 3 over the first digit of "10:30" gives "30:30"; 30 exceeds 29,
                ' so the hour becomes "03" and the extra move sends the caret to the minutes.
                ' Typing 2 over the first digit of "15:30" gives "25", which becomes "20" only
                ' when the caret was on the first hour digit.
                If intHours > 29 Then
                    intHours = intHours \ 10
                    strHoursTmp = "0" & intHours
                    mblnExtraMove = True
                ElseIf intHours > 23 Then
                    If aintCursorPos = mintHourStart Then
                        intHours = 20
                        strHoursTmp = intHours
                    Else
                        Throw exc
                    End If
                Else

                    ' The hour is in range, so the parse failed for another reason; minutes or
                    ' seconds above 59 reject the key, and anything else is rebuilt as typed and
                    ' accepted.
                    If intMinutes > 59 Then
                        Throw exc
                    End If
                    If mblnShowSeconds AndAlso intSeconds > 59 Then
                        Throw exc
                    End If
                End If
                strHours = strHoursTmp & mstrTimeSeparator & strMinutes
                If mblnShowSeconds Then
                    strHours = strHours & mstrTimeSeparator & strSeconds
                End If

            Else
                ' Keeps the designator after the space so it can be reattached to the rebuilt
                ' text.
                strTmp = astrText.Substring(mintSpacePosition + 1)

                ' Example: typing 5 over the first digit of "12:30 PM" gives "52"; 52 exceeds 19,
                ' so the hour becomes "05", giving "05:30 PM" with an extra caret move. Hours
                ' 13-19 become "10" only when typed into the first hour digit.
                If intHours > 19 Then
                    intHours = intHours \ 10
                    strHoursTmp = "0" & intHours
                    mblnExtraMove = True
                ElseIf intHours > 12 Then
                    If aintCursorPos = mintHourStart Then
                        intHours = 10
                        strHoursTmp = intHours
                    Else
                        Throw exc
                    End If
                Else
                    If intMinutes > 59 Then
                        Throw exc
                    End If
                    If mblnShowSeconds AndAlso intSeconds > 59 Then
                        Throw exc
                    End If
                End If
                strHours = strHoursTmp & mstrTimeSeparator & strMinutes
                If mblnShowSeconds Then
                    strHours = strHours & mstrTimeSeparator & strSeconds
                End If
                strHours = strHours & " " & strTmp

            End If
            ' The corrected text is accepted here without being parsed again.
            mblnValidTime = True
        End Try

        Return strHours

    End Function

#End Region

#Region " Methods - Private"

    ''' <summary>
    ''' Returns astrText with aintLength characters from aintStart reset: digits become 0,
    ''' separators and spaces stay, and a letter matching the first letter of the PM designator
    ''' becomes the AM designator's first letter, so deleting over "PM" yields "AM". The text keeps
    ''' its length only while the range holds these kinds of characters, which the fixed layout
    ''' relies on.
    ''' </summary>
    Private Function PerformMultipleDelete(ByVal astrText As String, ByVal aintStart As Integer, ByVal aintLength As Integer) As String
        Dim chrText As Char()
        Dim chrTmp As Char
        Dim strTmp As String
        Dim i As Integer

        ' ToCharArray throws if the range runs past the end of the text, so callers must keep the
        ' range inside it.
        chrText = astrText.ToCharArray(aintStart, aintLength)
        For i = 0 To aintLength - 1
            chrTmp = chrText(i)
            If Char.IsDigit(chrTmp) Then
                strTmp = strTmp & "0"
            ElseIf CStr(chrTmp) = mstrTimeSeparator Then
                strTmp = strTmp & mstrTimeSeparator
            ElseIf Char.IsWhiteSpace(chrTmp) Then
                strTmp = strTmp & chrTmp
            ElseIf Char.IsLetter(chrTmp) Then
                If CStr(Char.ToUpper(chrTmp)) = mstrPM.Substring(0, 1).ToUpper Then
                    strTmp = strTmp & mstrAM.Substring(0, 1)
                ElseIf CStr(Char.ToLower(chrTmp)) = mstrPM.Substring(1, 1).ToUpper Then
                    strTmp = strTmp & mstrAM.Substring(1, 1)
                Else
                    strTmp = strTmp & chrTmp
                End If

            End If
        Next i
        ' The untouched prefix and suffix are joined around the rewritten range.
        strTmp = astrText.Substring(0, aintStart) & strTmp & _
                 astrText.Substring(aintStart + aintLength)
        Return strTmp
    End Function

#End Region

#Region " Events - Private"

    Private Sub GARSAZATimeMask_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim blnExtra As Boolean
        Dim strText As String
        Dim intCursorPosition, intKeySelectionLength, intStart As Integer

        ' Read-only boxes swallow the key so nothing changes.
        If Me.ReadOnly Then
            e.Handled = True
            Exit Sub
        End If
        intCursorPosition = Me.SelectionStart
        intKeySelectionLength = Me.SelectionLength

        ' A caret with no selection counts as one character, so Right or Down predicts one place
        ' on; with a selection they predict its end.
        If intKeySelectionLength = 0 Then intKeySelectionLength += 1
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                If e.KeyCode = Keys.Down OrElse e.KeyCode = Keys.Right Then
                    intCursorPosition += intKeySelectionLength
                ElseIf e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Left Then
                    intCursorPosition -= 1
                End If

                'If next character is a separator, move to the next step over
                If intCursorPosition = mintSeparatorPosition OrElse _
                   (mblnShowSeconds AndAlso intCursorPosition = mintSeparatorPositionSeconds) OrElse _
                   (Not mblnMilitaryTime AndAlso intCursorPosition = mintSpacePosition) Then
                    ' When the predicted caret lands on a separator, or on the space before the
                    ' designator in 12-hour mode, the key is handled here and the caret skips one
                    ' place further. Example: caret at 1 in "12:30 PM", Right predicts 2, the
                    ' separator, so the caret lands on 3.
                    e.Handled = True

                    If e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Up Then
                        intCursorPosition = intCursorPosition - 1
                        intStart = Me.SelectionStart
                        Me.SelectionStart = intCursorPosition
                        ' With Shift the selection runs from the new caret back to the original
                        ' end, covering the skipped character.
                        If e.Shift Then
                            Me.SelectionLength = intStart - intCursorPosition + intKeySelectionLength
                        Else
                            Me.SelectionLength = 0
                        End If
                    Else
                        intCursorPosition += 1
                        If e.Shift Then
                            ' SelectionStart stays put and the selection grows to the new caret
                            ' position.
                            Me.SelectionLength = intCursorPosition - Me.SelectionStart
                        Else
                            Me.SelectionLength = 0
                            Me.SelectionStart = intCursorPosition
                        End If
                    End If
                End If
            Case Keys.Delete
                'Get Normalized SelectionLength
                'Do this to handle multi and single characters
                'During single characters do not move mask and overwrite to 0
                strText = Me.Text
                intKeySelectionLength = Me.SelectionLength
                e.Handled = True

                ' Delete at the end of the text does nothing.
                If intCursorPosition = mintMaxLength Then Exit Sub
                ' Without a selection the single character under the caret is zeroed and the caret
                ' moves past it, skipping a separator; with a selection the whole range is zeroed
                ' and the caret stays at its start. Example: caret 1 in "12:30 PM" gives "10:30
                ' PM" with the caret at 3.
                If intKeySelectionLength = 0 Then
                    intKeySelectionLength = 1
                    blnExtra = True
                End If
                strText = PerformMultipleDelete(strText, intCursorPosition, intKeySelectionLength)
                Me.Text = strText
                Me.SelectionLength = 0
                If blnExtra = True Then
                    intCursorPosition += 1
                End If
                If intCursorPosition = mintSeparatorPosition OrElse _
                   (mblnShowSeconds AndAlso intCursorPosition = mintSeparatorPositionSeconds) OrElse _
                   (Not mblnMilitaryTime AndAlso intCursorPosition = mintSpacePosition) Then
                    intCursorPosition += 1
                End If
                Me.SelectionStart = intCursorPosition
            Case Keys.Back
                'Get Normalized SelectionLength
                strText = Me.Text
                intKeySelectionLength = Me.SelectionLength
                e.Handled = True
                'Delete Selection Highlight
                If intCursorPosition = 0 AndAlso intKeySelectionLength = 0 Then Exit Sub
                ' Backspace at the very start with no selection has returned above. Without a
                ' selection the character left of the caret is zeroed, stepping over a separator
                ' or the space; e.g. caret 3 in "12:30 PM" steps to 2, the separator, then to 1,
                ' giving "10:30 PM" with the caret at 1.
                If intKeySelectionLength = 0 Then
                    intCursorPosition -= 1
                    If intCursorPosition = mintSeparatorPosition OrElse _
                       (mblnShowSeconds AndAlso intCursorPosition = mintSeparatorPositionSeconds) OrElse _
                       (Not mblnMilitaryTime AndAlso intCursorPosition = mintSpacePosition) Then
                        intCursorPosition -= 1
                    End If
                    'Increment the selectionlength to remove from selection beginning
                    intKeySelectionLength = 1
                End If
                strText = PerformMultipleDelete(strText, intCursorPosition, intKeySelectionLength)
                Me.Text = strText
                Me.SelectionLength = 0
                ' After a selection that began on the first separator or the space is zeroed, the
                ' caret moves one place left onto the preceding digit.
                If intCursorPosition <> 0 Then
                    If intCursorPosition = mintSeparatorPosition OrElse _
                       (Not mblnMilitaryTime AndAlso intCursorPosition = mintSpacePosition) Then
                        intCursorPosition -= 1
                    End If
                End If
                Me.SelectionStart = intCursorPosition

        End Select
    End Sub

    Private Sub GARSAZATimeMask_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        Dim intCursorPosition, intKeySelectionLength As Integer
        'Handle this event so that other keys do not print through
        e.Handled = True
        If Me.ReadOnly = False Then
            ' Reset for each key so only the ValidateText call for this key can ask for the extra
            ' caret move.
            mblnExtraMove = False


            intCursorPosition = Me.SelectionStart
            intKeySelectionLength = Me.SelectionLength

            'Handle Only valid keys
            If intCursorPosition <= mstrDefault.Length Then
                If Char.IsLetter(e.KeyChar) Then
                    Dim strChar, strText, strAMPM As String

                    strChar = e.KeyChar.ToString.ToUpper
                    ' N shows the current time; in 12-hour mode the letter is then also tried as a
                    ' designator below.
                    If strChar = "N" Then
                        Me.SetTime(Date.Now)
                    End If

                    ' Any letter overwrites the first designator character wherever the caret was.
                    ' Example: typing p into "10:15 AM" gives "pM", which matches PM ignoring case
                    ' and is stored in the culture's spelling; a letter that completes no
                    ' designator leaves the text unchanged.
                    If mblnMilitaryTime = False Then

                        intCursorPosition = mintSpacePosition + 1
                        strText = Me.Text
                        strText = strText.Substring(0, intCursorPosition) & CStr(e.KeyChar) & _
                                  strText.Substring(intCursorPosition + 1)

                        strAMPM = strText.Substring(mintSpacePosition + 1)
                        If strAMPM.ToUpper = mstrAM.ToUpper Then
                            strAMPM = mstrAM
                        ElseIf strAMPM.ToUpper = mstrPM.ToUpper Then
                            strAMPM = mstrPM
                        Else
                            Exit Sub
                        End If
                        strText = strText.Substring(0, mintSpacePosition + 1) & strAMPM

                        Me.Text = strText
                        Me.SelectionLength = 0
                        intCursorPosition += 1
                        Me.SelectionStart = intCursorPosition
                    End If
                ElseIf Char.IsDigit(e.KeyChar) Then
                    ' Digits are ignored at the end of the text and, in 12-hour mode, past the
                    ' space before the designator.
                    If intCursorPosition <> mintMaxLength Then
                        If mblnMilitaryTime OrElse intCursorPosition <= mintSpacePosition Then
                            Dim strText As String = Me.Text
                            strText = strText.Substring(0, intCursorPosition) & CStr(e.KeyChar) & _
                                      strText.Substring(intCursorPosition + 1)
                            'Try To display the hours
                            Try
                                ' ValidateText either returns the text to show, possibly with a
                                ' corrected hour, or throws, and a throw drops the keystroke.
                                strText = Me.ValidateText(strText, intCursorPosition)
                                Me.Text = strText
                                Me.SelectionLength = 0
                                intCursorPosition += 1
                                ' After an hour correction such as 5 becoming "05", the caret also
                                ' skips the second hour digit.
                                If mblnExtraMove = True Then
                                    mblnExtraMove = False
                                    intCursorPosition += 1
                                End If
                                If intCursorPosition = mintSeparatorPosition OrElse _
                                   (mblnShowSeconds AndAlso intCursorPosition = mintSeparatorPositionSeconds) OrElse _
                                   (Not mblnMilitaryTime AndAlso intCursorPosition = mintSpacePosition) Then
                                    intCursorPosition += 1
                                End If
                                Me.SelectionStart = intCursorPosition

                            Catch exc As Exception
                                'This is not a valid time
                            End Try
                        End If

                    End If
                Else
                    Dim strText As String
                    strText = Me.Text

                    'Get Value of Text and Validate it
                    'We don't want to base the addditional minutes on
                    'invalid times.
                    strText = ValidateText(strText, 0)

                    Dim strChar As String
                    strChar = e.KeyChar.ToString.ToUpper
                    ' - steps the time back one minute and + or = forward one, only when the
                    ' validated text is a valid time; the result is written back through SetTime
                    ' in the current layout.
                    Select Case strChar
                        Case "-"
                            If mblnValidTime Then
                                Me.SetTime(Me.GetTime.AddMinutes(-1))
                            End If
                        Case "+", "="
                            If mblnValidTime Then
                                Me.SetTime(Me.GetTime.AddMinutes(1))
                            End If
                    End Select

                End If
            End If
        End If

    End Sub

    Private Sub GARSAZATimeMask_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Skipped while the control is disposing, so no text is rewritten on a box being torn
        ' down.
        If Not Me.Disposing Then
            Dim strTextTmp As String
            Dim intHour, intMinute, intSeconds As Integer


            strTextTmp = Me.Text
            ' Blank text is marked invalid and left as it is.
            If strTextTmp Is Nothing OrElse strTextTmp.Trim = String.Empty Then
                mblnValidTime = False
                Exit Sub
            End If
            ' Fields are read by fixed offset and converted to Integer implicitly, so the text
            ' must still follow the template layout.
            intHour = strTextTmp.Substring(mintHourStart, mintHourLength)
            intMinute = strTextTmp.Substring(mintMinuteStart, mintMinuteLength)
            If mblnShowSeconds Then intSeconds = strTextTmp.Substring(mintSecondsStart, mintSecondLength)


            ' An all-zero time is rewritten: with AllZeros, to the zero text of the current
            ' layout; otherwise, to the ToTimeString formatting of Nothing, which as a DateTime is
            ' midnight of its minimum date, and marked valid.
            If intHour = 0 AndAlso intMinute = 0 Then
                If Not mblnShowSeconds OrElse (mblnShowSeconds AndAlso intSeconds = 0) Then
                    If mblnAllZeros Then
                        If mblnShowSeconds Then
                            If mblnMilitaryTime Then
                                Me.Text = "00" & mstrTimeSeparator & "00" & mstrTimeSeparator & "00"
                            Else
                                Me.Text = "00" & mstrTimeSeparator & "00" & mstrTimeSeparator & "00 " & mstrAM
                            End If
                        Else
                            If mblnMilitaryTime Then
                                Me.Text = "00" & mstrTimeSeparator & "00"
                            Else
                                Me.Text = "00" & mstrTimeSeparator & "00 " & mstrAM
                            End If
                        End If
                    Else
                        Me.Text = DateTimeConversions.ConvertDateTime.ToTimeString(Nothing, False)
                        mblnValidTime = True
                    End If

                    Exit Sub
                End If

            End If
            ' In 12-hour mode a zero hour with non-zero minutes or seconds keeps "00" under
            ' AllZeros and otherwise becomes "12", e.g. "00:30 PM" becomes "12:30 PM".
            If intHour = 0 AndAlso Not mblnMilitaryTime Then
                If mblnAllZeros Then
                    strTextTmp = "00" & strTextTmp.Substring(mintHourStart + mintHourLength)
                    Me.Text = strTextTmp
                Else
                    strTextTmp = "12" & strTextTmp.Substring(mintHourStart + mintHourLength)
                    Me.Text = strTextTmp
                    mblnValidTime = True
                End If
            End If


        End If
    End Sub

#End Region

End Class
