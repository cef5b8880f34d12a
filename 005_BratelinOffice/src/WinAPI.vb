Imports System.Runtime.InteropServices

''' <summary>
''' GetWindowRect fills a Win32 RECT (left, top, right, bottom, in screen coordinates) into a
''' Rectangle. So Width and Height receive the right and bottom edges, not sizes.
''' </summary>
Public Class WinAPI
#Region "Constants"
	''' <summary>
	''' SetWindowPos flags that combine with Or. NOACTIVATE leaves activation unchanged, and
	''' NOZORDER makes hWndInsertAfter ignored.
	''' </summary>
	Public Const SWP_NOACTIVATE As Integer = 16
	Public Const SWP_NOZORDER As Integer = 4
#End Region

#Region "Methods"
	''' <summary>
	''' Sets the x, y, width, and height of a window, and also the z-order.
	''' </summary>
	''' <param name="hWnd">Handle of the window.</param>
	''' <param name="hWndInsertAfter">Handle to the window to precede the positioned window...</param>
	''' <param name="X">x coordinate.</param>
	''' <param name="Y">y coordinate.</param>
	''' <param name="cx">width.</param>
	''' <param name="cy">height.</param>
	''' <param name="uFlags">Flags.</param>
	''' <returns>Boolean value indicating whether or not the operation was successful.</returns>
	<DllImport("user32.dll", EntryPoint:="SetWindowPos")> <CLSCompliant(False)> Public Shared Function SetWindowPos(hWnd As UInt32, hWndInsertAfter As Integer, X As Integer, Y As Integer, cx As Integer, cy As Integer, uFlags As UInteger) As Boolean
	End Function
	''' <summary>
	''' Retrieves the handle to a top-level window. It searches for the window by its class name or window name.
	''' </summary>
	''' <param name="lpClassName">The string with the registered class name.</param>
	''' <param name="lpWindowName">The string with the window name.</param>
	''' <returns>A handle to the window indicated by the class name and window name.</returns>
	<DllImport("user32", EntryPoint:="FindWindow")> Public Shared Function FindWindow(lpClassName As String, lpWindowName As String) As IntPtr
	End Function
	''' <summary>
	''' Changes the parent window of a child window.
	''' </summary>
	''' <param name="hWndChild">The handle to the child window.</param>
	''' <param name="hWndNewParent">The handle to the new parent window.</param>
	''' <returns>A handle to the previous parent window.</returns>
	<DllImport("user32", EntryPoint:="SetParent")> Public Shared Function SetParent(hWndChild As IntPtr, hWndNewParent As IntPtr) As IntPtr
	End Function
	''' <summary>
	''' Retrieves a handle to a window whose class name and window name match the specified strings.
	''' </summary>
	''' <param name="hwndParent">The handle to the parent window.</param>
	''' <param name="hwndChildAfter">The child window handle after which the search begins.</param>
	''' <param name="lpszClass">The class name.</param>
	''' <param name="lpszWindow">The window name.</param>
	''' <returns>The handle to the window that has the specified class name and window name.</returns>
	<DllImport("user32.dll", EntryPoint:="FindWindowEx", SetLastError:=True)> Public Shared Function FindWindowEx(hwndParent As IntPtr, hwndChildAfter As IntPtr, lpszClass As String, lpszWindow As String) As IntPtr
	End Function
	''' <summary>
	''' Gets the rectangle surrounding the given window, with responses based on the window's x and y coordinates
	''' relative to the application's upper-left corner, and window height and width.
	''' </summary>
	''' <param name="hWnd">Handle of the window for wich the bounding rectangle will be retrieved.</param>
	''' <param name="rect">Rectangle structure to receive bounding results.</param>
	''' <remarks>The returned bounding rectangle includes all child windows of the given window.</remarks>
	<DllImport("user32", EntryPoint:="GetWindowRect")> Public Shared Function GetWindowRect(hWnd As IntPtr, ByRef rect As System.Drawing.Rectangle) As Boolean
	End Function
	''' <summary>
	''' Retrieves a handle to the document window of the running Word application.
	''' </summary>
	''' <returns>
	''' A handle to the document window.
	''' </returns>
	Public Shared Function GetCurrentWindowHandle() As IntPtr
		Dim hMsoTaskPane As IntPtr = IntPtr.Zero

		' "OpusApp" is Word's main window class. When several Word windows are open, only the one
		' FindWindow returns first is used.
		hMsoTaskPane = FindWindow("OpusApp", Nothing)

		' Each step searches the direct children of the previous handle. A zero parent makes
		' FindWindowEx search top-level windows instead.
		hMsoTaskPane = FindWindowEx(hMsoTaskPane, IntPtr.Zero, "_WwF", Nothing)
		hMsoTaskPane = FindWindowEx(hMsoTaskPane, IntPtr.Zero, "_WwB", Nothing)
		hMsoTaskPane = FindWindowEx(hMsoTaskPane, IntPtr.Zero, "_WwG", Nothing)

		' IntPtr.Zero when the last window in the chain is not found.
		Return hMsoTaskPane
	End Function
#End Region
End Class
