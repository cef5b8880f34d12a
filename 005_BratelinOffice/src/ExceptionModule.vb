' Extracts the text of a ClientErrorMessage child of a SOAP fault's Detail node; it returns an
' empty string when any part is missing or blank.
Option Infer Off
Option Explicit On

Imports System.Xml
Imports System.Runtime.CompilerServices
Imports AddIns

Public Module ExceptionModule

    Public Function GetSoapExceptionDetail(ex As Web.Services.Protocols.SoapException) As String
        If ex Is Nothing OrElse ex.Detail Is Nothing Then Return String.Empty

        ' The relative XPath matches only direct children without a namespace.
        Dim lobjXmlNode As XmlNode = ex.Detail.SelectSingleNode("ClientErrorMessage")
        Dim lstrExceptionMessage As String = String.Empty

        If lobjXmlNode.IsConstructed AndAlso lobjXmlNode.InnerText.IsNotNullOrWhitespace Then
            lstrExceptionMessage = lobjXmlNode.InnerText
        End If

        Return lstrExceptionMessage
    End Function

End Module
