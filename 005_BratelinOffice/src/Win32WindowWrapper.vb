' Wraps a raw native window handle so Windows Forms calls expecting an IWin32Window owner can use
' it.
Imports System.Windows.Forms

Public Class Win32WindowWrapper
	Implements IWin32Window

	Private mintPtrHandle As IntPtr

	Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
		Get
			Return mintPtrHandle
		End Get
	End Property

	Public Sub New(handle As IntPtr)
		mintPtrHandle = handle
	End Sub
End Class
