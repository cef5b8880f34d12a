' Converts between DateTime values, culture-formatted strings and integer codes, using three
' nested classes that hold only shared functions. A date code is (year - 1900) * 10000 + month *
' 100 + day. A time code is HHMM or HHMMSS, depending on the four-digit flag. ConvertString parses
' text and then encodes it, ConvertUSIInteger decodes codes back into DateTime, and
' ConvertDateTime formats or encodes an existing DateTime. The end-of-day time 2400 or 240000 is
' produced by ConvertDateTime.ToUSIIntegerTime and read by ToTime and ToDateAndTime.
Option Infer Off
Option Explicit On

Public Class DateTimeConversions


#Region "ConvertString"
    Class ConvertString
        Public Shared Function ToDateTime(ByVal astrDate As String) As DateTime
            Dim ldatDateTime As DateTime

            Try
                ' Date.Parse uses the current culture, so the same text can give different dates
                ' on different machines; a time-only string gets today's date.
                ldatDateTime = Date.Parse(astrDate)
                ' A year from 1900 to 1949 is moved forward a century, e.g. a parsed 1930 becomes
                ' 2030; years from 1950 on are kept as they are.
                If ldatDateTime.Year < 1950 AndAlso ldatDateTime.Year >= 1900 Then
                    ldatDateTime = ldatDateTime.AddYears(100)
                End If
            Catch ex As Exception
                ' Any parse failure, whatever its type, is rethrown as a plain Exception that
                ' names the input text.
                Throw New Exception(astrDate & " is an invalid date and/or time.")
            End Try
            Return ldatDateTime
        End Function


        Public Shared Function ToUSIIntegerDate(ByVal astrDate As String) As Integer
            Dim ldatDateTime As DateTime
            ldatDateTime = ConvertString.ToDateTime(astrDate)
            ' E.g. 15 March 2024 gives 15 + 300 + 124 * 10000 = 1240315, and 31 December 1999
            ' gives 991231.
            Return ldatDateTime.Day + ldatDateTime.Month * 100 + (ldatDateTime.Year - 1900) * 10000
        End Function

        Public Shared Function ToUSIIntegerTime(ByVal astrTime As String, ByVal ablnFourDigitTime As Boolean) As Integer
            Dim ldatDateTime As DateTime
            ldatDateTime = ConvertString.ToDateTime(astrTime)
            ' Only the clock part is used; e.g. "14:05:30" gives 1405 in four-digit mode, dropping
            ' the seconds, and 140530 otherwise.
            If ablnFourDigitTime Then
                Return ldatDateTime.Minute + ldatDateTime.Hour * 100
            Else
                Return ldatDateTime.Second + ldatDateTime.Minute * 100 + ldatDateTime.Hour * 10000
            End If

        End Function
    End Class
#End Region


#Region "ConvertUSIInteger"
    Class ConvertUSIInteger
        Public Shared Function ToDate(ByVal aintDate As Integer) As DateTime
            Try
                ' The code is split with integer division and Mod: 1240315 gives year 124 + 1900 =
                ' 2024, month (315 - 15) \ 100 = 3 and day 15; out-of-range parts make the
                ' constructor throw, and that is rewrapped below.
                Return New DateTime( _
                    aintDate \ 10000 + 1900, _
                    (aintDate Mod 10000 - aintDate Mod 100) \ 100, _
                    aintDate Mod 100)
            Catch ex As Exception
                Throw New Exception("Integer Date: " & CStr(aintDate) & " cannot be converted to DateTime")
            End Try
        End Function

        Public Shared Function ToTime(ByVal aintTime As Integer, ByVal ablnFourDigitTime As Boolean) As DateTime
            Try
                If ablnFourDigitTime Then
                    ' 2400 is read as midnight; the result carries the placeholder date 1 January
                    ' of year 1, and ToDateAndTime takes only its clock part.
                    If aintTime = 2400 Then
                        aintTime = 0
                    End If
                    Return New DateTime( _
                        1, _
                        1, _
                        1, _
                        aintTime \ 100, _
                        aintTime Mod 100, _
                        0)
                Else
                    If aintTime = 240000 Then
                        aintTime = 0
                    End If
                    ' E.g. 140530 gives hour 14, minute (530 - 30) / 100 = 5 and second 30; the
                    ' subtraction makes the division exact, so CInt does no rounding.
                    Return New DateTime( _
                         1, _
                         1, _
                         1, _
                         aintTime \ 10000, _
                         CInt((aintTime Mod 10000 - aintTime Mod 100) / 100), _
                         aintTime Mod 100)
                End If
            Catch ex As Exception
                Throw New Exception("Integer Time: " & CStr(aintTime) & " cannot be converted to DateTime")
            End Try
        End Function

        Public Shared Function ToDateAndTime(ByVal aintDate As Integer, ByVal aintTime As Integer, ByVal ablnFourDigitTime As Boolean, Optional ByVal ablnAddOneDayIfMidnight As Boolean = False) As DateTime
            Dim T As DateTime
            ' Both halves are decoded first, so an invalid date or time code throws before
            ' anything is combined.
            Dim ldatDate As DateTime = ConvertUSIInteger.ToDate(aintDate)
            Dim ldatTime As DateTime = ConvertUSIInteger.ToTime(aintTime, ablnFourDigitTime)
            ' The date is advanced only when the time code is exactly 2400 or 240000. ToTime has
            ' already turned it into 00:00.
            If ablnAddOneDayIfMidnight And ((ablnFourDigitTime And aintTime = 2400) Or (Not ablnFourDigitTime And aintTime = 240000)) Then
                ldatDate = DateAndTime.DateAdd(DateInterval.Day, 1, ldatDate)
            End If
            ' The calendar part comes from the date and the clock part from the time; e.g.
            ' (1240315, 2400, True, True) gives 16 March 2024 00:00, and without the last flag it
            ' gives 15 March 2024 00:00.
            T = New DateTime(ldatDate.Year, _
                             ldatDate.Month, _
                             ldatDate.Day, _
                             ldatTime.Hour, _
                             ldatTime.Minute, _
                             ldatTime.Second)


            Return T
        End Function
    End Class
#End Region

#Region "ConvertDate"
    Class ConvertDateTime
        Public Shared Function ToDateString( _
            ByVal adatDate As DateTime, _
            Optional ByVal ablnFourDigitYear As Boolean = False) As String

            ' Starts from the culture's short date pattern; with the flag, "yy" is widened, e.g.
            ' "M/d/yy" becomes "M/d/yyyy", and a pattern that already has yyyy is left alone.
            Dim lstrDateFormat As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            If ablnFourDigitYear Then
                If Not lstrDateFormat.Contains("yyyy") Then lstrDateFormat = lstrDateFormat.Replace("yy", "yyyy")
            End If
            Return adatDate.ToString(lstrDateFormat)
        End Function

        Public Shared Function ToTimeString( _
            ByVal adatDate As DateTime, _
            Optional ByVal ablnLoseLeadingZero As Boolean = False) As String
            Dim lstrTimeFormat As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
            If ablnLoseLeadingZero Then
                ' Formats with the culture's short time pattern, then optionally drops one leading
                ' zero.
                Return TakeOffLeadingZero(adatDate.ToString(lstrTimeFormat))
            Else
                Return adatDate.ToString(lstrTimeFormat)
            End If
        End Function

        Private Shared Function TakeOffLeadingZero(ByVal astrTime As String) As String
            ' Only a single leading "0" is removed, so "09:05" becomes "9:05" and "00:30" becomes
            ' "0:30".
            If astrTime.StartsWith("0") Then
                astrTime = astrTime.Substring(1)
            End If
            Return astrTime
        End Function

        Public Shared Function ToDateAndTimeString(ByVal adatDate As DateTime, Optional ByVal ablnFourDigitYear As Boolean = False) As String
            Dim lstrReturn As String
            Dim lstrDate As String = ToDateString(adatDate, ablnFourDigitYear)
            ' The time part always keeps its leading zero, because ToTimeString is called with its
            ' default.
            Dim lstrTime As String = ToTimeString(adatDate)

            lstrReturn = lstrDate & " " & lstrTime
            Return lstrReturn
        End Function

        Public Shared Function ToUSIIntegerDate(ByVal adatDate As DateTime) As Integer
            Dim lintDate As Integer
            ' Same encoding as ConvertString.ToUSIIntegerDate, taken straight from the DateTime
            ' without any parsing.
            lintDate = adatDate.Day + adatDate.Month * 100 + (adatDate.Year - 1900) * 10000
            Return lintDate
        End Function

        Public Shared Function ToUSIIntegerTime(ByVal adatDate As DateTime, ByVal ablnFourDigitTime As Boolean, Optional ByVal ablnSetEndTimeTo2400 As Boolean = False) As Integer
            Dim lintTime As Integer
            If ablnFourDigitTime Then
                lintTime = adatDate.Minute + adatDate.Hour * 100
                ' With ablnSetEndTimeTo2400, midnight is written as 2400 (or 240000 below) instead
                ' of 0; ToTime reads that code back as midnight, and ToDateAndTime can move it to
                ' the next day.
                If ablnSetEndTimeTo2400 AndAlso lintTime = 0 Then
                    lintTime = 2400
                End If
            Else
                lintTime = adatDate.Second + adatDate.Minute * 100 + adatDate.Hour * 10000
                If ablnSetEndTimeTo2400 AndAlso lintTime = 0 Then
                    lintTime = 240000
                End If
            End If
            Return lintTime
        End Function

    End Class
#End Region

End Class
