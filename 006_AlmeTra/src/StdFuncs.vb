Imports AddIns.Constants
Imports System.Text
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.IO

''' <summary>
''' Shared helpers for the rest of the program. They cover a reversible string encryption pair,
''' conversion of database values (DBNull or Nothing) into typed values, SQL-style IN lists,
''' contract ID formatting, turning object lists into DataTables, call stack text and culture date
''' and time formats.
''' </summary>
Public Module StdFuncs

#Region "Encryption"

    ''' <summary>
    ''' Reverses Encrypt, so it needs Base64 text produced by Encrypt with the same key string.
    ''' Input that is not valid Base64 throws FormatException. A different key usually fails the
    ''' padding check in TransformFinalBlock with a CryptographicException rather than returning
    ''' garbage.
    ''' </summary>
    Public Function Decrypt(ByVal astrBase64Text As String, ByVal astrKey As String) As String
        Dim objKeyHash As MD5CryptoServiceProvider
        Dim objTripDECSP As TripleDESCryptoServiceProvider
        Dim objDecrypter As ICryptoTransform
        Dim bytarDecodedBuffer() As Byte
        objTripDECSP = New TripleDESCryptoServiceProvider
        objKeyHash = New MD5CryptoServiceProvider
        ' MD5 yields 16 bytes, which TripleDES accepts as a two-part key. Key characters outside
        ' ASCII are encoded as '?' before hashing, so such keys hash the same whenever only those
        ' characters differ.
        objTripDECSP.Key = objKeyHash.ComputeHash(System.Text.Encoding.ASCII.GetBytes(astrKey))
        ' ECB uses no IV, so nothing besides the key has to be stored with the cipher text. Equal
        ' plain text under the same key always gives equal output.
        objTripDECSP.Mode = CipherMode.ECB
        objDecrypter = objTripDECSP.CreateDecryptor
        bytarDecodedBuffer = Convert.FromBase64String(astrBase64Text)
        ' The decrypted bytes are read as UTF8 because Encrypt encodes the text as UTF8.
        Return System.Text.Encoding.UTF8.GetString(objDecrypter.TransformFinalBlock(bytarDecodedBuffer, 0, bytarDecodedBuffer.Length))
    End Function

    ''' <summary>
    ''' Must derive the key and set the mode exactly as Decrypt does, or the pair stops
    ''' round-tripping. The UTF8 bytes are padded to a multiple of 8 before encryption. For example,
    ''' 5 bytes become 8 (12 Base64 characters), 13 bytes become 16 (24 characters), and an empty
    ''' string still gives one 8-byte block.
    ''' </summary>
    Public Function Encrypt(ByVal astrText As String, ByVal astrKey As String) As String
        Dim objKeyHash As MD5CryptoServiceProvider
        Dim objTripDECSP As TripleDESCryptoServiceProvider
        Dim objEncrypter As ICryptoTransform
        Dim bytarEncodedBuffer() As Byte
        objTripDECSP = New TripleDESCryptoServiceProvider
        objKeyHash = New MD5CryptoServiceProvider
        objTripDECSP.Key = objKeyHash.ComputeHash(System.Text.Encoding.ASCII.GetBytes(astrKey))
        objTripDECSP.Mode = CipherMode.ECB
        objEncrypter = objTripDECSP.CreateEncryptor
        bytarEncodedBuffer = System.Text.Encoding.UTF8.GetBytes(astrText)
        ' TransformFinalBlock pads and encrypts the whole buffer in one call, so no streaming is
        ' needed for these short strings.
        Return Convert.ToBase64String(objEncrypter.TransformFinalBlock(bytarEncodedBuffer, 0, bytarEncodedBuffer.Length))
    End Function

#End Region


#Region "Denulling Functions"
    Public Function DenullString(ByVal aobjParm As Object) As String
        ' The literal False is passed to a ByRef parameter, so the null flag is written to a
        ' temporary and discarded.
        Return StdFuncs.DenullString(aobjParm, False)
    End Function

    ''' <summary>
    ''' Only DBNull counts as null here. Nothing returns an empty string with the flag left False,
    ''' unlike the default-value overload below, where Nothing also counts as null. Values are not
    ''' trimmed.
    ''' </summary>
    Public Function DenullString(ByVal aobjParm As Object, ByRef ablnIsNull As Boolean) As String
        If IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return String.Empty
        Else
            ablnIsNull = False
            If aobjParm Is Nothing Then
                Return String.Empty
            Else
                ' CStr formats non-string values with the current culture; for example, a Decimal
                ' 1.5 becomes "1,5" under a comma-decimal culture. Values CStr cannot convert
                ' throw InvalidCastException.
                Return CStr(aobjParm)
            End If
        End If
    End Function

    ''' <summary>
    ''' Unlike the one-argument overload, this one trims by default. For example, DenullString("  ab
    ''' ", "x") gives "ab" and DenullString(DBNull.Value, "x") gives "x".
    ''' </summary>
    Public Function DenullString(ByVal aobjParm As Object, ByVal astrDefaultValue As String) As String
        Return StdFuncs.DenullString(aobjParm, astrDefaultValue, True)
    End Function

    Public Function DenullString(ByVal aobjParm As Object, ByVal astrDefaultValue As String, ByVal ablnTrimValue As Boolean) As String
        Return StdFuncs.DenullString(aobjParm, astrDefaultValue, ablnTrimValue, False)
    End Function

    ''' <summary>
    ''' On Nothing or DBNull the default is returned as given, without trimming; trimming applies
    ''' only to real values.
    ''' </summary>
    Public Function DenullString(ByVal aobjParm As Object, ByVal astrDefaultValue As String, ByVal ablnTrimValue As Boolean, ByRef ablnIsNull As Boolean) As String
        If aobjParm Is Nothing OrElse IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return astrDefaultValue
        Else
            ablnIsNull = False
            If ablnTrimValue = True Then
                Return CStr(aobjParm).Trim
            Else
                Return CStr(aobjParm)
            End If
        End If
    End Function

    Public Function DenullStringInvariantCulture(ByVal aobjParm As Object) As String
        Return StdFuncs.DenullStringInvariantCulture(aobjParm, False)
    End Function

    ''' <summary>
    ''' IFormattable values such as numbers and dates are formatted with the invariant culture and
    ''' the general format. A Decimal 1234.5 therefore always gives "1234.5" whatever the thread
    ''' culture. Strings are not IFormattable and go through CStr unchanged.
    ''' </summary>
    Public Function DenullStringInvariantCulture(ByVal aobjParm As Object, ByRef ablnIsNull As Boolean) As String
        Dim lstrValue As String = String.Empty
        Dim objFormattable As IFormattable
        If aobjParm Is Nothing OrElse IsDBNull(aobjParm) Then
            ablnIsNull = True
            lstrValue = String.Empty
        Else
            ablnIsNull = False
            objFormattable = (TryCast(aobjParm, IFormattable))
            If objFormattable Is Nothing Then
                lstrValue = CStr(aobjParm)
            Else
                lstrValue = objFormattable.ToString(Nothing, System.Globalization.CultureInfo.InvariantCulture)
            End If
        End If
        Return lstrValue
    End Function

    Public Function DenullInteger(ByVal aobjParm As Object) As Integer
        Return StdFuncs.DenullInteger(aobjParm, False)
    End Function

    ''' <summary>
    ''' DBNull gives 0 with the flag set. Nothing gives 0 with the flag clear. Any conversion
    ''' failure also gives 0, so callers cannot tell 0 from a failed conversion without checking the
    ''' data themselves.
    ''' </summary>
    Public Function DenullInteger(ByVal aobjParm As Object, ByRef ablnIsNull As Boolean) As Integer
        Dim lstrValue As String
        Dim lintValue As Integer = 0
        Try
            If IsDBNull(aobjParm) Then
                ablnIsNull = True
            Else
                ablnIsNull = False
                If aobjParm IsNot Nothing Then
                    lstrValue = TryCast(aobjParm, String)
                    If lstrValue Is Nothing Then
                        ' Non-string objects go through VB conversion, which rounds half to even:
                        ' a boxed Double 2.5 gives 2, 3.5 gives 4, and True gives -1.
                        lintValue = CType(aobjParm, Integer)
                    Else
                        ' TryParse uses the current culture and integer style only, so "12" gives
                        ' 12 while "12.5" or "abc" give 0.
                        If Integer.TryParse(lstrValue, lintValue) = False Then
                            lintValue = 0
                        End If
                    End If
                End If
            End If
        Catch lexError As Exception
            ' Swallows InvalidCastException and OverflowException; for example, a Long 3000000000
            ' returns 0.
            lintValue = 0
        End Try
        Return lintValue
    End Function

    Public Function DenullInteger(ByVal aobjParm As Object, ByVal aintDefaultValue As Integer?) As Integer?
        Return StdFuncs.DenullInteger(aobjParm, aintDefaultValue, False)
    End Function

    ''' <summary>
    ''' Only Nothing and DBNull produce the default. A value that exists but cannot be converted
    ''' still gives 0: DenullInteger("abc", 5) returns 0, while DenullInteger(DBNull.Value, 5)
    ''' returns 5.
    ''' </summary>
    Public Function DenullInteger(ByVal aobjParm As Object, ByVal aintDefaultValue As Integer?, ByRef ablnIsNull As Boolean) As Integer?
        Dim lstrValue As String
        Dim lintValue As Integer = 0
        Try
            If aobjParm Is Nothing OrElse IsDBNull(aobjParm) Then
                ablnIsNull = True
                Return aintDefaultValue
            Else
                ablnIsNull = False
                If aobjParm IsNot Nothing Then
                    lstrValue = TryCast(aobjParm, String)
                    If lstrValue Is Nothing Then
                        lintValue = CType(aobjParm, Integer)
                    Else
                        If Integer.TryParse(lstrValue, lintValue) = False Then
                            lintValue = 0
                        End If
                    End If
                End If
            End If
        Catch lexError As Exception
            lintValue = 0
        End Try
        Return lintValue
    End Function

    Public Function DenullDecimal(ByVal aobjParm As Object) As Decimal
        Return StdFuncs.DenullDecimal(aobjParm, False)
    End Function

    ''' <summary>
    ''' Nothing and DBNull both give 0 with the flag set.
    ''' </summary>
    Public Function DenullDecimal(ByVal aobjParm As Object, ByRef ablnIsNull As Boolean) As Decimal
        Dim lobjReturnValue As Decimal = 0
        If aobjParm Is Nothing OrElse IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return 0
        Else
            ablnIsNull = False
            ' A boxed Decimal is unboxed directly, so its scale and precision are kept exactly.
            If aobjParm IsNot Nothing AndAlso aobjParm.GetType.Equals(GetType(Decimal)) Then
                Return DirectCast(aobjParm, Decimal)
            Else
                ' Other values are rendered with CStr in the current culture and parsed back with
                ' the current culture, so both steps agree on the decimal separator. Text that
                ' does not parse, including "True", leaves the result at 0.
                Decimal.TryParse(StdFuncs.DenullString(aobjParm), lobjReturnValue)
                Return lobjReturnValue
            End If
        End If
    End Function

    Public Function DenullDecimal(ByVal aobjParm As Object, ByVal aobjDefaultValue As Decimal?) As Decimal?
        Return StdFuncs.DenullDecimal(aobjParm, aobjDefaultValue, False)
    End Function

    ''' <summary>
    ''' Unlike the non-nullable overload, this one converts with CDec, so text that is not a number
    ''' throws InvalidCastException instead of returning 0.
    ''' </summary>
    Public Function DenullDecimal(ByVal aobjParm As Object, ByVal aobjDefaultValue As Decimal?, ByRef ablnIsNull As Boolean) As Decimal?
        Dim ldecVal As Decimal
        If aobjParm Is Nothing OrElse IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return aobjDefaultValue
        Else
            ablnIsNull = False
            ldecVal = CDec(aobjParm)
            Return ldecVal
        End If
    End Function

    ''' <summary>
    ''' Anything that is not a Byte array, including Nothing and strings, counts as null and yields
    ''' the default with the flag set. A real array is returned as the same instance, not a copy.
    ''' </summary>
    Public Function DenullByteArray(ByVal aobjParm As Object, ByVal aobjDefault As Byte(), ByRef ablnIsNull As Boolean) As Byte()
        Dim larrValue As Byte() = aobjDefault
        If Not IsDBNull(aobjParm) Then
            ablnIsNull = False
            larrValue = TryCast(aobjParm, Byte())
            If larrValue Is Nothing Then
                ablnIsNull = True
                larrValue = aobjDefault
            End If
        Else
            ablnIsNull = True
        End If
        Return larrValue
    End Function

    ''' <summary>
    ''' Returns Nothing both for DBNull and for any value that is not a Byte array; there is no flag
    ''' to tell these apart.
    ''' </summary>
    Public Function DenullByteArray(ByVal aobjParm As Object) As Byte()
        Dim larrValue As Byte() = Nothing
        If Not (IsDBNull(aobjParm)) Then
            larrValue = TryCast(aobjParm, Byte())
        End If
        Return larrValue
    End Function

    Public Function DenullDateTime(ByVal aobjParm As Object) As Date
        Return StdFuncs.DenullDateTime(aobjParm, False)
    End Function

    ''' <summary>
    ''' Only DBNull counts as null and maps to USIConstants.NullDate. Nothing is passed on to CDate
    ''' instead.
    ''' </summary>
    Public Function DenullDateTime(ByVal aobjParm As Object, ByRef ablnIsNull As Boolean) As Date
        If IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return USIConstants.NullDate
        Else
            ablnIsNull = False
            If aobjParm IsNot Nothing AndAlso aobjParm.GetType.Equals(GetType(Date)) Then
                Return DirectCast(aobjParm, Date)
            Else
                ' Strings and other types go through CDate, which parses with the current culture
                ' and throws InvalidCastException for text that is not a date.
                Return CDate(aobjParm)
            End If
        End If
    End Function

    Public Function DenullDateTime(ByVal aobjParm As Object, ByVal adatDefaultValue As Date?) As Date?
        Return StdFuncs.DenullDateTime(aobjParm, adatDefaultValue, False)
    End Function

    ''' <summary>
    ''' As in the overload above, Nothing is not treated as null here and reaches CDate instead of
    ''' returning the default.
    ''' </summary>
    Public Function DenullDateTime(ByVal aobjParm As Object, ByVal adatDefaultValue As Date?, ByRef ablnIsNull As Boolean) As Date?
        If IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return adatDefaultValue
        Else
            ablnIsNull = False
            If aobjParm IsNot Nothing AndAlso aobjParm.GetType.Equals(GetType(Date)) Then
                Return DirectCast(aobjParm, Date)
            Else
                Return CDate(aobjParm)
            End If
        End If
    End Function

    Public Function DenullDateTimeOffset(ByVal aobjParm As Object) As DateTimeOffset
        Return StdFuncs.DenullDateTimeOffset(aobjParm, False)
    End Function

    ''' <summary>
    ''' DBNull maps to DateTimeOffset.MinValue with the flag set. Any other value must convert to
    ''' DateTimeOffset, or the conversion throws.
    ''' </summary>
    Public Function DenullDateTimeOffset(ByVal aobjParm As Object, ByRef ablnIsNull As Boolean) As DateTimeOffset
        If IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return DateTimeOffset.MinValue
        Else
            ablnIsNull = False
            If aobjParm IsNot Nothing AndAlso aobjParm.GetType.Equals(GetType(DateTimeOffset)) Then
                Return DirectCast(aobjParm, DateTimeOffset)
            Else
                Return CType(aobjParm, DateTimeOffset)
            End If
        End If
    End Function

    Public Function DenullDateTimeOffset(ByVal aobjParm As Object, ByVal adatDefaultValue As DateTimeOffset?) As DateTimeOffset?
        Return StdFuncs.DenullDateTimeOffset(aobjParm, adatDefaultValue, False)
    End Function

    Public Function DenullDateTimeOffset(ByVal aobjParm As Object, ByVal adatDefaultValue As DateTimeOffset?, ByRef ablnIsNull As Boolean) As DateTimeOffset?
        If IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return adatDefaultValue
        Else
            ablnIsNull = False
            If aobjParm IsNot Nothing AndAlso aobjParm.GetType.Equals(GetType(DateTimeOffset)) Then
                Return DirectCast(aobjParm, DateTimeOffset)
            Else
                Return CType(aobjParm, DateTimeOffset)
            End If
        End If
    End Function

    Public Function DenullBoolean(ByVal aobjParm As Object) As Boolean
        Return StdFuncs.DenullBoolean(aobjParm, False)
    End Function

    ''' <summary>
    ''' DBNull gives False with the flag set. Nothing gives False with the flag clear.
    ''' </summary>
    Public Function DenullBoolean(ByVal aobjParm As Object, ByRef ablnIsNull As Boolean) As Boolean
        If IsDBNull(aobjParm) Then
            ablnIsNull = True
            Return False
        Else
            ablnIsNull = False
            If aobjParm IsNot Nothing AndAlso aobjParm.GetType.Equals(GetType(Boolean)) Then
                Return DirectCast(aobjParm, Boolean)
            Else
                Dim lblnValue As Boolean
                If aobjParm IsNot Nothing Then
                    ' Boolean.TryParse accepts only "True" or "False", ignoring case and
                    ' surrounding white space. So "1", "yes" and a boxed Integer 1 all give False.
                    Boolean.TryParse(aobjParm.ToString(), lblnValue)
                End If
                Return lblnValue
            End If
        End If
    End Function

#End Region

#Region "Create InList"
    ''' <summary>
    ''' In string mode each value is quoted and any embedded quote is doubled: {"a","O'Neil"} gives
    ''' 'a','O''Neil', and with parentheses ('a','O''Neil'). A Nothing element becomes ''. An empty
    ''' array gives String.Empty even when parentheses are requested.
    ''' </summary>
    Public Function CreateInList(ByVal astrValues As String(), Optional ByVal ablnAddParentheses As Boolean = False, Optional ByVal ablnStringData As Boolean = True) As String
        Dim lstrInList As String
        If astrValues.Count > 0 Then
            If ablnStringData Then
                lstrInList = String.Format("'{0}'", String.Join("','", astrValues.Select(Function(s) If(s Is Nothing, s, s.Replace("'", "''"))))) 'String arrays
            Else
                ' Numeric mode joins the raw text unquoted, so {"1","2"} gives 1,2; the values are
                ' inserted exactly as passed.
                lstrInList = String.Join(",", astrValues) ' Numeric arrays
            End If
            If ablnAddParentheses Then
                lstrInList = "(" & lstrInList & ")"
            End If
        Else
            lstrInList = String.Empty
        End If
        Return lstrInList
    End Function

    ''' <summary>
    ''' ArrayList variant of CreateInList. A Nothing list gives String.Empty. Each item is rendered
    ''' with ToString, and the string-mode quoting and quote doubling match the array overload.
    ''' </summary>
    Public Function CreateInList(ByVal aobjArrayList As ArrayList, Optional ByVal ablnAddParentheses As Boolean = False, Optional ByVal ablnStringData As Boolean = True) As String
        Dim lstrInList As String = String.Empty
        Dim lstrDelimiter As String
        Dim lintIndex As Integer
        Dim lsbList As StringBuilder

        If aobjArrayList Is Nothing = False Then
            If ablnStringData = True Then
                lstrDelimiter = "'"
            Else
                lstrDelimiter = String.Empty
            End If
            lsbList = New StringBuilder
            For lintIndex = 0 To aobjArrayList.Count - 1
                ' Every item is written with a trailing comma, so [1,2] in numeric mode builds
                ' "1,2," before the last comma is removed below.
                lsbList.Append(lstrDelimiter & If(ablnStringData, aobjArrayList(lintIndex).ToString.Replace("'", "''"), aobjArrayList(lintIndex).ToString) & lstrDelimiter & ",")
            Next
            If lsbList.Length = 0 Then
                lstrInList = String.Empty
            Else
                lstrInList = lsbList.ToString
                ' Removes the one trailing comma left by the loop; an empty list never reaches
                ' this step because the builder is empty.
                If lstrInList.EndsWith(",") Then
                    lstrInList = lstrInList.Remove(lstrInList.Length - 1, 1)
                End If
                If ablnAddParentheses = True Then
                    lstrInList = "(" & lstrInList & ")"
                End If
            End If
        End If
        Return lstrInList
    End Function

#End Region

    ''' <summary>
    ''' An empty or Nothing addendum is treated as "00". For example, ("C1","",0) gives "C1",
    ''' ("C1","02",0) gives "C1.02", and ("C1","",3) gives "C1.00.3".
    ''' </summary>
    Public Function FormatContractIDAddendumRevision(ByVal astrContractID As String,
                                                  ByVal astrAddendum As String,
                                                  ByVal aintRevision As Integer) As String
        Dim lstrContractID As String = astrContractID
        If astrAddendum = String.Empty Then
            astrAddendum = "00"
        End If
        If aintRevision = 0 Then
            If astrAddendum <> "00" Then
                lstrContractID &= "." & astrAddendum
            End If
        Else
            ' With a nonzero revision the addendum is always included, even "00", so the revision
            ' keeps its position in the dotted result.
            lstrContractID &= "." & astrAddendum & "." & aintRevision.ToString
        End If
        Return lstrContractID
    End Function

    ''' <summary>
    ''' Creates an array from a set of values.  This function should be used to duplicate a VISUAL BASIC 6
    ''' ability to assign an array.
    ''' </summary>
    ''' <param name="aobjParams">Params array of objects which will become the new array</param>
    ''' <returns>An array of objects</returns>
    ''' <remarks>Allows for calls in VB.NET which are similar to VB6.  Allows for the assignment of
    ''' a set of values to an array.  Thus allowing for calls such as:  RefreshForm(StdFuncs.CreateObjArrayFromParams(lintOrgNo, True), ...)
    ''' rather than the common VB.NET calls of:
    ''' Dim larrValues(1) as Object
    ''' larrValues(0) = lintOrgNo
    ''' larrValues(1) = True
    ''' RefreshForm(larrValues, ...)</remarks>
    Public Function CreateParamArray(ByVal ParamArray aobjParams() As Object) As Object()
        'Return the array of objects
        Return aobjParams
    End Function

#Region "USILogWriter"


    ''' <summary>
    ''' Builds one column per writable property of the first element and one row per element. A
    ''' Nothing or empty list returns an empty table with no columns.
    ''' </summary>
    Public Function ConvertListToDataTable(ByVal aobjList As System.Collections.IEnumerable) As System.Data.DataTable

        ' New table.
        Dim ltblTable As New DataTable

        ' Get max columns.
        Dim lobjFirstObject As Object
        Dim larrInfo() As PropertyInfo
        ' MoveNext on a fresh enumerator only tests that at least one element exists.
        If aobjList Is Nothing = False AndAlso aobjList.GetEnumerator.MoveNext Then

            ' Suspends notifications, index upkeep and constraint checks while rows are loaded.
            ' EndLoadData below turns them back on.
            ltblTable.BeginLoadData()

            ' Add Columns
            lobjFirstObject = aobjList(0)
            ' Column types come from the first element only. Every element must expose the same
            ' properties, or GetValue fails. DataColumn does not accept Nullable(Of T) property
            ' types.
            larrInfo = lobjFirstObject.GetType.GetProperties
            For Each lobjInfo In larrInfo
                ' Properties named Item are skipped, because indexers need arguments that GetValue
                ' is given as Nothing.
                If lobjInfo.Name <> "Item" Then
                    If lobjInfo.CanWrite Then
                        ltblTable.Columns.Add(New DataColumn(lobjInfo.Name, lobjInfo.PropertyType))
                    End If
                End If
            Next

            ' Process Rows
            For Each lobjGeneric In aobjList
                Dim lrowNewRow As DataRow = ltblTable.NewRow
                For Each lobjInfo In larrInfo
                    If lobjInfo.Name <> "Item" Then
                        If lobjInfo.CanWrite Then
                            lrowNewRow(lobjInfo.Name) = lobjInfo.GetValue(lobjGeneric, Nothing)
                        End If
                    End If
                Next
                ltblTable.Rows.Add(lrowNewRow)
            Next
            ' Marks the loaded rows Unchanged, so later change tracking does not report them as
            ' Added.
            ltblTable.AcceptChanges()
            ltblTable.EndLoadData()

        End If

        Return ltblTable

    End Function

#End Region


#Region "Callstack functions"
    ''' <summary>
    ''' Returns the current Callstack (equivilant to previous vb6 GetCallStack).
    ''' </summary>
    ''' <returns></returns>
    Public Function GetCallStack() As String
        ' Integer.MaxValue makes GetCallStackPortion return the full StackTrace text without the
        ' extra frame listing.
        Return StdFuncs.GetCallStackPortion(Integer.MaxValue)
    End Function

    ''' <summary>
    ''' Returns GetCallStack as we do not need the upper portion of the stack (CallStackPortion)
    ''' </summary>
    ''' <returns></returns>
    Public Function GetCallStackPortion(ByVal aintNumberOfCallstackLines As Integer) As String
        ' The same counter is shared by the text loop and the frame loop, so frame lines are
        ' appended only while the text produced fewer pieces than requested. For example, with a
        ' request of 3 lines and a long stack, the first loop stops at count 4 and the frame loop
        ' exits at once. With a request of 10 and 5 pieces, frames are listed while the count runs
        ' from 6 to 10.
        Dim lsbCallStack As New StringBuilder
        Dim lstrCallStack As String

        Dim lintCount As Integer

        'Collect the current call stack
        Dim lobjStackTrace As New StackTrace
        lstrCallStack = lobjStackTrace.ToString & Environment.NewLine
        'Trim the stack to the number of lines requested.
        If aintNumberOfCallstackLines < Integer.MaxValue Then
            If Not String.IsNullOrEmpty(lstrCallStack) Then
                ' CChar keeps only the first character of the new-line string, so each piece after
                ' the first still starts with the rest of the line break. Appending the pieces
                ' without a separator therefore keeps the lines apart.
                Dim lstrLines As New List(Of String)(lstrCallStack.Split(CChar(Environment.NewLine)))
                For Each lstrLine As String In lstrLines
                    lintCount += 1
                    If lintCount > aintNumberOfCallstackLines Then
                        Exit For
                    Else
                        lsbCallStack.Append(lstrLine)
                    End If
                Next
            End If
        Else
            lsbCallStack.Append(lstrCallStack)
        End If

        For Each lsfStackFrame As StackFrame In lobjStackTrace.GetFrames
            lintCount += 1
            ' Frame 0 is this method itself, because the StackTrace is created here.
            If lintCount > aintNumberOfCallstackLines OrElse aintNumberOfCallstackLines = Integer.MaxValue Then
                Exit For
            Else
                Dim lstrMethodString = lsfStackFrame.GetMethod.Module.FullyQualifiedName & " - " & lsfStackFrame.GetMethod.Name & Environment.NewLine
                lsbCallStack.Append(lstrMethodString)
            End If
        Next lsfStackFrame

        Return lsbCallStack.ToString

    End Function

    ''' <summary>
    ''' Returns the current call stack (equivilant to previous vb6 GetCallStack).
    ''' </summary>
    ''' <returns></returns>
    Public Function GetCallStack(ByVal ablnShowOnlyIfTraceIntoVbFile As Boolean) As String
        ' Frame 0, this method, is skipped by starting at 1. StackTrace(True) reads file names and
        ' line numbers where symbol files are available; otherwise the line number is 0.
        Dim lintLCV As Integer
        Dim lstrClassName As String
        Dim lsbCallStack As New StringBuilder
        Dim lstrFunctionName As String
        Dim lsfStackFrame As StackFrame

        'Collect the current call stack
        Dim lobjStackTrace As New StackTrace(True)

        For lintLCV = 1 To lobjStackTrace.FrameCount - 1
            'Retrieve next stack frame
            lsfStackFrame = lobjStackTrace.GetFrame(lintLCV)

            'Retrieve .cls file name and function name
            If ablnShowOnlyIfTraceIntoVbFile = True AndAlso lsfStackFrame.GetFileName Is Nothing Then
                'List only entries from .vb files if class is available - frames from non-VB files (ie DLLs) do not have a class and therefore are not available for tracing
                'This is done to prevent flooding of log entries from built-in .net procedures
                lstrFunctionName = String.Empty
            Else
                ' Frames with no file name use the bare declaring type name.
                If lsfStackFrame.GetFileName Is Nothing OrElse DenullString(lsfStackFrame.GetFileName) = String.Empty Then
                    'Look like this only happens on debug builds
                    lstrClassName = lsfStackFrame.GetMethod.DeclaringType.Name
                Else
                    lstrClassName = lsfStackFrame.GetMethod.DeclaringType.Module.Name
                    ' Keeps the module name up to and including the dot of ".dll". For "Foo.dll"
                    ' and file "C:\x\Bar.vb" this gives "Foo.Bar". A module without ".dll" gets
                    ' index -1 and contributes nothing, leaving just "Bar".
                    lstrClassName = lstrClassName.Substring(0, lstrClassName.LastIndexOf(".dll") + 1)
                    lstrClassName = lstrClassName & lsfStackFrame.GetFileName.Substring(lsfStackFrame.GetFileName.LastIndexOf("\") + 1)
                    If lstrClassName.ToUpper.LastIndexOf(".VB") >= 0 Then lstrClassName = lstrClassName.Substring(0, lstrClassName.ToUpper.LastIndexOf(".VB"))
                End If


                ' The match is against the whole built name, so it succeeds only when no module
                ' prefix was added; such frames are left out of the listing.
                If lstrClassName.ToUpper = "STDFUNCS" AndAlso lsfStackFrame.GetMethod.Name.ToUpper = "WRITEUSILOGFORUPGRADE" Then
                    lstrFunctionName = String.Empty
                Else
                    ' The line number is right-aligned to width 8, as in "     123
                    ' Foo.Bar.Method".
                    lstrFunctionName = lsfStackFrame.GetFileLineNumber.ToString.PadLeft(8) & "   " & lstrClassName & "." & lsfStackFrame.GetMethod.Name
                End If
            End If

            If lstrFunctionName.Trim <> String.Empty Then
                ' Entries are joined with vbCrLf, with no trailing break.
                If lsbCallStack.Length > 0 Then lsbCallStack.Append(vbCrLf)
                lsbCallStack.Append(lstrFunctionName)
            End If

        Next lintLCV

        Return lsbCallStack.ToString

    End Function
#End Region

#Region "Load Culture Info"
    Public Sub LoadCultureFormats(ByVal astrCultureName As String, ByRef astrDateFormat As String, ByRef astrTimeFormat As String, ByRef astrTimeSecondsFormat As String, ByRef astrTimeMillisecondsFormat As String, ByRef astrLongDateFormat As String)
        ' Passing Nothing to the ByRef culture parameter makes the culture be created from the
        ' name, and the created object is discarded.
        StdFuncs.LoadCultureFormats(astrCultureName, astrDateFormat, astrTimeFormat, astrTimeSecondsFormat, astrTimeMillisecondsFormat, astrLongDateFormat, Nothing)
    End Sub


    Public Sub LoadCultureFormats(ByVal astrCultureName As String, ByRef astrDateFormat As String, ByRef astrTimeFormat As String, ByRef astrTimeSecondsFormat As String, ByRef astrTimeMillisecondsFormat As String, ByRef astrLongDateFormat As String, ByRef aobjCultureInfo As Globalization.CultureInfo)
        Dim lstrDatePattern As String

        ' CreateSpecificCulture throws for an unknown culture name. A culture passed in is
        ' modified below, so it must be writable.
        If aobjCultureInfo Is Nothing Then aobjCultureInfo = Globalization.CultureInfo.CreateSpecificCulture(astrCultureName)
        ' Holds the culture's date separator, such as "/" or ".".
        lstrDatePattern = aobjCultureInfo.DateTimeFormat.DateSeparator

        ' A caller-supplied date format is kept only if it is one of the four two-digit-year
        ' orders using this separator; anything else becomes MM{sep}dd{sep}yy. For example, en-US
        ' "M/d/yyyy" becomes "MM/dd/yy", de-DE "dd.MM.yyyy" becomes "MM.dd.yy", and "dd/MM/yy"
        ' under en-US is kept.
        If String.IsNullOrEmpty(astrDateFormat) Then
            astrDateFormat = aobjCultureInfo.DateTimeFormat.ShortDatePattern
        End If

        'Verify a good DateFormat

        ' Check MM-DD-YY
        If astrDateFormat <> "MM" & lstrDatePattern & "dd" & lstrDatePattern & "yy" Then
            ' Check DD-MM-YY
            If astrDateFormat <> "dd" & lstrDatePattern & "MM" & lstrDatePattern & "yy" Then
                ' Check YY-MM-DD
                If astrDateFormat <> "yy" & lstrDatePattern & "MM" & lstrDatePattern & "dd" Then
                    ' Check YY-DD-MM
                    If astrDateFormat <> "yy" & lstrDatePattern & "dd" & lstrDatePattern & "MM" Then
                        'Set to new US-only Pattern
                        astrDateFormat = "MM" & lstrDatePattern & "dd" & lstrDatePattern & "yy"
                    End If
                End If
            End If
        End If
        ' Writes the chosen date format back into the culture object, so later formatting through
        ' that culture uses it.
        aobjCultureInfo.DateTimeFormat.ShortDatePattern = astrDateFormat

        'Load default time formats
        astrTimeFormat = aobjCultureInfo.DateTimeFormat.ShortTimePattern

        'Get the local time format.
        If astrTimeFormat.IndexOf("H") <> -1 OrElse astrTimeFormat.IndexOf("t") = -1 Then
            'For 24 hour formats set the space, militaty, and normal time formats
            astrTimeFormat = "HH:mm"
            ' A pattern containing "H", or one with no "t" marker, counts as 24-hour: de-DE
            ' "HH:mm" takes this branch, while en-US "h:mm tt" takes the 12-hour one. The time
            ' format passed in is always replaced, unlike the date and long date formats.
            astrTimeSecondsFormat = "HH:mm:ss"
            astrTimeMillisecondsFormat = "HH:mm:ss.fff"
        Else
            'For the 12 hour formats set the space, military, and normal time formats
            astrTimeFormat = "hh:mm tt"
            astrTimeSecondsFormat = "hh:mm:ss tt"
            astrTimeMillisecondsFormat = "hh:mm:ss.fff tt"
        End If

        ' Only the short time pattern is written back. The seconds and milliseconds formats exist
        ' only in the ByRef outputs.
        aobjCultureInfo.DateTimeFormat.ShortTimePattern = astrTimeFormat
        ' The long date format is filled only when empty and is never written into the culture.
        If String.IsNullOrEmpty(astrLongDateFormat) Then
            astrLongDateFormat = aobjCultureInfo.DateTimeFormat.LongDatePattern
        End If
    End Sub

#End Region



End Module
