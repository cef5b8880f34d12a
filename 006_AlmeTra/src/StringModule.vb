Imports System.Text
Imports System.Security.Cryptography

Public Module StringModule

#Region "Contains()"

    ''' <summary>
    ''' Check to see if a string value is contained in another string given
    ''' a specific StringComparison type.
    ''' </summary>
    ''' <param name="astrSource"></param>
    ''' <param name="astrValueToMatch"></param>
    ''' <param name="objComparison"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function Contains(ByVal astrSource As String, ByVal astrValueToMatch As String, ByVal objComparison As StringComparison) As Boolean
        ' IndexOf returns 0 for an empty search value, so an empty astrValueToMatch always
        ' matches. A Nothing astrSource throws instead of returning False.
        Return (astrSource.IndexOf(astrValueToMatch, objComparison) >= 0)
    End Function

#End Region

#Region "Denull()"

    ''' <summary>
    ''' Returns the passed String value, but will return an empty string 
    ''' if the passed string value is NULL.
    ''' </summary>
    ''' <param name="astrString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function Denull(ByVal astrString As String) As String
        Select Case True
            ' Both Nothing and an empty string map to String.Empty, so callers can use the result
            ' without a null check.
            Case IsNullOrEmpty(astrString)
                Return String.Empty
            Case Else
                Return astrString
        End Select
    End Function

#End Region

#Region "Equals()"

    ''' <summary>
    ''' Check to see if the passed strings have the same value
    ''' given a specific StringComparison type.
    ''' Returns TRUE if the two string values are equal. 
    ''' Returns FALSE if the two string values are NOT equal.
    ''' </summary>
    ''' <param name="astrString"></param>
    ''' <param name="astrCompareTo"></param>
    ''' <param name="objComparison"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsMatch(ByVal astrString As String, ByVal astrCompareTo As String, ByVal objComparison As StringComparison) As Boolean
        ' String.Compare treats two Nothing values as equal and Nothing as less than any string.
        ' So Nothing matches Nothing but not an empty string.
        Return (String.Compare(astrString, astrCompareTo, objComparison) = 0)
    End Function

    ''' <summary>
    ''' Check to see if the passed strings have the same value.
    ''' Returns TRUE if the two string values are equal. 
    ''' Returns FALSE if the two string values are NOT equal.
    ''' </summary>
    ''' <param name="astrString"></param>
    ''' <param name="astrCompareTo"></param>
    ''' <param name="ignoreCase"></param>
    ''' <returns></returns>
    ''' <remarks>By default this will ignore differences in case</remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsMatch(ByVal astrString As String, ByVal astrCompareTo As String, Optional ignoreCase As Boolean = True) As Boolean
        ' Case is ignored unless False is passed explicitly. The comparison is culture-sensitive,
        ' because this overload takes no StringComparison.
        Return (String.Compare(astrString, astrCompareTo, ignoreCase) = 0)
    End Function

#End Region

#Region "IsNullOrEmpty(), IsNullOrWhiteSpace(), IsNotNullOrEmpty(), IsNotNullOrWhiteSpace()"

    ''' <summary>
    ''' Returns a Boolean value indicating if the string is an empty string or contains a NULL value.
    ''' Returns TRUE if the string is either NULL or is an empty string.  Otherwise returns FALSE.
    ''' </summary>
    ''' <param name="astrString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsNullOrEmpty(ByVal astrString As String) As Boolean
        Return (String.IsNullOrEmpty(astrString))
    End Function

    ''' <summary>
    ''' Returns  a Boolean value indicating if the string is NOT an empty string and does NOT contain a NULL value.
    ''' Returns TRUE if the string is NOT NULL and is NOT an empty string.  Otherwise returns FALSE.
    ''' </summary>
    ''' <param name="astrString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsNotNullOrEmpty(ByVal astrString As String) As Boolean
        Return (Not IsNullOrEmpty(astrString))
    End Function

    ''' <summary>
    ''' Returns a Boolean value indicating if the string is an empty string, is a white space, or 
    ''' contains a NULL value. 
    ''' Check to see if the string is NULL, empty, or contains a white space. Returns TRUE if 
    ''' the string is null, empty, or contains a white space.  Otherwise returns FALSE.
    ''' </summary>
    ''' <param name="astrString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsNullOrWhiteSpace(ByVal astrString As String) As Boolean
        ' True only when every character is white space. So "  " gives True, but " a " gives
        ' False.
        Return (String.IsNullOrWhiteSpace(astrString))
    End Function

    ''' <summary>
    ''' Returns a Boolean value indicating if the string is NOT an empty string, White Space, and does NOT contain a NULL value.
    ''' Returns TRUE if the string is NOT NULL, NOT an empty string, and NOT contains a white space.  Otherwise returns FALSE.
    ''' </summary>
    ''' <param name="astrString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Diagnostics.DebuggerNonUserCode()>
    Public Function IsNotNullOrWhitespace(ByVal astrString As String) As Boolean
        Return (Not IsNullOrWhiteSpace(astrString))
    End Function

#End Region

#Region "GenerateRandomString"

    ''' <summary>
    ''' Generate a random string of the passed length of random string values.
    ''' </summary>
    ''' <param name="aintLength">The length of the random string to create.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GenerateRandomString(ByVal aintLength As Integer, Optional ByVal ablnOnlyXmlValidChars As Boolean = False) _
           As String

        Const strAlphabetAndNumbers As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz~`!@#$%^*()_+-={}|[]\:;?,./0123456789"

        Dim strChars As String = strAlphabetAndNumbers

        ' These characters need escaping in XML, so they join the pool only when XML-safe output
        ' is not requested.
        Const strNotValidInXml As String = "'<>" + """" + "&"

        If (ablnOnlyXmlValidChars = False) Then
            strChars += strNotValidInXml
        End If

        Using objRandom As RandomNumberGenerator = RandomNumberGenerator.Create()
            ' Repeat yields the pool once per output position, and one character is drawn from
            ' each. Length 0 returns an empty string, and a negative length throws from
            ' Enumerable.Repeat.
            Return New String(Enumerable.Repeat(strChars, aintLength) _
                                        .Select(Function(s) s(GetRandomIndex(objRandom, s.Length))) _
                                        .ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Returns a uniformly distributed random index from 0 up to (but not including) the passed maximum.
    ''' </summary>
    ''' <param name="objRandom">The random number generator to use.</param>
    ''' <param name="aintMax">The exclusive upper bound.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRandomIndex(ByVal objRandom As RandomNumberGenerator, ByVal aintMax As Integer) As Integer
        Dim bytBuffer(3) As Byte
        ' Values at or above the limit are redrawn, so every index is equally likely and none is
        ' favoured by the modulo. For aintMax = 10, MaxValue Mod 10 is 5, which makes the limit
        ' 4294967290. The accepted values 0 to 4294967289 then split evenly into 10 groups. An
        ' aintMax of 0 throws DivideByZeroException.
        Dim uintLimit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod CUInt(aintMax))
        Dim uintValue As UInteger

        Do
            objRandom.GetBytes(bytBuffer)
            ' Byte order does not matter here, because each of the four bytes is uniformly random.
            uintValue = BitConverter.ToUInt32(bytBuffer, 0)
        Loop While uintValue >= uintLimit

        Return CInt(uintValue Mod CUInt(aintMax))
    End Function

#End Region

    ''' <summary>
    ''' Returns a fixed max character sized string
    ''' </summary>
    ''' <param name="astrValue">The string to prepare for SQL inserts/updates</param>
    ''' <param name="aintMaxLength">The max length of the returned string (use 0 or less for unlimited)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PrepareStringForSQL(ByVal astrValue As String, Optional ByVal aintMaxLength As Integer = 0) As String
        If IsNotNullOrEmpty(astrValue) Then
            ' The value is cut to length before quotes are doubled, so the result can exceed
            ' aintMaxLength. With "O'Brien" and a maximum of 3, the cut gives "O'B", which is
            ' returned as "O''B" (4 characters).
            If aintMaxLength > 0 AndAlso astrValue.Length > aintMaxLength Then
                'Safely limit the length of the value
                astrValue = astrValue.Substring(0, aintMaxLength)
            End If
            astrValue = astrValue.Replace("'", "''") 'escape the ' in SQL
        End If

        ' Nothing and empty strings are returned unchanged. Nothing stays Nothing rather than
        ' becoming an empty string.
        Return astrValue
    End Function

    ''' <summary>
    ''' Makes a string safe for Filter() method calls
    ''' </summary>
    ''' <param name="astrValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PrepareStringForFilter(ByVal astrValue As String) As String
        ' Nothing is returned as Nothing, and an empty string gives an empty string.
        If astrValue Is Nothing Then Return astrValue

        Dim zobjReplacement As New StringBuilder()

        For Each chrChar As Char In astrValue.ToCharArray
            Select Case chrChar
                Case "%"c, "["c, "]"c, "*"c, "?"c
                    ' Wrapping a character in brackets makes it literal in a LIKE-style pattern,
                    ' so "50%" becomes "50[%]". Brackets themselves are wrapped the same way, so
                    ' "[" becomes "[[]".
                    zobjReplacement.Append("[" & chrChar & "]")
                Case "'"c
                    ' A single quote is doubled so it cannot end the quoted literal the value is
                    ' placed in.
                    zobjReplacement.Append("''")
                Case Else
                    Dim intValue As Integer = AscW(chrChar)
                    If intValue = 8217 Then
                        zobjReplacement.Append("''")
                    Else
                        zobjReplacement.Append(chrChar)
                    End If
            End Select
        Next

        Return zobjReplacement.ToString()
    End Function


End Module
