''' <summary>
''' Event data holding the OrgCode, AssignSeqNbr and AssignCode of a selected assignment.
''' </summary>
Public Class AssignSelectedEventArgs
    Inherits USIEventArgs

    Public OrgCode As String
    Public AssignSeqNbr As Integer
    Public AssignCode As String

End Class
