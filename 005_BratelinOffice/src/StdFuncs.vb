Option Strict On
Option Explicit On
Option Infer On

Imports System.Reflection
Imports System.Text

''' <summary>
''' Conversion helpers that turn DBNull, Nothing and unparsable values into a default instead of
''' throwing, so data row fields can be read directly.
''' </summary>
Public Module StdFuncs
#Region "Constants"
#End Region

#Region "Methods"
	''' <summary>
	''' Checks if the parameter is DBNull and returns a boolean.  Returns False if DBNull exists.
	''' </summary>
	''' <param name="aobjParm">A value.</param>
	''' <param name="ablnIsNull">(Optional.) Whether the value is null.</param>
	''' <returns>A boolean value.</returns>
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>
	Public Function DenullBoolean(aobjParm As Object, Optional ByRef ablnIsNull As Boolean = False) As Boolean
		Dim blnReturn As Boolean

		' ablnIsNull is True only for DBNull. Nothing gives False, and ablnIsNull stays False.
		If IsDBNull(aobjParm) Then
			ablnIsNull = True
			blnReturn = False
		Else
			ablnIsNull = False
			If (aobjParm IsNot Nothing) AndAlso aobjParm.GetType.Equals(GetType(Boolean)) Then
				blnReturn = DirectCast(aobjParm, Boolean)
			Else
				If aobjParm IsNot Nothing Then
					' Boolean.TryParse accepts only "True" or "False", in any case and with
					' surrounding spaces. So "1", "Y" or "yes" give False.
					Boolean.TryParse(aobjParm.ToString(), blnReturn)
				End If
			End If
		End If

		DenullBoolean = blnReturn
	End Function

	''' <summary>
	''' Checks if the parameter is DBNull and returns an integer.  Returns 0 if DBNull exists.
	''' </summary>
	''' <param name="aobjParm">A value.</param>
	''' <param name="ablnIsNull">(Optional.) Whether the value is null.</param>
	''' <returns>An integer value.</returns>
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>
	Public Function DenullInteger(aobjParm As Object, Optional ByRef ablnIsNull As Boolean = False) As Integer
		Dim intTemp As Integer = 0

		Try
			If IsDBNull(aobjParm) Then
				ablnIsNull = True
			Else
				ablnIsNull = False

				If aobjParm IsNot Nothing Then
					' Get Strings out of typeOf parameterization
					Dim stemp As String = TryCast(aobjParm, String)
					If stemp Is Nothing Then
						' CInt rounds to the nearest even number, so 2.5 gives 2 and 3.5 gives 4.
						' An overflow or a type with no conversion throws, and the Catch turns
						' that into 0.
						intTemp = CInt(aobjParm)
					Else
						' Strings must hold a whole number: "2.5" and "" give 0, unlike CInt on a
						' Double.
						If Not Integer.TryParse(stemp, intTemp) Then
							intTemp = 0
						End If
					End If
				End If
			End If
		Catch exception As Exception
			Dim ex As Exception = exception
			intTemp = 0
		End Try

		Return intTemp
	End Function

	''' <summary>
	''' Checks if the parameter is DBNull and returns a trimmmed string.  Returns empty string if DBNull exists.
	''' </summary>
	''' <param name="aobjParm">A value.</param>
	''' <param name="ablnIsNull">(Optional.) Whether the value is null.</param>
	''' <returns>A string value.</returns>
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>
	Public Function DenullString(aobjParm As Object, Optional ByRef ablnIsNull As Boolean = False) As String
		If IsDBNull(aobjParm) Then
			ablnIsNull = True
			Return String.Empty
		End If

		ablnIsNull = False
		If aobjParm Is Nothing Then
			Return String.Empty
		End If

		Return Trim(CStr(aobjParm))
	End Function

	''' <summary>
	''' Checks if the parameter is DBNull and returns a trimmmed string.  Returns specified default value if DBNull exists.
	''' </summary>
	''' <param name="aobjParm">A value.</param>
	''' <param name="astrDefaultValue">The default value.</param>
	''' <param name="ablnTrimValue">(Optional.) Whether to trim the value.</param>
	''' <param name="ablnIsNull">(Optional.) Whether the value is null.</param>
	''' <returns>A string value.</returns>
	<System.Diagnostics.DebuggerNonUserCodeAttribute()>
	Public Function DenullString(aobjParm As Object, astrDefaultValue As String, Optional ablnTrimValue As Boolean = True, Optional ByRef ablnIsNull As Boolean = False) As String
		' The default is returned only for DBNull. Nothing takes the CStr path and gives "" when
		' trimming, or Nothing when not trimming.
		If IsDBNull(aobjParm) Then
			ablnIsNull = True
			Return astrDefaultValue
		End If

		ablnIsNull = False
		If (aobjParm IsNot Nothing) AndAlso aobjParm.GetType.Equals(GetType(String)) Then
			If ablnTrimValue Then
				Return Trim(DirectCast(aobjParm, String))
			Else
				Return DirectCast(aobjParm, String)
			End If
		Else
			If ablnTrimValue Then
				Return Trim(CStr(aobjParm))
			Else
				Return CStr(aobjParm)
			End If
		End If
	End Function

	''' <summary>
	''' Creates an "IN" list from an array list.
	''' </summary>
	''' <param name="aobjArrayList">An array list.</param>
	''' <param name="ablnAddParentheses">Whether to contain the list in parentheses.</param>
	''' <param name="ablnStringData">If data type is a string or integer.</param>
	''' <returns>A string.</returns>
	Public Function CreateInList(aobjArrayList As ArrayList, Optional ablnAddParentheses As Boolean = False, Optional ablnStringData As Boolean = True) As String
		Dim strReturn As String = String.Empty
		Dim strQuote As String

		If aobjArrayList Is Nothing Then
			Return strReturn
		End If

		If ablnStringData Then
			strQuote = "'"
		Else
			strQuote = String.Empty
		End If

		Dim sbIn As New StringBuilder
		For intIndex As Integer = 0 To aobjArrayList.Count - 1
			' Every item must be non-null. Example: {"A","B"} gives 'A','B', or ('A','B') with
			' parentheses. With ablnStringData False, {1,2} gives 1,2.
			sbIn.Append(strQuote & If(ablnStringData, aobjArrayList.Item(intIndex).ToString.Replace("'", "''"), aobjArrayList.Item(intIndex).ToString) & strQuote & ",")
		Next

		' An empty list gives "" even when parentheses are requested.
		If sbIn.Length = 0 Then
			strReturn = String.Empty
		Else
			strReturn = sbIn.ToString

			If strReturn.EndsWith(",") Then
				strReturn = strReturn.Remove(strReturn.Length - 1, 1)
			End If

			If ablnAddParentheses Then
				strReturn = "(" & strReturn & ")"
			End If
		End If

		CreateInList = strReturn
	End Function
	''' <summary>
	''' A string that will collate all of the data values.
	''' </summary>
	''' <param name="aobjList">The ArrayList object containing the data values.</param>
	''' <param name="achrDelimiterChar">The custom delimiter.  Default (,) comma.</param>
	''' <returns>The long description.</returns>
	Public Function FormatDescriptionString(aobjList As ArrayList, Optional achrDelimiterChar As Char = CChar(",")) As String
		Dim sbValues As New StringBuilder

		' Every item must be a String or Nothing. Empty and Nothing items are skipped, so no
		' delimiter is doubled: {"a","","b"} gives "a,b".
		For Each strValue As String In aobjList
			If strValue = String.Empty Then
			Else
				If sbValues.Length > 0 Then
					sbValues.Append(achrDelimiterChar)
				End If
				sbValues.Append(strValue)
			End If
		Next

		Return sbValues.ToString
	End Function
	''' <summary>
	''' Gets a list of values from a data table based on the specified column.
	''' </summary>
	''' <param name="atblTable">The data table.</param>
	''' <param name="astrColumnName">The column value.</param>
	''' <param name="astrFilter">The filter.</param>
	''' <param name="astrSort">The sort order.</param>
	''' <returns><see cref="System.Collections.ArrayList"/></returns>
	Public Function GetArrayList(atblTable As DataTable, Optional astrColumnName As String = "", Optional astrFilter As String = "", Optional astrSort As String = "") As ArrayList
		Dim intColumnIndex As Integer
		' An empty name means the first column. A name that is not in the table gives index -1,
		' and the row lookup below then throws.
		If astrColumnName = String.Empty Then
			intColumnIndex = 0
		Else
			intColumnIndex = atblTable.Columns.IndexOf(astrColumnName)
		End If
		GetArrayList = New ArrayList
		Dim drCurrent As DataRow
		Dim adrCurrent As DataRow()
		' Filter and sort use DataTable.Select expression syntax. Empty strings select all rows in
		' the default order.
		adrCurrent = atblTable.Select(astrFilter, astrSort)
		For Each drCurrent In adrCurrent
			GetArrayList.Add(drCurrent(intColumnIndex))
		Next
		' Duplicates are removed by Object.Equals, keeping first occurrences in sorted order:
		' {3,1,3,2} gives {3,1,2}.
		GetArrayList = GetDistinctArrayList(GetArrayList)
	End Function
	''' <summary>
	''' Returns a list containing only the unique elements of the input list.
	''' </summary>
	''' <param name="aobjArrayList">The list containing elements to examine.</param>
	''' <returns>A list containing the unique elements.</returns>
	Public Function GetDistinctArrayList(aobjArrayList As ArrayList) As ArrayList
		Dim alstDistinct As New ArrayList

		' Nothing, an empty list, or a list with no duplicates is returned as the same instance.
		' Only a list with duplicates yields a new ArrayList, so the result may share the input's
		' items.
		If aobjArrayList Is Nothing OrElse aobjArrayList.Count = 0 Then
		Else
			Dim aobjOrigArray As Object() = aobjArrayList.ToArray
			If aobjOrigArray Is Nothing OrElse aobjOrigArray.Length = 0 Then
			Else
				Dim aobjDistArray As Object() = aobjOrigArray.Distinct.ToArray
				If aobjDistArray.Length = aobjArrayList.Count Then
				Else
					alstDistinct.AddRange(aobjDistArray)
				End If
			End If
		End If

		If alstDistinct.Count = 0 Then
			alstDistinct = aobjArrayList
		End If

		GetDistinctArrayList = alstDistinct
	End Function
	''' <summary>
	''' Gets the method that called the current instance of the class.
	''' </summary>
	''' <typeparam name="T">The class type.</typeparam>
	''' <param name="aobjClass">The instance of the class calling this method.</param>
	''' <returns><see cref="System.Reflection.MethodBase"/></returns>
	Public Function GetCallingMethod(Of T As Class)(aobjClass As T) As MethodBase
		Dim objMethodBase As MethodBase = Nothing

		Try
			' Find the class that called this routine
			Dim currentFrame As New StackTrace(1)
			Dim allFrames() As StackFrame = currentFrame.GetFrames
			' Takes the first frame whose method's reflected type differs from the runtime type of
			' aobjClass. Frames from its base classes also count as different.
			Dim callingFrame As StackFrame = allFrames.Where(Function(frame) frame.GetMethod.ReflectedType IsNot aobjClass.GetType).FirstOrDefault
			' Create the method base from the frame.
			If ClassModule.IsConstructed(callingFrame) Then
				objMethodBase = callingFrame.GetMethod
			End If
		Catch ex As Exception
			' Any failure is only written to debug output, and Nothing is returned.
			Debug.Write(ex.ToString)
		End Try

		Return objMethodBase
	End Function
#End Region
End Module
