''' <summary>
''' Event data describing a selected resource: its OrgCode, ResMstrSeqNbr, type, code and
''' descriptions.
''' </summary>
Public Class ResourceSelectedEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public ResMstrSeqNbr As Integer
    Public ResType As String
    Public ResCode As String
    Public ResDesc As String
    Public TypeDesc As String

End Class
