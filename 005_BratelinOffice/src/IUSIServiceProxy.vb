Imports System.Data

''' <summary>
''' This is the proxy class implemented by both OfficeGateway 
''' and the OfficeGatewayProxy.  Inheriting it assures that both 
''' have the same method signatures
''' </summary>
Public Interface IUSIServiceProxy
#Region "Methods"
    ''' <summary>
    ''' Gets the phrases associated to the PhraseWindowID
    ''' </summary>
    ''' <param name="astrPhraseWindowID">The PhraseWindowID</param>
    Function GetPhrases(astrPhraseWindowID As String) As DataSet
#End Region
End Interface
