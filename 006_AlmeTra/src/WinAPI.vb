Public Class WinAPI
    'Win API calls and constants
    Public Const SWP_NOACTIVATE As Integer = &H10
    Public Const SWP_NOZORDER As Integer = &H4

    ''' <summary>
    ''' This attribute is required because the declaration exposes UInt32 parameters, which are not
    ''' CLS-compliant.
    ''' </summary>
    <CLSCompliant(False)>
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As UInt32, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInt32) As Boolean

    Public Declare Function FindWindow Lib "user32" _
        (ByVal lpClassName As String, _
        ByVal lpWindowName As String) As IntPtr

    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As IntPtr,
        ByVal hWndNewParent As IntPtr) As IntPtr

    'Handle to parent window
    Public Declare Function FindWindowEx Lib "user32.dll" (ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr

    ''' <summary>
    ''' The native RECT is left, top, right, bottom. After the call, Width and Height therefore hold
    ''' the right and bottom edges, not sizes.
    ''' </summary>
    Public Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef rect As Drawing.Rectangle) As Boolean

    ''' <summary>
    ''' Walks down from the first top-level window of class "OpusApp" through three nested child
    ''' classes and returns the innermost handle.
    ''' </summary>
    Public Shared Function GetCurrentWindowHandle() As IntPtr

        Dim _hwndParent = FindWindow("OpusApp", Nothing)
        ' A zero handle from the previous step becomes the next parent, and FindWindowEx treats a
        ' zero parent as the desktop.
        Dim _hwndDesktop = FindWindowEx(_hwndParent, IntPtr.Zero, "_WwF", Nothing)
        Dim _hwndView = FindWindowEx(_hwndDesktop, IntPtr.Zero, "_WwB", Nothing)
        Dim _hwndScroll = FindWindowEx(_hwndView, IntPtr.Zero, "_WwG", Nothing)
        Return _hwndScroll

    End Function

End Class


#Region " Win32WindowWrapper Class "
''' <summary>
''' This class wraps the specified Win32 window handle.
''' </summary>
Public Class Win32WindowWrapper
    Implements IWin32Window

    ''' <summary>
    ''' Gets the Win32 window handle.
    ''' </summary>
    ''' <value>The Win32 window handle.</value>
    Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
        Get
            Return mintPtrHandle
        End Get
    End Property

    ' Holds the window handle.
    Private mintPtrHandle As IntPtr

    ''' <summary>
    ''' Creates a new Win32 window wrapper.
    ''' </summary>
    ''' <param name="handle">The window handle.</param>
    Public Sub New(ByVal handle As IntPtr)
        ' The wrapper lets a raw handle be passed where Windows Forms expects an IWin32Window
        ' owner. It neither checks nor releases the handle.
        mintPtrHandle = handle
    End Sub
End Class
#End Region ' Win32WindowWrapper Class
