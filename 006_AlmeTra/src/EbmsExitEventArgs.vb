''' <summary>
''' Event data for an exit request holding two flags, RemoveSession and KillProcess, that handlers
''' read and may change through the properties; both stay False with the parameterless constructor.
''' </summary>
Public Class EbmsExitEventArgs
    Inherits USIEventArgs

	Private mblnRemoveSession As Boolean
	Private mblnKillProcess As Boolean


    Public Property RemoveSession() As Boolean
        Get
            Return (mblnRemoveSession)
        End Get
        Set(ByVal Value As Boolean)
            mblnRemoveSession = Value
        End Set
    End Property

	Public Property KillProcess() As Boolean
		Get
			Return (mblnKillProcess)
		End Get
		Set(ByVal Value As Boolean)
			mblnKillProcess = Value
		End Set
	End Property

	Public Sub New()
        ' No Parameters
    End Sub


	''' <summary>
	''' KillProcess is optional and stays False when the caller omits it.
	''' </summary>
	Public Sub New(VerifyClose As Boolean, RemoveSession As Boolean, Optional KillProcess As Boolean = False)
		mblnRemoveSession = RemoveSession
		mblnKillProcess = KillProcess
	End Sub
End Class
