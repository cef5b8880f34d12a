' Supplies the property-grid types for a multi-value control: an item collection, plus two
' expandable option objects, Digits and Negative, each bound to its own ExpandableObjectConverter
' through the TypeConverter attribute. The converters list each object's properties as child rows
' and show the object itself as a comma-separated summary. DigitsConverter can also parse "8,2"
' style text back into a new Digits. Digits raises DigitsChanged from each setter, while Negative
' only stores its values.
Imports System.ComponentModel

''' <summary>
''' Holds untyped items in CollectionBase's list; other code can read and search it, while Add and
''' Sort are limited to this assembly.
''' </summary>
Public Class MultiBoxCollection
	Inherits System.Collections.CollectionBase

	Public Sub New()
		MyBase.New()
	End Sub

	Public Function Item(aintIndex As Integer) As Object
		Item = List(aintIndex)
	End Function

	''' <summary>
	''' Linear scan that compares the DenullString form of each stored item with that of the probe,
	''' not references, and returns True at the first equal pair.
	''' </summary>
	Public Function Contains(aobjItem As Object) As Boolean
		Dim lintIndex As Integer

		If Count = 0 Then
			Contains = False
			Exit Function
		End If

		For lintIndex = 0 To Count - 1
			If DenullString(Item(lintIndex)) = DenullString(aobjItem) Then
				Contains = True
				Exit Function
			End If
		Next lintIndex

		Contains = False

	End Function

	Friend Sub Add(aobjItem As Object)
		MyBase.List.Add(aobjItem)
	End Sub

	''' <summary>
	''' Sorts the inner ArrayList with its default comparer, so the stored items must be mutually
	''' comparable or the sort throws.
	''' </summary>
	Friend Sub Sort()
		MyBase.InnerList.Sort()
	End Sub
End Class

Public Class DigitsConverter
	Inherits ExpandableObjectConverter

	' Overrides the GetProperties method of TypeConverter.
	Public Overrides Function GetProperties(context As ITypeDescriptorContext, value As Object, filter() As Attribute) As PropertyDescriptorCollection
		' Returns the value's own properties so the grid shows TotalDigits and PrecisionDigits as
		' child rows.
		Return TypeDescriptor.GetProperties(value, filter)
	End Function

	Public Overrides Function GetPropertiesSupported(context As ITypeDescriptorContext) As Boolean
		Return True
	End Function

	Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, t As Type) As Boolean
		If t.Equals(GetType(String)) Then
			Return True
		End If
		Return MyBase.CanConvertFrom(context, t)
	End Function

	' Overrides the ConvertFrom method of TypeConverter.
	Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, info As Globalization.CultureInfo, value As Object) As Object
		' Text such as "8,2" splits at the first comma into TotalDigits 8 and PrecisionDigits 2.
		' Any failure inside the block, such as a non-numeric part, is rethrown as
		' ArgumentException; a string with no comma, or a non-string, falls through to the base
		' converter.
		Try
			If value.GetType().Equals(GetType(String)) Then
				Dim strValue As String = CType(value, String)
				Dim commaPos As Integer = strValue.IndexOf(",")
				If (commaPos <> -1) Then
					Dim totalDigits As Integer = CInt(strValue.Substring(0, commaPos))
					Dim precisionDigits As Integer = CInt(strValue.Substring(commaPos + 1))
					Return New Digits With {.TotalDigits = totalDigits, .PrecisionDigits = precisionDigits}

				End If
			End If
		Catch e As Exception
			' Throws an exception to indicate that the mask could not be converted.
			Throw New System.ArgumentException("Can not convert '" & CType(value, String) & "' into valid Mask information.")
		End Try
		Return MyBase.ConvertFrom(context, info, value)

	End Function


	''' <summary>
	''' Answers True for Digits itself and otherwise defers to the base class; it takes no context
	''' argument.
	''' </summary>
	Public Function CanConvertTo(destType As Type) As Boolean
		If destType.Equals(GetType(Digits)) Then
			Return True
		End If
		Return MyBase.CanConvertTo(destType)
	End Function

	' This method is executed in order to convert into string property
	' the property values.
	Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
		' A Digits holding 8 and 2 becomes "8, 2", the form ConvertFrom splits at its comma; any
		' other request goes to the base converter.
		If destinationType.Equals(GetType(String)) AndAlso value.GetType().Equals(GetType(Digits)) Then
			Dim temp As Digits = CType(value, Digits)
			Return temp.TotalDigits & ", " & temp.PrecisionDigits
		Else
			Return MyBase.ConvertTo(context, culture, value, destinationType)
		End If

	End Function
End Class

<TypeConverter(GetType(DigitsConverter))> _
Public Class Digits
	' This allows you to make fields named mintTotalDigits, 
	' but use them as TotalDigits in the interface.
	Dim mintPrecisionDigits As Integer = 0
	Dim mintTotalDigits As Integer = 8

	'Designed to make the designer update when values change
	Public Event DigitsChanged As USIEventHandler

	<Description("Total Number of Digits the mask can contain."), _
	DefaultValue(8)> _
	Public Property TotalDigits() As Integer
		Get
			Return mintTotalDigits
		End Get
		Set(Value As Integer)
			' Each set raises DigitsChanged even when the value is unchanged; nothing keeps
			' PrecisionDigits within TotalDigits.
			mintTotalDigits = Value
			RaiseEvent DigitsChanged(Me, New USIEventArgs)
		End Set
	End Property

	<Description("The number of digits in TotalDigits reserved for decimal precision."), _
	DefaultValue(0), RefreshProperties(ComponentModel.RefreshProperties.Repaint)> _
	Public Property PrecisionDigits() As Integer
		Get
			Return mintPrecisionDigits
		End Get
		Set(Value As Integer)
			mintPrecisionDigits = Value
			RaiseEvent DigitsChanged(Me, New USIEventArgs)
		End Set
	End Property

End Class

Public Class NegativeConverter
	Inherits ExpandableObjectConverter

	' Overrides the GetProperties method of TypeConverter.
	Public Overrides Function GetProperties(context As ITypeDescriptorContext, value As Object, filter() As Attribute) As PropertyDescriptorCollection
		Return TypeDescriptor.GetProperties(value, filter)
	End Function

	Public Overrides Function GetPropertiesSupported(context As ITypeDescriptorContext) As Boolean
		Return True
	End Function

	''' <summary>
	''' Answers True for Negative itself and otherwise defers to the base class.
	''' </summary>
	Public Function CanConvertTo(destType As Type) As Boolean
		If destType.Equals(GetType(Negative)) Then
			Return True
		End If
		Return MyBase.CanConvertTo(destType)
	End Function


	' This method is executed in order to convert into string property
	' the property values.
	Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
		' With the defaults this yields "True, True, Red"; this converter has no ConvertFrom
		' override, so the summary is for display and edits go through the child rows.
		If destinationType.Equals(GetType(String)) AndAlso value.GetType().Equals(GetType(Negative)) Then
			Dim temp As Negative = CType(value, Negative)
			Return temp.DisplayNegative & ", " & temp.ShowColor & ", " & temp.NegativeColor.Name
		Else
			Return MyBase.ConvertTo(context, culture, value, destinationType)
		End If

	End Function

End Class

<TypeConverter(GetType(NegativeConverter))> _
Public Class Negative
	''' <summary>
	''' Defaults match the DefaultValue attributes: the sign is shown, the colour change is on, and
	''' the colour is red; unlike Digits, no setter raises an event.
	''' </summary>
	Dim mblnDisplayNegative As Boolean = True
	Dim mblnShowColor As Boolean = True
	Dim mobjNegColor As System.Drawing.Color = Drawing.Color.Red

	<Description("Determines if the Negative Sign is displayed."), _
	DefaultValue(True)> _
	Public Property DisplayNegative() As Boolean
		Get
			Return mblnDisplayNegative
		End Get
		Set(Value As Boolean)
			mblnDisplayNegative = Value
		End Set
	End Property

	<Description("Determines if the Color should change when a negative number is displayed."), _
	DefaultValue(True)> _
	Public Property ShowColor() As Boolean
		Get
			Return mblnShowColor
		End Get
		Set(Value As Boolean)
			mblnShowColor = Value
		End Set
	End Property

	''' <summary>
	''' The default is given as the Color type and the text "Red", which the Color converter turns
	''' into the same value as the field's initial Color.Red.
	''' </summary>
	<Description("The Color of the text when a negative number is displayed."), _
	DefaultValue(GetType(System.Drawing.Color), "Red")> _
	Public Property NegativeColor() As System.Drawing.Color
		Get
			Return mobjNegColor
		End Get
		Set(Value As System.Drawing.Color)
			mobjNegColor = Value
		End Set
	End Property
End Class
