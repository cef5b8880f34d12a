' Event data that passes a ListDictionary of exit parameters to handlers together with a Cancel
' flag they can set, which starts False.
Imports System.Collections.Specialized

Public Class ExitParmEventArgs
    Inherits USIEventArgs

    Private mobjParms As ListDictionary
    Private mblnCancel As Boolean

    Public Property ExitParms() As ListDictionary
        Get
            Return (mobjParms)
        End Get
        Set(ByVal Value As ListDictionary)
            mobjParms = Value
        End Set
    End Property

    Public Property Cancel() As Boolean
        Get
            Return (mblnCancel)
        End Get
        Set(Value As Boolean)
            mblnCancel = Value
        End Set
    End Property

    Public Sub New()
        ' No Parameters
    End Sub

    ''' <summary>
    ''' Only the parameter list is stored; Cancel stays False.
    ''' </summary>
    Public Sub New(ExitParms As ListDictionary)

        mobjParms = ExitParms

    End Sub

End Class
