Imports System.Globalization
Imports System.Threading
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Text
Imports Newtonsoft.Json

''' <summary>Class to handle JSON serialization tasks</summary>
Public Class USIOfficeJSON
	''' <summary>
	''' Convert a serializable object into a JSON string
	''' </summary>
	''' <param name="aobjObject">the object to convert</param>
	''' <returns>a string containing the JSON representation of the object</returns>
	Public Shared Function ObjectToJSON(aobjObject As Object) As String
		' aobjObject must not be Nothing, because its runtime type is read first.
		Return ObjectToJSON(aobjObject, aobjObject.GetType)
	End Function

	''' <summary>
	''' Convert a serializable object into a JSON string
	''' </summary>
	''' <param name="aobjObject">the object to convert</param>
	''' <param name="aobjType">the object's Type information</param>
	''' <returns>a string containing the JSON representation of the object</returns>
	Public Shared Function ObjectToJSON(aobjObject As Object, aobjType As Type) As String
		' The culture is restored in Finally, even when serialization throws, so the caller's
		' thread is never left on the invariant culture.
		Dim objCultureSaved As CultureInfo = Thread.CurrentThread.CurrentCulture

		Try
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

			' Only the passed type is checked, not the object's runtime type. A type without
			' Serializable gives "" instead of throwing.
			If aobjType.IsSerializable Then
				Return JsonConvert.SerializeObject(aobjObject)
			Else
				Return String.Empty
			End If
		Finally
			Thread.CurrentThread.CurrentCulture = objCultureSaved
		End Try
	End Function

	''' <summary>
	''' Convert a serializable object into a JSON string having no spaces between colon and value elements
	''' </summary>
	''' <param name="aobjObject">the object to convert</param>
	''' <param name="aobjType">the object's Type information</param>
	''' <returns>a string containing the JSON representation of the object</returns>
	Public Shared Function ObjectToJSONRemoveSpace(aobjObject As Object, aobjType As Type) As String
		Dim strJson As String = ObjectToJSON(aobjObject, aobjType)

		If Not String.IsNullOrEmpty(strJson) Then
			' Remove Spaces
			strJson.Replace(", ", ",")
		End If
		Return strJson
	End Function

	''' <summary>
	''' convert a JSON string to an Object
	''' </summary>
	''' <param name="astrJSONString">the JSON string</param>
	''' <param name="aobjType">the object's Type information</param>
	''' <returns>the Object</returns>
	Public Shared Function JSONToObject(astrJSONString As String, aobjType As Type) As Object
		Dim objCultureSaved As CultureInfo = Thread.CurrentThread.CurrentCulture

		Try
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

			' A type without Serializable gives Nothing, and the string is not parsed.
			If aobjType.IsSerializable Then
				Return JsonConvert.DeserializeObject(astrJSONString, aobjType)
			Else
				Return Nothing
			End If
		Finally
			Thread.CurrentThread.CurrentCulture = objCultureSaved
		End Try
	End Function

	''' <summary>
	''' convert a JSON string having no spaces between colon and value elements to an Object
	''' </summary>
	''' <param name="astrJSONString">the JSON string</param>
	''' <param name="aobjType">the object's Type information</param>
	''' <returns>the Object</returns>
	Public Shared Function JSONToObjectInsertSpace(astrJSONString As String, aobjType As Type) As Object
		Dim strJson As String = astrJSONString

		' Every comma between tokens gains a space; a string token is matched whole and kept as it
		' is, so "a,b" in a value is read back as "a,b".
		If Not String.IsNullOrEmpty(strJson) Then
			' Replace Spaces
			strJson = RegularExpressions.Regex.Replace(strJson, """(?:[^""\\]|\\.)*""|,", Function(m) If(m.Value = ",", ", ", m.Value))
		End If
		Return JSONToObject(strJson, aobjType)
	End Function

	''' <summary>
	''' Serializes an Object to XML using DataContractSerializer.
	''' </summary>
	''' <param name="objObject">Object to be serialized to XML.</param>
	''' <returns>
	''' String containing XML representation of objObject.
	''' </returns>
	''' <remarks>
	''' Instance of a DataContractSerializer is created for objObject type.
	''' </remarks>
	Public Shared Function DataContractSerialize(objObject As Object) As String
		Dim serializer As New DataContractSerializer(objObject.GetType)
		Using xmlStream As New MemoryStream
			Using strReader As New StreamReader(xmlStream)
				serializer.WriteObject(xmlStream, objObject)
				' The position must return to 0 after writing, or ReadToEnd finds nothing. Both
				' the writer and the reader default to UTF-8.
				xmlStream.Position = 0
				Return strReader.ReadToEnd
			End Using
		End Using
	End Function

	''' <summary>
	''' Deserializes an Object from an XML string.  Fails consistently when attempting to create an ArrayList which 
	'''	contains Object items.
	''' </summary>
	''' <param name="strXML">String containing serialized XML representation of an Object.</param>
	''' <param name="objType">The Type to create from the XML representation.</param>
	''' <returns>Object from XML representation.</returns>
	''' <remarks>Instance of a DataContractSerializer is created for objObject type.</remarks>
	Public Shared Function DataContractDeserialize(strXML As String,
	 objType As Type) As Object
		Dim bteBytes() As Byte

		Dim objFormatter As New DataContractSerializer(objType)
		' The root element name and namespace must match objType, or ReadObject throws
		' SerializationException.
		bteBytes = Encoding.UTF8.GetBytes(strXML)
		Using objMemStream As Stream = New MemoryStream
			objMemStream.Write(bteBytes, 0, bteBytes.Length)
			objMemStream.Position = 0
			Return objFormatter.ReadObject(objMemStream)
		End Using
	End Function
End Class
