' Turns a masked text box into a fixed-width date entry field whose layout follows the current
' culture's short date pattern. InitializeMask must run first, because it fixes the character
' offsets of month, day and year, the separator positions and the zero-filled default text that
' every other method uses. Typed digits go through the KeyPress handler, which overwrites one
' character and passes the candidate text to ValidateText; that method either returns corrected
' text or throws, and a throw leaves the text unchanged. SetDate and GetDate convert between that
' text and Date values, and a shared flag records whether the shown text is a complete valid date.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.Globalization
Partial Public Class USIDateMask
  Inherits USIMaskControl

  'declare member variables for date specific review
  Private mblnValidDate As Boolean
  ''' <summary>
  ''' Of the fields in this class, only this one and the two-digit-year flag below are read or
  ''' written by no shown method other than their declaration defaults.
  ''' </summary>
  Private mblnNullDate As Boolean
  ''' <summary>
  ''' Sentinel meaning "no date": both SetDate overloads show the blank mask instead of formatting
  ''' this value.
  ''' </summary>
  Public Const NullDate As Date = #1/1/1900#
  ''' <summary>
  ''' Character offsets of the first and last separator in the mask, e.g. 2 and 5 for 00/00/0000, or
  ''' 4 and 7 for 0000/00/00; the key handlers jump the cursor over these positions.
  ''' </summary>
  Private mintFirstSep As Integer
  Private mintLastSep As Integer
  ''' <summary>
  ''' Start offset and length of each date part within the mask text; InitializeMask sets them and
  ''' every Substring call in ValidateText, ConvertTextToDate and the Leave handler depends on them.
  ''' </summary>
  Private mintYearStart As Integer
  Private mintMonthStart As Integer
  Private mintDayStart As Integer
  Private mintMonthLength As Integer
  Private mintYearLength As Integer
  Private mintDayLength As Integer
  ''' <summary>
  ''' Normalised .NET format string, always written with "/", used both to format dates for display
  ''' and to choose the field order when text is rebuilt.
  ''' </summary>
  Private mstrDateFormat As String
  Private mstrDateSep As String
  Private mstrDefaultValue As String
  ''' <summary>
  ''' When set before InitializeMask runs, month/day/year layouts use a two-digit year; otherwise
  ''' they use four digits.
  ''' </summary>
  Private mblnTwoDigitYear As Boolean

#Region " Constructor "
  Public Sub New()
    InitializeComponent()
    InitializeMask()
  End Sub
#End Region

#Region " Properties "
  ''' <summary>
  ''' Hidden from the designer's property grid because the flag only reflects the current runtime
  ''' text.
  ''' </summary>
  <Browsable(False)>
  Public ReadOnly Property IsValidDate() As Boolean
    Get
      Return mblnValidDate
    End Get
  End Property

  ''' <summary>
  ''' Setting a non-empty string parses it with the current culture and displays it at once; an
  ''' unparseable string makes Date.Parse throw from the setter, while an empty or Nothing value
  ''' only stores the string.
  ''' </summary>
  Public Property DefaultValue() As String
    Get
      Return mstrDefaultValue
    End Get
    Set(ByVal Value As String)
      mstrDefaultValue = Value
      If mstrDefaultValue IsNot Nothing AndAlso mstrDefaultValue <> String.Empty Then
        SetDate(Date.Parse(mstrDefaultValue))
      End If
    End Set
  End Property
#End Region

#Region " Methods "
  ''' <summary>
  ''' Reads the culture's short date pattern and maps it onto one of four fixed layouts with
  ''' two-digit month and day, so that each field sits at a constant offset regardless of the
  ''' culture's use of single-digit d or M.
  ''' </summary>
  Public Overrides Sub InitializeMask()
    'what date format are we dealing with
    mstrDateFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
    mstrDateSep = CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    ' Swapping the culture separator for "/" lets the Case lists below match patterns such as
    ' dd.MM.yyyy or yyyy-MM-dd as dd/MM/yyyy or yyyy/MM/dd.
    mstrDateFormat = mstrDateFormat.Replace(mstrDateSep, "/")

    Select Case mstrDateFormat
      Case "MM/dd/yy", "MM/d/yy", "M/dd/yy", "M/d/yy",
           "MM/dd/yyyy", "M/dd/yyyy", "MM/d/yyyy", "M/d/yyyy"
        ' Example: with the flag off and pattern d/M/yyyy, the text becomes 00/00/0000 with month
        ' at 0-1, day at 3-4 and year at 6-9.
        If mblnTwoDigitYear Then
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
      Case "dd/MM/yy", "d/MM/yy", "dd/M/yy", "d/M/yy",
           "dd/MM/yyyy", "d/MM/yyyy", "dd/M/yyyy", "d/M/yyyy"
        If mblnTwoDigitYear Then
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
      Case "yy/MM/dd", "yy/M/dd", "yy/MM/d", "yy/M/d",
           "yyyy/MM/dd", "yyyy/M/dd", "yyyy/MM/d", "yyyy/M/d"
        If mblnTwoDigitYear Then
          mstrDateFormat = "yy/MM/dd"
          mintYearStart = 0
          mintYearLength = 2
          mintMonthStart = 3
          mintMonthLength = 2
          mintDayStart = 6
          mintDayLength = 2
          mstrDefault = "00" & mstrDateSep & "00" & mstrDateSep & "00"
        Else
          ' A leading four-digit year moves the month and day two characters right: year 0-3,
          ' month 5-6, day 8-9, giving 0000/00/00.
          mstrDateFormat = "yyyy/MM/dd"
          mintYearStart = 0
          mintYearLength = 4
          mintMonthStart = 5
          mintMonthLength = 2
          mintDayStart = 8
          mintDayLength = 2
          mstrDefault = "0000" & mstrDateSep & "00" & mstrDateSep & "00"
        End If
      Case "yy/dd/MM", "yy/d/MM", "yy/dd/M", "yy/d/M",
           "yyyy/dd/MM", "yyyy/d/MM", "yyyy/dd/M", "yyyy/d/M"
        If mblnTwoDigitYear Then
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
      ' Patterns matching none of the lists above, such as ones with month names, fall back to a
      ' two-digit-year month/day/year layout.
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
    ' The offsets are taken from the default text itself, so they stay correct for whichever
    ' layout was chosen above.
    mintFirstSep = mstrDefault.IndexOf(mstrDateSep)
    mintLastSep = mstrDefault.LastIndexOf(mstrDateSep)
    mintMaxLength = mstrDefault.Length
    ' Showing the default resets any previous content; MaxLength then stops the box from growing
    ' past the mask width.
    Text = mstrDefault
    MaxLength = mintMaxLength
  End Sub

  ''' <summary>
  ''' Treats the control as empty when its text equals the zero-filled blank mask, e.g. 00/00/0000.
  ''' </summary>
  Public Function IsNull() As Boolean
    If Text = BlankDate() Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Takes a date encoded as an integer and decodes it with DateTimeConversions; a decoded NullDate
  ''' or a blank-out request clears the mask and the validity flag.
  ''' </summary>
  Public Sub SetDate(ByVal aintDate As Integer,
                     Optional ByVal ablnBlankOut As Boolean = False)
    Dim ldatTemp As DateTime
    Try
      ' Decoding is skipped when blanking out, so the integer is ignored in that case.
      If ablnBlankOut = False Then ldatTemp = DateTimeConversions.ConvertUSIInteger.ToDate(aintDate)
      If ablnBlankOut OrElse ldatTemp = NullDate Then
        mblnValidDate = False
        Text = BlankDate()
      Else
        SetDate(ldatTemp)
        mblnValidDate = True
      End If
    Catch ex As Exception
      ' Any failure, whether in decoding or in the Date overload, surfaces as this single generic
      ' exception.
      Throw New Exception("Could not convert value into valid date")
    End Try
  End Sub

  ''' <summary>
  ''' Blank-out or NullDate shows the blank mask and clears the validity flag; any other date is
  ''' formatted into the fixed layout and marked valid.
  ''' </summary>
  Public Sub SetDate(ByVal adatDate As DateTime,
                     Optional ByVal ablnBlankOut As Boolean = False)
    If ablnBlankOut OrElse adatDate = NullDate Then
      mblnValidDate = False
      Text = BlankDate()
    Else
      mblnValidDate = True
      ' In .NET custom formats "/" stands for the culture's date separator, so this output uses
      ' the same separator as the mask text.
      Text = adatDate.ToString(mstrDateFormat)
    End If
  End Sub

  ''' <summary>
  ''' Reads the fields at their fixed offsets; a zero or out-of-range part makes ConvertTextToDate
  ''' throw, and that error is replaced by this message.
  ''' </summary>
  Public Function GetDate() As Date
    Try
      GetDate = ConvertTextToDate(Text)
    Catch ex As Exception
      Throw New Exception("Date Displayed in Mask is not a Valid Date")
    End Try
  End Function

  ''' <summary>
  ''' Returns the displayed date in the integer encoding that DateTimeConversions produces, the
  ''' counterpart of SetDate(Integer).
  ''' </summary>
  Public Function GetDateAsInteger() As Integer
    Dim utcDate As DateTime
    Try
      utcDate = GetDate()
    Catch ex As Exception
      ' Rethrows whatever GetDate raised, so callers see its message unchanged.
      Throw ex
    End Try
    Return DateTimeConversions.ConvertDateTime.ToUSIIntegerDate(utcDate)
  End Function

  ''' <summary>
  ''' Checks the candidate text after one digit has been overwritten at aintCursorPos. It returns
  ''' the text to display, possibly repaired so that typing can continue, or throws so the keystroke
  ''' is rejected. Parts still at zero are allowed but mark the date invalid; a fully valid date
  ''' sets the flag.
  ''' </summary>
  Protected Overrides Function ValidateText(ByVal astrText As String,
                                            ByVal aintCursorPos As Integer) As String
    Dim ldatTemp As Date
    Dim luexError As Exception
    Dim lstrMonth As String
    Dim lintMonth As Integer
    Dim lstrDay As String
    Dim lintDay As Integer
    Dim lstrYear As String
    Dim lintYear As Integer
    Dim lintSeparatorLoc As Integer
    Dim lstrText As String = astrText

    luexError = New Exception("User argument invalid for mask")
    ' CInt throws on non-numeric characters, which also rejects the keystroke.
    lstrMonth = astrText.Substring(mintMonthStart, mintMonthLength)
    lintMonth = CInt(lstrMonth)
    lstrDay = astrText.Substring(mintDayStart, mintDayLength)
    lintDay = CInt(lstrDay)
    lstrYear = astrText.Substring(mintYearStart, mintYearLength)
    lintYear = CInt(lstrYear)

    ' The text must still contain two separators and the full mask width; the part reads above
    ' come first, so a broken layout can also fail there.
    lintSeparatorLoc = astrText.IndexOf(mstrDateSep)

    If lintSeparatorLoc = -1 Then Throw luexError

    If astrText.Substring(lintSeparatorLoc + 1).IndexOf(mstrDateSep) = -1 Then _
                                                                     Throw luexError

    If astrText.Length <> mintMaxLength Then Throw luexError

    ' Partial entry such as 05/00/2024: repairs are made only to the leading digit just typed.
    ' Example: typing 1 at the month start of 05/00/2024 gives month 15, which is turned into 10
    ' rather than rejected.
    If lintMonth = 0 OrElse lintDay = 0 Then
      If (lintMonth > 12) AndAlso (lintMonth < 20) Then
        If aintCursorPos = mintMonthStart Then
          lintMonth = 10
          lstrMonth = "10"
        Else
          Throw luexError
        End If
      ElseIf lintMonth < 20 Then
        ' Days 32-39 typed at the day start are lowered to 30; 40 or more is always rejected.
        If lintDay > 31 AndAlso lintDay < 40 Then
          If aintCursorPos = mintDayStart Then
            lintDay = 30
            lstrDay = "30"
          Else
            Throw luexError
          End If
        ElseIf lintDay >= 40 Then
          Throw luexError
        End If
      Else
        Throw luexError
      End If
      ' The text is rebuilt in the layout's field order so that any repaired month or day lands at
      ' its proper offset.
      Select Case mstrDateFormat
        Case "MM/dd/yy", "MM/dd/yyyy"
          lstrText = lstrMonth & mstrDateSep & lstrDay & mstrDateSep & lstrYear
        Case "dd/MM/yy", "dd/MM/yyyy"
          lstrText = lstrDay & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
        Case "yy/MM/dd", "yyyy/MM/dd"
          lstrText = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & lstrDay
        Case "yy/dd/MM", "yyyy/dd/MM"
          lstrText = lstrYear & mstrDateSep & lstrDay & mstrDateSep & lstrMonth
        Case Else
          Throw luexError
      End Select
      ' A zero part means the text cannot be a real date yet, even though it is accepted.
      mblnValidDate = False
      Return lstrText
    ElseIf lintYear = 0 AndAlso mintYearLength > 2 Then
      If (lintMonth > 12) AndAlso (lintMonth < 20) Then
        If aintCursorPos = mintMonthStart Then
          lintMonth = 10
          lstrMonth = "10"
        Else
          Throw luexError
        End If
      ElseIf lintMonth < 20 Then
        Select Case lintMonth
          Case 2
            ' For February, days 29 or more become 28 only when the month precedes the day in the
            ' layout; in other layouts such a day is rejected.
            If lintDay > 28 Then
              If mintMonthStart < mintDayStart Then
                lstrDay = "28"
                lintDay = 28
              Else
                Throw luexError
              End If
            End If
          ' For 30-day months, days 31-39 typed at the day start become 30; in the other months
          ' only 32-39 is clamped.
          Case 4, 6, 9, 11
            If lintDay > 30 AndAlso lintDay < 40 Then
              If aintCursorPos = mintDayStart Then
                lstrDay = "30"
                lintDay = 30
              Else
                Throw luexError
              End If
            ElseIf lintDay >= 40 Then
              Throw luexError
            End If
          Case Else
            If lintDay >= 32 AndAlso lintDay < 40 Then
              If aintCursorPos = mintDayStart Then
                lstrDay = "30"
                lintDay = 30
              Else
                Throw luexError
              End If
            ElseIf lintDay >= 40 Then
              Throw luexError
            End If
        End Select
      Else
        Throw luexError
      End If
      Select Case mstrDateFormat
        Case "MM/dd/yy", "MM/dd/yyyy"
          lstrText = lstrMonth & mstrDateSep & lstrDay & mstrDateSep & lstrYear
        Case "dd/MM/yy", "dd/MM/yyyy"
          lstrText = lstrDay & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
        Case "yy/MM/dd", "yyyy/MM/dd"
          lstrText = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & lstrDay
        Case "yy/dd/MM", "yyyy/dd/MM"
          lstrText = lstrYear & mstrDateSep & lstrDay & mstrDateSep & lstrMonth
        Case Else
          Throw luexError
      End Select
      mblnValidDate = False
      Return lstrText
    Else
      Try
        ' All parts are non-zero here, so a failed conversion means an impossible combination such
        ' as 02/30/2024. The Catch below tries a layout-specific repair and throws luexError when
        ' none applies.
        ldatTemp = ConvertTextToDate(astrText)
        mblnValidDate = True
      Catch exMessage As Exception
        Select Case mstrDateFormat
          Case "MM/dd/yy", "MM/dd/yyyy"
            ' In month/day/year, a cursor in the day or year part is repaired only when it sits at
            ' the day start. Example: typing 3 over 04/09 gives 04/39, which becomes 04/30; a day
            ' under 30, such as 02/29/2023, becomes 28.
            If aintCursorPos >= mintDayStart Then
              If aintCursorPos = mintDayStart Then
                If lintDay < 30 Then
                  lstrText = lstrMonth & mstrDateSep & "28" & mstrDateSep & lstrYear
                ElseIf lintDay < 40 Then
                  If lintMonth = 2 Then
                    Throw luexError
                  End If
                  lstrText = lstrMonth & mstrDateSep & "30" & mstrDateSep & lstrYear
                Else
                  Throw luexError
                End If
              Else
                Throw luexError
              End If
            ElseIf (lintMonth > 12) AndAlso (lintMonth < 20) Then
              If aintCursorPos = mintMonthStart Then
                lintMonth = 10
                lstrMonth = "10"
                lstrText = lstrMonth & mstrDateSep & lstrDay & mstrDateSep & lstrYear
              Else
                Throw luexError
              End If
            Else
              ' After editing the month's second digit, the day is clamped to that month: February
              ' to 28 and 30-day months to 30, while month 10 keeps the text as typed.
              If lintMonth < 20 Then
                Select Case lintMonth
                  Case 2
                    If lintDay > 28 Then
                      lstrText = lstrMonth & mstrDateSep & "28" & mstrDateSep & lstrYear
                    Else
                      Throw luexError
                    End If
                  Case 4, 6, 9, 11
                    If lintDay > 30 Then
                      lstrText = lstrMonth & mstrDateSep & "30" & mstrDateSep & lstrYear
                    Else
                      Throw luexError
                    End If
                  Case 10
                    lstrText = lstrMonth & mstrDateSep & lstrDay & mstrDateSep & lstrYear
                  Case Else
                    Throw luexError
                End Select
              Else
                Throw luexError
              End If
            End If
          Case "dd/MM/yy", "dd/MM/yyyy"
            ' In day/month/year, an edit in the day part that leaves too many days for the month
            ' keeps the day and moves back one month. Example: 31/04/2024 becomes 31/03/2024, and
            ' 30/02/2024 becomes 30/01/2024.
            If aintCursorPos < mintMonthStart Then
              If lintDay <= 31 Then
                Select Case lintMonth
                  Case 2, 4, 6, 9, 11
                    lstrMonth = CStr(lintMonth - 1)
                    If lstrMonth.Length = 1 Then lstrMonth = "0" & lstrMonth
                    lstrText = lstrDay & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                  Case Else
                    Throw luexError
                End Select
              ElseIf lintDay \ 10 = 3 AndAlso aintCursorPos = mintDayStart Then
                Select Case lintMonth
                  Case 2
                    lstrText = "30" & mstrDateSep & "01" & mstrDateSep & lstrYear
                  Case 4, 6, 9, 11
                    lstrText = "30" & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                  Case Else
                    lstrText = "31" & mstrDateSep & lstrMonth & mstrDateSep & lstrYear
                End Select
              Else
                Throw luexError
              End If
            Else
              If aintCursorPos = mintMonthStart Then
                If (lintMonth > 12) AndAlso (lintMonth < 20) Then
                  lstrText = lstrDay & mstrDateSep & "10" & mstrDateSep & lstrYear
                Else
                  Throw luexError
                End If
              Else
                Throw luexError
              End If
            End If
          Case "yy/MM/dd", "yyyy/MM/dd"
            ' In year/month/day, a year edit that invalidates the date, such as 2023/02/29, resets
            ' the day to 28.
            If aintCursorPos < mintMonthStart Then
              lstrText = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & "28"
            ElseIf aintCursorPos < mintDayStart Then
              Select Case lintMonth
                Case 2
                  lstrText = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & "28"
                Case 4, 6, 9, 11
                  lstrText = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & "30"
                Case Else
                  If (lintMonth > 12) AndAlso (lintMonth < 20) AndAlso
                                  aintCursorPos = mintMonthStart Then
                    lstrText = lstrYear & mstrDateSep & "10" & mstrDateSep & lstrDay
                  Else
                    Throw luexError
                  End If
              End Select
            ElseIf aintCursorPos = mintDayStart Then
              If (lintDay > 31) AndAlso (lintDay < 40) Then
                If lintMonth = 2 Then Throw luexError
                lintDay = 30
                lstrDay = "30"
                lstrText = lstrYear & mstrDateSep & lstrMonth & mstrDateSep & lstrDay
              Else
                Throw luexError
              End If
            Else
              Throw luexError
            End If
          Case "yy/dd/MM", "yyyy/dd/MM"
            ' In year/day/month, a year edit resets the day to 28. A day edit first clamps 32-39
            ' to 30, then moves February with a day over 28 to month 01, and moves day 31 back one
            ' month for April, June, September and November.
            If aintCursorPos < mintDayStart Then
              lstrText = lstrYear & mstrDateSep & "28" & mstrDateSep & lstrMonth
            ElseIf aintCursorPos < mintMonthStart Then
              If (lintDay > 31) AndAlso (lintDay < 40) Then
                lintDay = 30
                lstrDay = "30"
              End If
              If lintDay <= 31 Then
                Select Case lintMonth
                  Case 2
                    If lintDay > 28 Then
                      lstrText = lstrYear & mstrDateSep & lstrDay & mstrDateSep & "01"
                    Else
                      Throw luexError
                    End If
                  Case 4, 6, 9
                    ' April, June and September need a leading zero added by hand, since lintMonth
                    ' has one digit; November minus one is 10 and needs none.
                    If lintDay = 31 Then lintMonth -= 1
                    lstrText = lstrYear & mstrDateSep & lstrDay & mstrDateSep & "0" & _
                                        lintMonth.ToString
                  Case 11
                    If lintDay = 31 Then lintMonth -= 1
                    lstrText = lstrYear & mstrDateSep & lstrDay & mstrDateSep & _
                                        lintMonth.ToString
                  Case Else
                    lstrText = lstrYear & mstrDateSep & lstrDay & mstrDateSep & lstrMonth
                End Select
              Else
                Throw luexError
              End If
            Else
              If aintCursorPos = mintMonthStart Then
                If (lintMonth > 12) AndAlso (lintMonth < 20) Then
                  lstrText = lstrYear & mstrDateSep & lstrDay & mstrDateSep & "10"
                Else
                  Throw luexError
                End If
              Else
                Throw luexError
              End If
            End If
          Case Else
            Throw New Exception("Date format not supported.")
        End Select
        ' Any repair that reaches this point is marked valid and returned without a second
        ' conversion.
        mblnValidDate = True
      End Try
      Return lstrText
    End If
  End Function

#End Region

#Region " Private Methods "
  ''' <summary>
  ''' Builds the blank mask from the default text. After InitializeMask that text holds only zeros
  ''' and separators, so the result equals it, e.g. 00/00/0000.
  ''' </summary>
  Private Function BlankDate() As String
    Dim lstrNull As String
    lstrNull = mstrDefault.Replace("M", "0")
    lstrNull = mstrDefault.Replace("d", "0")
    lstrNull = mstrDefault.Replace("y", "0")
    Return lstrNull
  End Function

  ''' <summary>
  ''' Reads each part at its fixed offset and builds a Date; the Date constructor throws for
  ''' impossible values such as month 0 or day 31 in April.
  ''' </summary>
  Private Function ConvertTextToDate(ByVal astrText As String) As Date
    Dim lintYear As Integer
    Dim lintDay As Integer
    Dim lintMonth As Integer
    Dim ldatDatetime As Date

    lintYear = CInt(astrText.Substring(mintYearStart, mintYearLength))
    lintMonth = CInt(astrText.Substring(mintMonthStart, mintMonthLength))
    lintDay = CInt(astrText.Substring(mintDayStart, mintDayLength))

    ' Two-digit years pivot at 50: 49 becomes 2049 and 50 becomes 1950.
    If mintYearLength < 4 Then
      If lintYear < 50 Then
        lintYear += 2000
      Else
        lintYear += 1900
      End If
    End If

    ldatDatetime = New Date(lintYear, lintMonth, lintDay)
    Return ldatDatetime
  End Function

  ''' <summary>
  ''' Clears a range without shrinking the text: each digit becomes "0" and any other character
  ''' becomes the separator. Example: 12/25/2024 with start 3 and length 4 gives 12/00/0024.
  ''' </summary>
  Private Function PerformMultipleDelete(ByVal astrText As String,
                                   ByVal aintStart As Integer,
                                   ByVal aintLength As Integer) As String
    Dim lstrTempText As String = String.Empty
    Dim larrChars() As Char
    Dim larrChar As Char
    Dim lintCounter As Integer

    ' ToCharArray throws when the range runs past the end of the text; the key handlers exit early
    ' at the end of the mask.
    larrChars = astrText.ToCharArray(aintStart, aintLength)
    For lintCounter = 0 To aintLength - 1
      larrChar = larrChars(lintCounter)
      If Char.IsDigit(larrChar) Then
        lstrTempText &= "0"
      Else
        lstrTempText &= mstrDateSep
      End If
    Next
    lstrTempText = astrText.Substring(0, aintStart) & lstrTempText & _
                         astrText.Substring(aintStart + aintLength)
    Return lstrTempText
  End Function

#End Region

#Region " Event Handlers "

  ''' <summary>
  ''' Takes over all character input so the fixed layout is kept. Digits overwrite in place, and +,
  ''' - and T edit the date as a whole.
  ''' </summary>
  Private Sub USIDateMask_KeyPress(ByVal sender As Object,
       ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
    Dim lintSelStart As Integer
    Dim lintSelLength As Integer
    Dim lstrTempText As String

    ' Marking the key handled stops the base text box from inserting the character itself.
    e.Handled = True  'we've got to handle this ourselves if we want a date with 
    '                   separators all over it.

    If Me.ReadOnly Then Exit Sub

    If Not Char.IsDigit(e.KeyChar) Then
      'all characters that are non-digits we are special case keys        
      Select Case e.KeyChar.ToString.ToUpper
        Case "-"
          ' Subtract day
          If IsNull() = False AndAlso IsValidDate = True Then
            SetDate(GetDate.AddDays(-1))
          End If
        Case "+"
          ' Add day
          If IsNull() = False AndAlso IsValidDate = True Then
            SetDate(GetDate.AddDays(1))
          End If
        ' The comparison is on upper-case text, so both t and T set today's date.
        Case "T"
          SetDate(Today)
      End Select
      Exit Sub
    End If

    lintSelStart = Me.SelectionStart
    lintSelLength = Me.SelectionLength

    ' A cursor just before a separator is moved past it, so a digit never overwrites a separator;
    ' e.g. cursor 2 in 05/00/2024 becomes 3.
    If Mid$(Text, lintSelStart + 1, 1) = mstrDateSep Then lintSelStart += 1

    If lintSelLength = 0 Then lintSelLength += 1

    ' A cursor at the end of the mask has nothing to overwrite, so the digit is dropped.
    If lintSelStart = mintMaxLength Then
      Exit Sub
    End If

    lstrTempText = Me.Text
    ' Exactly one character is replaced, so the text keeps the mask width whatever was selected.
    lstrTempText = lstrTempText.Substring(0, lintSelStart) & CStr(e.KeyChar) & _
                   lstrTempText.Substring(lintSelStart + 1)

    Try
      ' A throw from ValidateText falls into the empty Catch, which leaves Text and the cursor
      ' untouched, rejecting the keystroke.
      lstrTempText = ValidateText(lstrTempText, lintSelStart)
      Text = lstrTempText
      Me.SelectionLength = 0
      lintSelStart += 1

      ' After a digit is accepted, the cursor advances and steps over a separator, e.g. from 1 to
      ' 3 after the second month digit.
      If lintSelStart = mintFirstSep OrElse lintSelStart = mintLastSep Then
        lintSelStart += 1
      End If
      Me.SelectionStart = lintSelStart
    Catch exMessage As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Handles cursor movement across separators and replaces the base Delete and Backspace behaviour
  ''' with zero-filling, so the text keeps its mask width.
  ''' </summary>
  Private Sub USIDateMask_KeyDown(ByVal sender As Object,
                          ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
    Dim lintSelStart As Integer
    Dim lintSelLength As Integer
    Dim lstrTempText As String
    Dim lblnLengthGivenZero As Boolean = False

    If Me.ReadOnly Then
      e.Handled = True
    Else
      lintSelStart = Me.SelectionStart
      lintSelLength = Me.SelectionLength
      If lintSelLength = 0 Then lintSelLength += 1

      Select Case e.KeyCode
        Case Keys.Right, Keys.Down
          ' Moving right by the selection length collapses a selection to its end, as the base
          ' text box does.
          lintSelStart += lintSelLength

          ' Only landing on a separator is handled here; other positions are left to the base
          ' control's normal movement.
          If lintSelStart = mintFirstSep OrElse lintSelStart = mintLastSep Then
            e.Handled = True

            lintSelStart += 1

            ' Shift extends the selection across the separator instead of moving the caret.
            If e.Shift Then
              Me.SelectionLength = lintSelStart - Me.SelectionStart
            Else
              Me.SelectionLength = 0
              Me.SelectionStart = lintSelStart
            End If
          End If

        Case Keys.Delete
          lstrTempText = Me.Text
          ' The real selection length is re-read so a single-character delete can be told apart
          ' from a selection delete.
          lintSelLength = Me.SelectionLength
          e.Handled = True

          If lintSelStart = mintMaxLength Then
            Exit Sub
          End If

          If lintSelLength = 0 Then
            lintSelLength = 1
            lblnLengthGivenZero = True
          End If

          ' Zero-filling keeps the text at its full width. Validity is then tested with
          ' DateTimeConversions, which counts as invalid whenever it throws.
          lstrTempText = PerformMultipleDelete(lstrTempText, lintSelStart, lintSelLength)

          Try
            DateTimeConversions.ConvertString.ToDateTime(lstrTempText)
            mblnValidDate = True
          Catch
            mblnValidDate = False
          End Try

          Me.Text = lstrTempText
          Me.SelectionLength = 0
          ' A single-character delete moves the caret forward like typing does; a selection delete
          ' leaves it at the selection start.
          If lblnLengthGivenZero Then
            lintSelStart += 1
          End If

          If lintSelStart = mintFirstSep OrElse lintSelStart = mintLastSep Then
            lintSelStart += 1
          End If
          Me.SelectionStart = lintSelStart

        Case Keys.Back
          lstrTempText = Me.Text
          lintSelLength = Me.SelectionLength
          e.Handled = True

          ' Backspace at the very start with nothing selected has nothing to clear.
          If lintSelStart = 0 AndAlso lintSelLength = 0 Then
            Exit Sub
          End If

          ' A single Backspace clears the character to the left, stepping over a separator.
          ' Example: a caret at 3 in 05/12/2024 clears position 1, giving 00/12/2024.
          If lintSelLength = 0 Then 'only one character
            lintSelStart -= 1

            If lintSelStart = mintFirstSep OrElse lintSelStart = mintLastSep Then
              lintSelStart -= 1
            End If
            lintSelLength = 1
          End If

          lstrTempText = PerformMultipleDelete(lstrTempText, lintSelStart, lintSelLength)

          Try
            DateTimeConversions.ConvertString.ToDateTime(lstrTempText)
            mblnValidDate = True
          Catch
            mblnValidDate = False
          End Try

          Me.Text = lstrTempText
          Me.SelectionLength = 0
          ' After a selection delete the caret may sit on a separator and is moved back one place;
          ' position 0 is left alone.
          If lintSelStart = 0 Then
            'do nothing
          ElseIf lintSelStart = mintFirstSep OrElse lintSelStart = mintLastSep Then
            lintSelStart -= 1
          End If
          Me.SelectionStart = lintSelStart

      End Select
    End If
  End Sub

  ''' <summary>
  ''' On leaving the control, clears the validity flag for a blank text, a zero day or month, or a
  ''' zero four-digit year; it never sets the flag.
  ''' </summary>
  Private Sub USIDateMask_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
    Dim lstrDate As String
    Dim lintMonth As Integer
    Dim lintDay As Integer
    Dim lintYear As Integer
    Dim lstrMonth As String
    Dim lstrDay As String
    Dim lstrYear As String

    ' Skipped during disposal so the text is not read while the control is being torn down.
    If Me.Disposing Then Exit Sub

    lstrDate = Text
    If Not lstrDate Is Nothing Then
      If lstrDate.Trim = String.Empty Then
        mblnValidDate = False
        Exit Sub
      End If
    Else
      mblnValidDate = False
      Exit Sub
    End If

    lstrMonth = lstrDate.Substring(mintMonthStart, mintMonthLength)
    lintMonth = CInt(lstrMonth)
    lstrDay = lstrDate.Substring(mintDayStart, mintDayLength)
    lintDay = CInt(lstrDay)

    If lintDay = 0 OrElse lintMonth = 0 Then
      mblnValidDate = False
    Else
      ' A two-digit year of 00 is not checked here, since ConvertTextToDate reads it as 2000.
      If mintYearLength > 2 Then
        lstrYear = lstrDate.Substring(mintYearStart, mintYearLength)
        lintYear = CInt(lstrYear)
        If lintYear = 0 Then
          mblnValidDate = False
        End If
      End If
    End If
  End Sub
#End Region

End Class
