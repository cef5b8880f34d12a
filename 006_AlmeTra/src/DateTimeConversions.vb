' Converts and compares dates and times in three forms: Date values, packed integers and formatted
' strings. Packed dates are (year-1900)*10000 + month*100 + day, and packed times are HHMM or
' HHMMSS; string patterns come from USIConstants and the current culture. Comparison and overlap
' checks mostly reduce times to the packed form through ConvertDateTime.ToUSIIntegerTime, where an
' end time of midnight becomes 2400 so it sorts after every other time of that day. The nested
' PegDate class shifts dates relative to a peg date, either by a day/hour offset or by the span
' between a relative and an original date. Its MoveDateTime overloads all funnel into one
' Date-based method. Every member is Shared and no fields exist, so calls need no set order.
Imports AddIns.Constants

Public Class DateTimeConversions

#Region "Date/Time Differences"

    ''' <summary>
    ''' Returns whole hours between the two values after the same end-of-day midnight adjustment
    ''' that GetTimeSpanDifference applies. Truncation goes toward zero, so -1.5 hours gives -1.
    ''' </summary>
    Public Shared Function GetHoursDifference(adatDateTime1 As Date, adatDateTime2 As Date, ablnIsDateTime1EndTime As Boolean, ablnIsDateTime2EndTime As Boolean) As Integer
        Dim lobjTimeSpan As TimeSpan = GetTimeSpanDifference(adatDateTime1, adatDateTime2, ablnIsDateTime1EndTime, ablnIsDateTime2EndTime)

        ' Whole hours of the full span, days included. A 26-hour span gives 26,
        ' and a negative span gives a negative value.
        Return CInt(Math.Truncate(lobjTimeSpan.TotalHours))
    End Function

    ''' <summary>
    ''' Returns finish minus start. A value flagged as an end time that sits exactly on midnight is
    ''' read as 24:00 of its own date, that is, the next day's midnight. For example, start
    ''' 2024-03-15 08:00 and end 2024-03-15 00:00 flagged as an end give 16 hours, not -8.
    ''' </summary>
    Public Shared Function GetTimeSpanDifference(adatDateTime1 As Date, adatDateTime2 As Date, ablnIsDateTime1EndTime As Boolean, ablnIsDateTime2EndTime As Boolean) As TimeSpan
        Dim ldatDateTimeStart As Date
        Dim ldatDateTimeFinish As Date

        ' Only an exact midnight is moved. Any other end time is used as is.
        If ablnIsDateTime1EndTime AndAlso IsMidnight(adatDateTime1) Then
            ldatDateTimeStart = adatDateTime1.AddDays(1)
        Else
            ldatDateTimeStart = adatDateTime1
        End If

        If ablnIsDateTime2EndTime AndAlso IsMidnight(adatDateTime2) Then
            ldatDateTimeFinish = adatDateTime2.AddDays(1)
        Else
            ldatDateTimeFinish = adatDateTime2
        End If

        ' The result is negative when the first value is later than the second.
        Return ldatDateTimeFinish.Subtract(ldatDateTimeStart)
    End Function

    ''' <summary>
    ''' Compares the whole TimeOfDay, so a value a few seconds or ticks past midnight is not
    ''' midnight.
    ''' </summary>
    Public Shared Function IsMidnight(adatDateTime As Date) As Boolean
        If adatDateTime.TimeOfDay = New TimeSpan(0, 0, 0) Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Date/Time Functions"

    ''' <summary>
    ''' Collects the first run of characters that are not M, D or Y in the culture's short date
    ''' pattern. "M/d/yyyy" gives "/" and "dd.MM.yyyy" gives ".". A run of several characters, such
    ''' as ". ", is returned whole.
    ''' </summary>
    Private Shared Function GetDateSeparator() As String
        Dim lstrShortDatePattern As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Dim lstrSeparator As String = String.Empty

        ' Leading pattern letters are passed over while nothing has been collected yet. The loop
        ' stops at the first pattern letter after a separator has begun.
        For Each lchrCharacter As Char In lstrShortDatePattern.ToCharArray
            If IsMonthDayYearChar(lchrCharacter) = False Then
                If lstrSeparator = String.Empty Then
                    lstrSeparator = lchrCharacter
                Else
                    lstrSeparator &= lchrCharacter
                End If
            ElseIf IsMonthDayYearChar(lchrCharacter) AndAlso lstrSeparator <> String.Empty Then
                ' Stopping here keeps the separator between the first two date parts and ignores
                ' later ones.
                Exit For
            End If
        Next

        Return lstrSeparator
    End Function

    ''' <summary>
    ''' Upper-casing makes "d", "dd", "M" and "yyyy" all count as date pattern letters.
    ''' </summary>
    Private Shared Function IsMonthDayYearChar(achrMonthDayYear As Char) As Boolean
        Select Case CStr(achrMonthDayYear).ToUpper
            Case "M", "Y", "D"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Compares the exact text against the midnight spelling for the active clock style. Any other
    ''' text, including "0:00" or "12:00 am", reaches the end and returns the Boolean default of
    ''' False.
    ''' </summary>
    Public Shared Function IsMidnight(astrTimeText As String) As Boolean
        If IsMilitaryTimeFormat() Then
            If astrTimeText = "00:00" Then
                Return True
            End If
        Else
            If astrTimeText = "12:00 AM" Then
                Return True
            End If
        End If
    End Function

    Public Shared Function IsMilitaryTimeFormat() As Boolean
        ' Only the first character of the configured time format is inspected. "H" means a 24-hour
        ' clock and "h" a 12-hour one.
        Dim lstrTimeFormat As String = USIConstants.TimeFormat.Substring(0, 1)

        Select Case lstrTimeFormat
            Case "H"
                Return True
            Case "h"
                Return False
            ' Any other leading character falls through and returns the Boolean default of False.
            Case Else

        End Select
    End Function

#End Region

    ''' <summary>
    ''' Takes the calendar day from the first argument and the clock time from the second, to whole
    ''' seconds. The joined text is turned back into a Date by Visual Basic's implicit
    ''' string-to-Date conversion.
    ''' </summary>
    Public Shared Function MergeDateAndTime(adatDate As Date, adatTime As Date) As Date
        Return (adatDate.ToString("yyyy-MM-dd") & " " & adatTime.ToString("HH:mm:ss"))
    End Function

    ''' <summary>
    ''' Compares calendar days only and treats both ends as inclusive. Ranges 1–5 March and 5–9
    ''' March overlap, and the times of day are ignored.
    ''' </summary>
    Public Shared Function DateRangesOverlap(adatStartStamp1 As Date, adatEndStamp1 As Date, adatStartStamp2 As Date, adatEndStamp2 As Date) As Boolean
        If adatStartStamp1.Date <= adatEndStamp2.Date AndAlso adatEndStamp1.Date >= adatStartStamp2.Date Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Packs the stamps' times to HHMM, with an end time of midnight packed as 2400, and delegates
    ''' to the integer overload.
    ''' </summary>
    Public Shared Sub GetDailyIntegerTimes(adatDay As Date, adatStartStamp As Date, adatEndStamp As Date, astrDaily As String, ByRef aintDailyStartTime As Integer, ByRef aintDailyEndTime As Integer)
        GetDailyIntegerTimes(adatDay, adatStartStamp.Date, adatEndStamp.Date, ConvertDateTime.ToUSIIntegerTime(adatStartStamp, True), ConvertDateTime.ToUSIIntegerTime(adatEndStamp, True, True), astrDaily, aintDailyStartTime, aintDailyEndTime)
    End Sub

    ''' <summary>
    ''' Gives the start and end times that apply on adatDay for a schedule. The day comparisons
    ''' match only when adatDay carries no time of day.
    ''' </summary>
    Public Shared Sub GetDailyIntegerTimes(adatDay As Date, adatStartDate As Date, adatEndDate As Date, aintStartTime As Integer, aintEndTime As Integer, astrDaily As String, ByRef aintDailyStartTime As Integer, ByRef aintDailyEndTime As Integer)
        ' "Y" means the same times apply on every day. A single-day "N" range is treated the same
        ' way.
        If astrDaily = "Y" OrElse (astrDaily = "N" AndAlso adatStartDate.Date = adatEndDate.Date) Then
            aintDailyStartTime = aintStartTime
            aintDailyEndTime = aintEndTime
        ElseIf adatDay = adatStartDate.Date Then
            aintDailyStartTime = aintStartTime
            aintDailyEndTime = 2400
        ElseIf adatDay = adatEndDate.Date Then
            aintDailyStartTime = 0
            aintDailyEndTime = aintEndTime
        Else
            aintDailyStartTime = 0
            aintDailyEndTime = 2400
        End If
    End Sub

#Region "Daily Times Overlap"

    ''' <summary>
    ''' Strict comparisons mean windows that only touch do not overlap. For example, 0800–1200 and
    ''' 1200–1600 return False.
    ''' </summary>
    Public Shared Function DailyTimesOverlap(aintDailyStartTime1 As Integer, aintDailyEndTime1 As Integer, aintDailyStartTime2 As Integer, aintDailyEndTime2 As Integer) As Boolean
        If aintDailyStartTime1 < aintDailyEndTime2 AndAlso aintDailyEndTime1 > aintDailyStartTime2 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Starts are packed plainly and ends with midnight as 2400, so a window ending at 00:00 covers
    ''' the rest of the day.
    ''' </summary>
    Public Shared Function DailyTimesOverlap(adatDailyStartTime1 As Date, adatDailyEndTime1 As Date, adatDailyStartTime2 As Date, adatDailyEndTime2 As Date) As Boolean
        Return DailyTimesOverlap(ConvertDateTime.ToUSIIntegerTime(adatDailyStartTime1, True), ConvertDateTime.ToUSIIntegerTime(adatDailyEndTime1, True, True), ConvertDateTime.ToUSIIntegerTime(adatDailyStartTime2, True), ConvertDateTime.ToUSIIntegerTime(adatDailyEndTime2, True, True))
    End Function

    ''' <summary>
    ''' Mixed form: the first window is already packed, and the second is packed here with the same
    ''' end-time rule.
    ''' </summary>
    Public Shared Function DailyTimesOverlap(aintDailyStartTime1 As Integer, aintDailyEndTime1 As Integer, adatDailyStartTime2 As Date, adatDailyEndTime2 As Date) As Boolean
        Return DailyTimesOverlap(aintDailyStartTime1, aintDailyEndTime1, ConvertDateTime.ToUSIIntegerTime(adatDailyStartTime2, True), ConvertDateTime.ToUSIIntegerTime(adatDailyEndTime2, True, True))
    End Function

#End Region

#Region "Date/Time Comparisons"

    ''' <summary>
    ''' Compares calendar days only, so a later time on the same day does not count as after.
    ''' </summary>
    Public Shared Function IsDateAfter(adatDate1 As Date, adatDate2 As Date) As Boolean
        If adatDate1.Date > adatDate2.Date Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True when the first calendar day is strictly earlier, with times ignored.
    ''' </summary>
    Public Shared Function IsDateBeforeAfter(adatDate1 As Date, adatDate2 As Date) As Boolean
        If adatDate1.Date < adatDate2.Date Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Joins the day of each date argument with the clock time of its time argument, then compares
    ''' the joined values.
    ''' </summary>
    Public Shared Function IsDateTimeAfter(adatDate1 As Date, adatTime1 As Date, adatDate2 As Date, adatTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        Return IsDateTimeAfter(adatDate1.Date.Add(adatTime1.TimeOfDay), adatDate2.Date.Add(adatTime2.TimeOfDay), ablnIsTime1EndTime, ablnIsTime2EndTime)
    End Function

    Public Shared Function IsDateTimeAfter(adatDateTime1 As Date, adatDateTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        ' Time decides only on equal days. A flagged end at 00:00 packs as 2400, so on the same
        ' day it is after any start time.
        If adatDateTime1.Date > adatDateTime2.Date _
      OrElse (adatDateTime1.Date = adatDateTime2.Date _
      AndAlso IsTimeAfter(adatDateTime1, adatDateTime2, ablnIsTime1EndTime, ablnIsTime2EndTime)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Joins each date with its time argument as the after-check does, then tests for strictly
    ''' earlier.
    ''' </summary>
    Public Shared Function IsDateTimeBefore(adatDate1 As Date, adatTime1 As Date, adatDate2 As Date, adatTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        Return IsDateTimeBefore(adatDate1.Date.Add(adatTime1.TimeOfDay), adatDate2.Date.Add(adatTime2.TimeOfDay), ablnIsTime1EndTime, ablnIsTime2EndTime)
    End Function

    ''' <summary>
    ''' Mirror of IsDateTimeAfter: an earlier day wins outright, and time breaks ties on equal days.
    ''' </summary>
    Public Shared Function IsDateTimeBefore(adatDateTime1 As Date, adatDateTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        If adatDateTime1.Date < adatDateTime2.Date _
        OrElse (adatDateTime1.Date = adatDateTime2.Date _
        AndAlso IsTimeBefore(adatDateTime1, adatDateTime2, ablnIsTime1EndTime, ablnIsTime2EndTime)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Times are packed to HHMM, so seconds are ignored: 10:00:30 is not after 10:00:10.
    ''' </summary>
    Public Shared Function IsTimeAfter(adatTime1 As Date, adatTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        If ConvertDateTime.ToUSIIntegerTime(adatTime1, True, ablnIsTime1EndTime) > ConvertDateTime.ToUSIIntegerTime(adatTime2, True, ablnIsTime2EndTime) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Minute precision as in IsTimeAfter. An end flag turns 00:00 into 2400 before the comparison.
    ''' </summary>
    Public Shared Function IsTimeBefore(adatTime1 As Date, adatTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        If ConvertDateTime.ToUSIIntegerTime(adatTime1, True, ablnIsTime1EndTime) < ConvertDateTime.ToUSIIntegerTime(adatTime2, True, ablnIsTime2EndTime) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The end time is packed with midnight as 2400. So 22:00–00:00 is valid, while equal times
    ''' such as 08:00–08:00 are not.
    ''' </summary>
    Public Shared Function IsValidDailyTimes(adatStartTime As Date, adatEndTime As Date) As Boolean
        If IsTimeBefore(adatStartTime, adatEndTime, ablnIsTime2EndTime:=True) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Equal start and end times are neither valid nor invalid here; they fail both this check and
    ''' IsValidDailyTimes.
    ''' </summary>
    Public Shared Function IsInvalidDailyTimes(adatStartTime As Date, adatEndTime As Date) As Boolean
        If IsTimeAfter(adatStartTime, adatEndTime, ablnIsTime2EndTime:=True) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Compares calendar days only.
    ''' </summary>
    Public Shared Function IsDateSame(adatDate1 As Date, adatDate2 As Date) As Boolean
        If adatDate1.Date = adatDate2.Date Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' With either flag set, both times are compared at minute precision after the midnight-to-2400
    ''' rule. 00:00 flagged on one side only is therefore not the same as 00:00. Without flags the
    ''' whole TimeOfDay is compared, seconds and ticks included.
    ''' </summary>
    Public Shared Function IsTimeSame(adatTime1 As Date, adatTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        If ablnIsTime1EndTime OrElse ablnIsTime2EndTime Then
            If ConvertDateTime.ToUSIIntegerTime(adatTime1, True, ablnIsTime1EndTime) = ConvertDateTime.ToUSIIntegerTime(adatTime2, True, ablnIsTime2EndTime) Then
                Return True
            Else
                Return False
            End If
        Else
            If adatTime1.TimeOfDay = adatTime2.TimeOfDay Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Both the day and the time must match, using the flag rules of IsTimeSame.
    ''' </summary>
    Public Shared Function IsDateTimeSame(adatDate1 As Date, adatTime1 As Date, adatDate2 As Date, adatTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        If IsDateSame(adatDate1, adatDate2) Then
            If IsTimeSame(adatTime1, adatTime2, ablnIsTime1EndTime, ablnIsTime2EndTime) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Splits each value into its day and its time of day. The time is placed on NullDate's day,
    ''' which has no effect because only TimeOfDay is compared downstream.
    ''' </summary>
    Public Shared Function IsDateTimeSame(adatDateTime1 As Date, adatDateTime2 As Date, Optional ablnIsTime1EndTime As Boolean = False, Optional ablnIsTime2EndTime As Boolean = False) As Boolean
        Return IsDateTimeSame(adatDateTime1.Date, USIConstants.NullDate.Date.Add(adatDateTime1.TimeOfDay), adatDateTime2.Date, USIConstants.NullDate.Date.Add(adatDateTime2.TimeOfDay), ablnIsTime1EndTime, ablnIsTime2EndTime)
    End Function

#End Region

    ''' <summary>
    ''' Converts packed integer dates and times into Date values and strings.
    ''' </summary>
    Public Class ConvertUSIInteger
        ''' <summary>
        ''' Unpacks (year-1900)*10000 + month*100 + day. For example, 1240315 gives 2024-03-15. A
        ''' value of zero returns USIConstants.NullDate.
        ''' </summary>
        Public Shared Function ToDate(aintDate As Integer) As Date
            Dim ldatNewDate As Date = USIConstants.NullDate

            If aintDate <> Nothing Then
                ' 1240315 \ 10000 = 124, plus 1900 gives 2024. (315 - 15) \ 100 gives month 3, and
                ' 1240315 Mod 100 gives day 15.
                ldatNewDate = New Date((aintDate \ 10000) + 1900, ((aintDate Mod 10000) - (aintDate Mod 100)) \ 100, (aintDate Mod 100))
            End If

            Return ldatNewDate
        End Function

        ''' <summary>
        ''' Returns a Date on 1 January 0001 with the unpacked clock time. HHMM is used when
        ''' ablnFourDigitTime is set and HHMMSS otherwise.
        ''' </summary>
        Public Shared Function ToTime(aintTime As Integer, ablnFourDigitTime As Boolean) As Date
            If ablnFourDigitTime Then
                ' 2400 stands for end of day, but a Date cannot hold hour 24, so it becomes
                ' midnight.
                If aintTime = 2400 Then
                    aintTime = 0
                End If

                Return New Date(1, 1, 1, aintTime \ 100, (aintTime Mod 100), 0)
            Else
                ' The six-digit form of the same end-of-day rule.
                If aintTime = 240000 Then
                    aintTime = 0
                End If

                Return New Date(1, 1, 1, aintTime \ 10000, ((aintTime Mod 10000) - (aintTime Mod 100)) \ 100, (aintTime Mod 100))
            End If
        End Function

        ''' <summary>
        ''' Unpacks both parts and joins them. A packed time of 2400 gives midnight at the start of
        ''' that same day.
        ''' </summary>
        Public Shared Function ToDateAndTime(aintDate As Integer, aintTime As Integer, ablnFourDigitTime As Boolean) As Date
            Dim ldatDate As Date = ToDate(aintDate)
            Dim ldatTime As Date = ToTime(aintTime, ablnFourDigitTime)

            Return New Date(ldatDate.Year, ldatDate.Month, ldatDate.Day, ldatTime.Hour, ldatTime.Minute, ldatTime.Second)
        End Function

        ''' <summary>
        ''' Zero is unpacked as NullDate and then formatted like any other date.
        ''' </summary>
        Public Shared Function ToDateString(aintDate As Integer, Optional ablnFourDigitYear As Boolean = False) As String
            Return ConvertDateTime.ToDateString(ToDate(aintDate), ablnFourDigitYear)
        End Function

        ''' <summary>
        ''' Formats an unpacked time with the configured time format. The leading zero can be
        ''' dropped.
        ''' </summary>
        Public Shared Function ToTimeString(aintTime As Integer, ablnFourDigitTime As Boolean, Optional ablnLoseLeadingZero As Boolean = False) As String
            Return ConvertDateTime.ToTimeString(ToTime(aintTime, ablnFourDigitTime), ablnLoseLeadingZero)
        End Function

        ''' <summary>
        ''' The date and time are formatted separately and joined with one space.
        ''' </summary>
        Public Shared Function ToDateAndTimeString(aintDate As Integer, aintTime As Integer, ablnFourDigitTime As Boolean, Optional ablnFourDigitYear As Boolean = False) As String
            Dim lstrDate As String = ToDateString(aintDate, ablnFourDigitYear)
            Dim lstrTime As String = ToTimeString(aintTime, ablnFourDigitTime)

            Return lstrDate & " " & lstrTime
        End Function

        ''' <summary>
        ''' Defaults to four-digit HHMM time.
        ''' </summary>
        Public Shared Function ToDateAndTimeStringInISOFormat(aintDate As Integer, aintTime As Integer, Optional ablnFourDigitTime As Boolean = True) As String
            Return ConvertDateTime.ToDateAndTimeStringInISOFormat(ToDateAndTime(aintDate, aintTime, ablnFourDigitTime))
        End Function

        ''' <summary>
        ''' Takes the first ten characters of the ISO date-time text, which is the year-month-day
        ''' part.
        ''' </summary>
        Public Shared Function ToDateStringInISOFormat(aintDate As Integer) As String
            Return Left(ConvertDateTime.ToDateAndTimeStringInISOFormat(ToDate(aintDate)), 10)
        End Function
    End Class

    ''' <summary>
    ''' Converts Date values into configured or ISO-style strings and into packed integers.
    ''' </summary>
    Public Class ConvertDateTime

        ''' <summary>
        ''' Formats with the configured date pattern.
        ''' </summary>
        Public Shared Function ToDateString(adatDate As Date, Optional ablnFourDigitYear As Boolean = False) As String
            Dim lstrDateFormat As String = USIConstants.DateFormat

            If ablnFourDigitYear Then
                ' Replaces every "yy" in the pattern with "yyyy".
                lstrDateFormat = lstrDateFormat.Replace("yy", "yyyy")
            End If

            Return adatDate.ToString(lstrDateFormat)
        End Function

        ''' <summary>
        ''' Formats with the configured time pattern. With ablnLoseLeadingZero, a single leading
        ''' zero is removed.
        ''' </summary>
        Public Shared Function ToTimeString(adatDate As Date, Optional ablnLoseLeadingZero As Boolean = False) As String
            Dim lstrTimeFormat As String = USIConstants.TimeFormat

            If ablnLoseLeadingZero Then
                Return TakeOffLeadingZero(adatDate.ToString(lstrTimeFormat))
            Else
                Return adatDate.ToString(lstrTimeFormat)
            End If
        End Function

        ''' <summary>
        ''' Removes at most one leading "0". For example, "09:30 AM" becomes "9:30 AM".
        ''' </summary>
        Private Shared Function TakeOffLeadingZero(astrTime As String) As String
            If astrTime.StartsWith("0") Then
                astrTime = astrTime.Substring(1)
            End If

            Return astrTime
        End Function

        ''' <summary>
        ''' The time part here always keeps its leading zero.
        ''' </summary>
        Public Shared Function ToDateAndTimeString(adatDate As Date, Optional ablnFourDigitYear As Boolean = False) As String
            Dim lstrDate As String = ToDateString(adatDate, ablnFourDigitYear)
            Dim lstrTime As String = ToTimeString(adatDate)

            Return lstrDate & " " & lstrTime
        End Function

        ''' <summary>
        ''' Inverse of ConvertUSIInteger.ToDate. For example, 2024-03-15 gives 15 + 300 + 1240000 =
        ''' 1240315. Years before 1900 give negative values.
        ''' </summary>
        Public Shared Function ToUSIIntegerDate(adatDate As Date) As Integer
            Return adatDate.Day + (adatDate.Month * 100) + ((adatDate.Year - 1900) * 10000)
        End Function

        ''' <summary>
        ''' Forms a year-month-day date-time string with dashes between the date parts.
        ''' </summary>
        Public Shared Function ToDateAndTimeStringInISOFormat(adatDate As Date) As String
            ' In a custom format, "/" is replaced by the culture's date separator, so the output
            ' may not use slashes.
            Dim lstrISODateTime As String = Format(adatDate, "yyyy/MM/dd HH:mm:ss")
            Dim lstrDateSeparator As String = GetDateSeparator()

            ' Swaps the separator found in the short date pattern for "-". The replacement covers
            ' the whole string.
            Return Replace(lstrISODateTime, lstrDateSeparator, "-")
        End Function

        ''' <summary>
        ''' Unlike ToDateAndTimeStringInISOFormat, this and the next two writers use fixed patterns
        ''' and do not consult GetDateSeparator.
        ''' </summary>
        Public Shared Function ToISOFormatDateTimeString(adatDate As Date) As String
            Return adatDate.ToString("yyyy-MM-dd HH:mm:ss")
        End Function

        Public Shared Function ToISOFormatDateString(adatDate As Date) As String
            Return adatDate.ToString("yyyy-MM-dd")
        End Function

        Public Shared Function ToISOFormatTimeString(adatDate As Date) As String
            Return adatDate.ToString("HH:mm:ss")
        End Function

        ''' <summary>
        ''' Packs the clock time as HHMM or HHMMSS. Four-digit packing drops seconds, so 14:30:45
        ''' gives 1430.
        ''' </summary>
        Public Shared Function ToUSIIntegerTime(adatDate As Date, ablnFourDigitTime As Boolean, Optional ablnSetEndTimeTo2400 As Boolean = False) As Integer
            Dim lintTime As Integer

            If ablnFourDigitTime Then
                lintTime = adatDate.Minute + (adatDate.Hour * 100)

                ' Only an end time is lifted to 2400. Because seconds are dropped first, 00:00:45
                ' also becomes 2400 here.
                If ablnSetEndTimeTo2400 AndAlso lintTime = 0 Then
                    lintTime = 2400
                End If
            Else
                lintTime = adatDate.Second + (adatDate.Minute * 100) + (adatDate.Hour * 10000)

                If ablnSetEndTimeTo2400 AndAlso lintTime = 0 Then
                    lintTime = 240000
                End If
            End If

            Return lintTime
        End Function
    End Class

    ''' <summary>
    ''' Parses text into Date values and packed integers using Date.Parse.
    ''' </summary>
    Public Class ConvertString

        ''' <summary>
        ''' Parses with the current culture. Unparseable text throws FormatException.
        ''' </summary>
        Public Shared Function ToDateTime(astrDate As String) As Date
            Return Date.Parse(astrDate)
        End Function

        Public Shared Function ToDateTime(astrDate As String, aobjCultureInfo As Globalization.CultureInfo) As Date
            Return Date.Parse(astrDate, aobjCultureInfo)
        End Function

        ''' <summary>
        ''' Same packing as ConvertDateTime.ToUSIIntegerDate, applied to the parsed date.
        ''' </summary>
        Public Shared Function ToUSIIntegerDate(astrDate As String) As Integer
            Dim ldatDateTime As Date = ToDateTime(astrDate)

            Return ldatDateTime.Day + (ldatDateTime.Month * 100) + ((ldatDateTime.Year - 1900) * 10000)
        End Function

        ''' <summary>
        ''' Parses the text and packs only its clock part. Unlike ConvertDateTime.ToUSIIntegerTime,
        ''' midnight is never turned into 2400.
        ''' </summary>
        Public Shared Function ToUSIIntegerTime(astrTime As String, ablnFourDigitTime As Boolean) As Integer
            Dim ldatDateTime As Date = ToDateTime(astrTime)
            Dim lintUSIIntegerTime As Integer

            If ablnFourDigitTime Then
                lintUSIIntegerTime = ldatDateTime.Minute + (ldatDateTime.Hour * 100)
            Else
                lintUSIIntegerTime = ldatDateTime.Second + (ldatDateTime.Minute * 100) + (ldatDateTime.Hour * 10000)
            End If

            Return lintUSIIntegerTime
        End Function

        ''' <summary>
        ''' Same as the overload above, but parses with the given culture.
        ''' </summary>
        Public Shared Function ToUSIIntegerTime(astrTime As String, ablnFourDigitTime As Boolean, aobjCultureInfo As Globalization.CultureInfo) As Integer
            Dim ldatDateTime As Date = ToDateTime(astrTime, aobjCultureInfo)
            Dim lintUSIIntegerTime As Integer

            If ablnFourDigitTime Then
                lintUSIIntegerTime = ldatDateTime.Minute + (ldatDateTime.Hour * 100)
            Else
                lintUSIIntegerTime = ldatDateTime.Second + (ldatDateTime.Minute * 100) + (ldatDateTime.Hour * 10000)
            End If

            Return lintUSIIntegerTime
        End Function

        ''' <summary>
        ''' Parses with the current culture, then formats through ConvertDateTime.
        ''' </summary>
        Public Shared Function ToDateAndTimeStringInISOFormat(astrDate As String) As String
            Return ConvertDateTime.ToDateAndTimeStringInISOFormat(ToDateTime(astrDate))
        End Function

    End Class

    ''' <summary>
    ''' Computes moved dates and times relative to a peg date, either from an offset or from the gap
    ''' between a relative date and an original date.
    ''' </summary>
    Public Class PegDate
        ''' <summary>
        ''' Offset type "O" adds whole days and signed hours to the peg date and time. Any other
        ''' type turns the hours into a time of day and defers to the base-time overload, passing
        ''' the sign worked out here.
        ''' </summary>
        Public Shared Function FromOffset(adatPegDate As Date, adatPegTime As Date, adecHours As Decimal, aintOffsetDays As Integer, astrOffsetType As String, astrOffsetHoursSign As String) As Date
            Dim ldatPegDateTime As Date
            Dim ldatTempTime As Date
            Dim lintOffsetSignMultiplier As Integer

            ' Zero hours count as negative. The sign text is rewritten here and reaches the other
            ' overload only in the non-"O" branch.
            If adecHours > 0 Then
                lintOffsetSignMultiplier = 1
                astrOffsetHoursSign = "+"
            Else
                lintOffsetSignMultiplier = -1
                astrOffsetHoursSign = "-"
            End If

            ' Type "O" keeps the hours as a duration added to the peg time.
            If astrOffsetType = "O" Then
                Dim lintDayIncrement As Integer

                If adecHours >= 24 Then
                    ' Only positive offsets of 24 hours or more are split. For example, 50.5 hours
                    ' gives 50 \ 24 = 2 extra days and 50.5 Mod 24 = 2.5 hours.
                    lintDayIncrement = CInt(Decimal.Truncate(adecHours)) \ 24
                    adecHours = adecHours Mod 24

                    aintOffsetDays += lintDayIncrement
                End If

                ldatPegDateTime = adatPegDate.AddDays(aintOffsetDays)

                If lintOffsetSignMultiplier = 1 Then
                    ' Placing the peg time on 1 January 0001 lets a change of Day reveal a
                    ' crossing of midnight.
                    adatPegTime = CDate(Nothing).Add(adatPegTime.TimeOfDay)

                    '********************add the offset hours to the pegtime*********************
                    adatPegTime = adatPegTime.AddHours(adecHours)

                    ' For example, a peg time of 22:00 plus 3 hours reaches 01:00 on day 2, so the
                    ' date moves forward one day.
                    If adatPegTime.Day > 1 Then
                        ldatPegDateTime = ldatPegDateTime.AddDays(1)
                    End If
                Else
                    ' Negative offsets start from day 2, so going back past midnight lands on day
                    ' 1 instead of before the earliest Date.
                    ldatTempTime = CDate(Nothing).Add(adatPegTime.TimeOfDay)

                    '****************get pegtime wrt next day******************************
                    adatPegTime = ldatTempTime.AddDays(1)

                    '********************Calculate the offset wrt next day i.e. pegtime from midnight********************* 
                    adatPegTime = adatPegTime.AddHours(adecHours)

                    ' For example, a peg time of 02:00 on day 2 minus 3 hours is 23:00 on day 1,
                    ' so the date moves back one day.
                    If adatPegTime.Day = 1 Then
                        ldatPegDateTime = ldatPegDateTime.AddDays(-1)
                    End If
                End If

                '********************final value consists the peg date and the calculated pegtime**************
                ldatPegDateTime.Add(adatPegTime.TimeOfDay)
                ' Joins the adjusted date with the hour, minute and second of the computed time.
                ldatPegDateTime = New Date(ldatPegDateTime.Year, ldatPegDateTime.Month, ldatPegDateTime.Day, adatPegTime.Hour, adatPegTime.Minute, adatPegTime.Second)
            Else
                Dim ldatHoursTime As Date

                ' Uses the absolute hours as a time of day. Whole days drop out because only Hour,
                ' Minute and Second are read later, so 26 hours acts as 02:00.
                ldatHoursTime = CDate(Nothing).AddHours(Math.Abs(adecHours))

                '******convert back to function call by peg/base******
                ldatPegDateTime = FromOffset(adatPegDate, adatPegTime, ldatHoursTime, aintOffsetDays, astrOffsetType, astrOffsetHoursSign)
            End If

            Return ldatPegDateTime
        End Function

        ''' <summary>
        ''' Type "T" uses the base time as the literal time on the offset date. Any other type
        ''' treats the base time as a duration applied to the peg time, in the direction of
        ''' astrBaseTimeSign.
        ''' </summary>
        Public Shared Function FromOffset(adatPegDate As Date, adatPegTime As Date, adatBaseTime As Date, aintOffsetDays As Integer, astrOffsetType As String, astrBaseTimeSign As String) As Date
            Dim ldatPegDateTime As Date
            Dim lintBaseTimeSeconds As Integer
            Dim lintPegTimeSeconds As Integer
            Dim lintSignMultiplier As Integer

            ' Any sign text other than "-", including an empty value, is treated as positive.
            If (astrBaseTimeSign <> "-") Then
                lintSignMultiplier = 1
            Else
                lintSignMultiplier = -1
            End If

            '**************get time out of pegdate **************
            adatPegTime = New Date(1, 1, 1, adatPegTime.Hour, adatPegTime.Minute, adatPegTime.Second)
            '***by adding the offset days in the pegdate we get date for base time******
            ldatPegDateTime = adatPegDate.AddDays(aintOffsetDays)

            ' For type "T" the base time is kept unchanged and only the date is offset.
            If astrOffsetType <> "T" Then
                'convert the basetime and pegtime into seconds
                lintBaseTimeSeconds = adatBaseTime.TimeOfDay.TotalSeconds
                lintPegTimeSeconds = adatPegTime.TimeOfDay.TotalSeconds

                ' Negative direction: the peg seconds are subtracted from the base time.
                If lintSignMultiplier = -1 Then
                    If lintBaseTimeSeconds >= lintPegTimeSeconds Then
                        adatBaseTime = adatBaseTime.AddSeconds(lintSignMultiplier * lintPegTimeSeconds)
                    Else
                        'this is a special case where we have to move the basetime to the previous day as the base time is less than peg time 
                        lintBaseTimeSeconds -= lintPegTimeSeconds
                        ' When the result would fall below zero, the date goes back one day and
                        ' the time is measured back from the next midnight.
                        ldatPegDateTime = ldatPegDateTime.AddDays(-1)
                        'get the base time wrt next day
                        adatBaseTime = CDate(Nothing).AddDays(1)
                        'add the base seconds from next day midnight to the basetime
                        adatBaseTime = adatBaseTime.AddSeconds(lintBaseTimeSeconds)
                    End If
                Else
                    ' 864,000,000,000 ticks is one day, so this value is midnight at the end of 1
                    ' January 0001, matching the day of the stripped peg time.
                    Dim ldatMidnight As New Date(864000000000L)
                    Dim ldatTimeFromPegToMidnight As TimeSpan

                    ldatTimeFromPegToMidnight = ldatMidnight.Subtract(adatPegTime)
                    lintPegTimeSeconds = ldatTimeFromPegToMidnight.TotalSeconds

                    ' The positive duration is compared with the time left until midnight. For
                    ' example, peg 22:00 plus 03:00 leaves 7200 seconds, so the result is 01:00 on
                    ' the next day.
                    If lintBaseTimeSeconds > lintPegTimeSeconds Then
                        lintBaseTimeSeconds -= lintPegTimeSeconds
                        adatBaseTime = CDate(Nothing).AddSeconds(lintBaseTimeSeconds)
                        ldatPegDateTime = ldatPegDateTime.AddDays(1)
                    Else
                        ' The duration fits before midnight: peg 10:00 plus 03:00 gives 13:00 on
                        ' the same day.
                        adatBaseTime = adatPegTime.AddSeconds(lintBaseTimeSeconds)
                    End If
                End If
            End If

            '***************final dateTime consist of the peg date and the calculated basetime********************
            Return New Date(ldatPegDateTime.Year, ldatPegDateTime.Month, ldatPegDateTime.Day, adatBaseTime.Hour, adatBaseTime.Minute, adatBaseTime.Second)
        End Function

        ''' <summary>
        ''' Moves the peg date by the whole days from the relative date to the original date. It
        ''' moves the peg time by the HHMM difference between the original and relative times.
        ''' </summary>
        Public Shared Function FromRelativeDate(adatPegDate As Date, adatPegTime As Date, adatRelDate As Date, aintRelTime As Integer, adatOrigDate As Date, aintOrigTime As Integer) As Date
            Dim ldatNewDate As Date
            Dim ldatNewTime As Date
            Dim lintNewTime As Integer
            Dim lintDiff As Integer
            Dim lintDayIncrement As Integer

            '******************find the amount of days between the relative date and the original date.  This is the amount
            'of days to move the peg date by as we are moving the original date the same amount******************
            Dim ldatDiffDays As TimeSpan = adatOrigDate.Date.Subtract(adatRelDate.Date)
            ' Only calendar days count here. The clock parts of these dates are ignored.
            ldatNewDate = adatPegDate.AddDays(ldatDiffDays.Days)

            '****************First calculate the number of days between the original date and the relative date.  Then
            'calculate the time between the original time and the relative time.  Finally add the number of days
            'and time to the pegdate.
            'convert pegtime to a integer format to easily manipulate********************
            lintNewTime = ConvertDateTime.ToUSIIntegerTime(adatPegTime, True)

            ' This is a difference of packed HHMM values, not of minutes. For example, 1000 - 1100
            ' gives -100.
            lintDiff = (aintOrigTime - aintRelTime)

            '***************calculate the new pegtime on which we have to move the daily data by**********************
            lintNewTime += lintDiff

            ' For example, 2600 gives one extra day and the Mod below leaves 200.
            If lintNewTime > 2400 Then
                'Not probable to have a time difference of more than one day. (You would have to move the 
                'date more than once a day.
                lintDayIncrement = lintNewTime \ 2400
            End If

            ' Visual Basic Mod keeps the sign of the dividend, so negative totals stay negative
            ' here.
            lintNewTime = lintNewTime Mod 2400

            '****************handles negative cases
            If (lintNewTime < 0) Then
                ' For example, a peg time of 00:30 with a difference of -100 gives -70, then 2330
                ' on the previous day.
                lintNewTime += 2400
                lintDayIncrement -= 1
            End If

            '****************seconds are not in exponents of 60 so subtract additional 40.  handles cases
            'for minutes greater than 60 but less than 100
            If (lintNewTime Mod 100) >= 60 Then
                ' Applied when the minute digits are 60 or more after the addition.
                lintNewTime -= 40

                If lintNewTime > 2400 Then
                    lintDayIncrement += 1
                    lintNewTime -= 2400
                End If
            End If

            ' The day carry is applied before the time is joined.
            ldatNewDate = ldatNewDate.AddDays(lintDayIncrement)

            '***************add the additional time to the peg time.  Time value starts from midnight. *******************
            ldatNewTime = ConvertUSIInteger.ToTime(lintNewTime, True)

            ' Keeps the moved date and replaces its clock with the computed time.
            ldatNewDate = New Date(ldatNewDate.Year, ldatNewDate.Month, ldatNewDate.Day, ldatNewTime.Hour, ldatNewTime.Minute, ldatNewTime.Second)

            '*************return the moved date**************************
            Return ldatNewDate
        End Function

        ''' <summary>
        ''' Adds the exact span from the relative date-time to the original date-time to the peg
        ''' date and time, then applies midnight corrections.
        ''' </summary>
        Public Shared Function FromRelativeDate(adatPegDate As Date, adatPegTime As Date, adatRelDate As Date, adatOrigDate As Date) As Date
            Dim ldatNewDateTime As Date

            Dim ldatSpanDiff As TimeSpan = adatOrigDate.Subtract(adatRelDate)
            ' Only the day is taken from adatPegDate and only the clock from adatPegTime.
            ldatNewDateTime = New Date(adatPegDate.Year, adatPegDate.Month, adatPegDate.Day, adatPegTime.Hour, adatPegTime.Minute, adatPegTime.Second)
            ldatNewDateTime = ldatNewDateTime.Add(ldatSpanDiff)

            'rel date: no time                   orig date: no time                  peg date: no time                   new date time
            'rel date: no time                   orig date: no time                  peg date: time                      new date day back 1, time unmoved
            'rel date: no time                   orig date: time                     peg date: no time                   new date time

            'rel date: no time                   orig date: time                     peg date: time                      new date day of rel date (different range)
            'rel date: time                      orig date: no time                  peg date: no time                   new date time
            'rel date: time                      orig date: no time                  peg date: time                      new date day of rel date (different range)

            If adatPegTime.Hour <> Nothing OrElse adatPegTime.Minute <> Nothing OrElse adatPegTime.Second <> Nothing _
          OrElse adatOrigDate.Hour <> Nothing OrElse adatOrigDate.Minute <> Nothing OrElse adatOrigDate.Second <> Nothing _
          OrElse adatRelDate.Hour <> Nothing OrElse adatRelDate.Minute <> Nothing OrElse adatRelDate.Second <> Nothing Then
                'One of the time value is not 00:00:00.  Therefore, correct the move date so the actual time is 24:00:00 and not 00:00:00.

                If ldatNewDateTime.Hour = Nothing AndAlso ldatNewDateTime.Minute = Nothing AndAlso ldatNewDateTime.Second = Nothing Then
                    'Move date 00:00:00.  This happens when the peg date/time and the base origid date/tim are 24:00:00.  However, the new date/time value
                    'is 00:00:00.  Therefore, we have to add an additional day to move the new date so that it is 24:00:00.
                    'this if condition solves an extra day ..
                    If adatPegTime.Hour <> Nothing OrElse adatPegTime.Minute <> Nothing OrElse adatPegTime.Second <> Nothing Then
                        ' For example, peg 2024-03-10 16:00 moved by the span from 08:00 to 16:00
                        ' lands on 2024-03-11 00:00. Stepping back one day keeps it as 24:00 of
                        ' 3-10.
                        ldatNewDateTime = ldatNewDateTime.AddDays(-1)
                    End If
                End If

                ' An original value with no clock time that differs from the relative value pushes
                ' the result forward one day.
                If adatOrigDate.Hour = Nothing AndAlso adatOrigDate.Minute = Nothing AndAlso adatOrigDate.Second = Nothing _
                    AndAlso adatRelDate <> adatOrigDate Then
                    ldatNewDateTime = ldatNewDateTime.AddDays(1)
                End If
            End If

            ' When all three values are at 00:00:00, the plain span result is returned.
            Return ldatNewDateTime
        End Function

        ''' <summary>
        ''' Builds a span from the days and decimal hours, moves the peg value through the ByRef
        ''' overload, then rejoins the updated day and time.
        ''' </summary>
        Public Shared Function MoveDateTimeUsingOffset(adatPegDate As Date, adatPegTime As Date, aintOffsetDays As Integer, adecOffsetHours As Decimal, ablnEndTime As Boolean) As Date
            Dim ldatSpanDiff As TimeSpan = GetTimeSpanDifference(aintOffsetDays, adecOffsetHours)
            ' Both ByRef arguments receive the full moved value, so the return below rebuilds that
            ' value to whole seconds.
            PegDate.MoveDateTime(adatPegDate, adatPegTime, ldatSpanDiff, ablnEndTime)

            Return New Date(adatPegDate.Year, adatPegDate.Month, adatPegDate.Day, adatPegTime.Hour, adatPegTime.Minute, adatPegTime.Second)
        End Function

        ''' <summary>
        ''' Splits decimal hours into whole hours and rounded minutes. For example, 1.75 gives 1
        ''' hour 45 minutes, and -1.5 gives -1 hour -30 minutes.
        ''' </summary>
        Private Shared Function GetTimeSpanDifference(aintOffsetDays As Integer, adecOffsetHours As Decimal) As TimeSpan
            Dim lintHours As Integer = CInt(Decimal.Truncate(adecOffsetHours))
            ' Decimal.Round rounds ties to the even value.
            Dim lintMinutes As Integer = CInt(Decimal.Round(((adecOffsetHours - lintHours) * 60), 0))

            Return New TimeSpan(aintOffsetDays, lintHours, lintMinutes, 0, 0)
        End Function

        ''' <summary>
        ''' The span is the peg date-time minus the relative original date-time.
        ''' </summary>
        Public Shared Sub MoveDateTime(ByRef aintOrigDate As Integer, ByRef aintOrigTime As Integer, adatRelOrigDateTime As Date, adatPegDateTime As Date, Optional ablnEndTime As Boolean = False, Optional ablnFourDigitTime As Boolean = True)
            Dim ldatSpanDiff As TimeSpan = adatPegDateTime.Subtract(adatRelOrigDateTime)

            MoveDateTime(aintOrigDate, aintOrigTime, ldatSpanDiff, ablnEndTime, ablnFourDigitTime)
        End Sub

        ''' <summary>
        ''' Unpacks the integer date and time, moves them as one Date, and repacks both ByRef
        ''' arguments. An end time that lands on midnight is written as 2400.
        ''' </summary>
        Public Shared Sub MoveDateTime(ByRef aintOrigDate As Integer, ByRef aintOrigTime As Integer, aobjSpanDiff As TimeSpan, Optional ablnEndTime As Boolean = False, Optional ablnFourDigitTime As Boolean = True)
            Dim ldatOrigDateTime As Date = ConvertUSIInteger.ToDate(aintOrigDate)
            Dim ldatNewDateTime As Date

            ldatOrigDateTime = ldatOrigDateTime.Date

            ' A packed time of 2400 unpacks to midnight at the start of the same date. The
            ' end-time rules in the core overload then treat it as the close of that day.
            ldatNewDateTime = PegDate.MoveDateTime(ldatOrigDateTime.Add(ConvertUSIInteger.ToTime(aintOrigTime, ablnFourDigitTime).TimeOfDay), aobjSpanDiff, ablnEndTime)

            aintOrigDate = ConvertDateTime.ToUSIIntegerDate(ldatNewDateTime)
            ' Passing ablnEndTime makes a moved end at midnight pack as 2400 on the day it closes,
            ' not as 0 on the next day.
            aintOrigTime = ConvertDateTime.ToUSIIntegerTime(ldatNewDateTime, ablnFourDigitTime, ablnEndTime)
        End Sub

        ''' <summary>
        ''' Same as the integer version, but for Date arguments.
        ''' </summary>
        Public Shared Sub MoveDateTime(ByRef adatOrigDate As Date, ByRef adatOrigTime As Date, adatRelOrigDateTime As Date, adatPegDateTime As Date, Optional ablnEndTime As Boolean = False)
            Dim ldatSpanDiff As TimeSpan = adatPegDateTime.Subtract(adatRelOrigDateTime)

            MoveDateTime(adatOrigDate, adatOrigTime, ldatSpanDiff, ablnEndTime)
        End Sub

        ''' <summary>
        ''' Joins the date and time arguments, moves them, and writes the full result into both
        ''' ByRef arguments.
        ''' </summary>
        Public Shared Sub MoveDateTime(ByRef adatOrigDate As Date, ByRef adatOrigTime As Date, aobjSpanDiff As TimeSpan, Optional ablnEndTime As Boolean = False)
            Dim ldatNewDateTime As Date

            ldatNewDateTime = PegDate.MoveDateTime(adatOrigDate.Date.Add(adatOrigTime.TimeOfDay), aobjSpanDiff, ablnEndTime)

            adatOrigDate = ldatNewDateTime
            adatOrigTime = ldatNewDateTime
        End Sub

        ''' <summary>
        ''' Every overload ends here. It adds the span and keeps the rule that an end time at
        ''' midnight belongs to the day it closes.
        ''' </summary>
        Public Shared Function MoveDateTime(adatOrigDateTime As Date, aobjSpanDiff As TimeSpan, Optional ablnEndTime As Boolean = False) As Date
            Dim ldatNewDateTime As Date
            Dim ldatMidnight As New TimeSpan(0, 0, 0)

            ' Seconds and smaller parts are not checked, so a span of only 30 seconds leaves the
            ' value unmoved.
            If aobjSpanDiff.Days = 0 AndAlso aobjSpanDiff.Hours = 0 AndAlso aobjSpanDiff.Minutes = 0 Then
                ldatNewDateTime = adatOrigDateTime
            Else
                ldatNewDateTime = adatOrigDateTime.Add(aobjSpanDiff)

                If ablnEndTime Then
                    ' An end at midnight stands for 24:00 of the previous calendar day. Once moved
                    ' off midnight it needs one more day: 3-10 00:00 (24:00 of 3-09) plus 6 hours
                    ' becomes 3-11 06:00.
                    If adatOrigDateTime.TimeOfDay = ldatMidnight Then
                        If ldatNewDateTime.TimeOfDay <> ldatMidnight Then
                            ldatNewDateTime = ldatNewDateTime.AddDays(1)
                        End If
                    Else
                        ' For example, an end of 3-10 18:00 plus 6 hours lands on 3-11 00:00.
                        ' Stepping back gives 3-10 00:00, which the integer callers write as 3-10
                        ' 2400.
                        If ldatNewDateTime.TimeOfDay = ldatMidnight Then
                            ldatNewDateTime = ldatNewDateTime.AddDays(-1)
                        End If
                    End If
                End If
            End If

            Return ldatNewDateTime
        End Function
    End Class

End Class
