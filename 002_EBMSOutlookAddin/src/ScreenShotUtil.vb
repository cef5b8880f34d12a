Imports System.IO

''' <summary>
''' Files captured here stay on disk until Dispose deletes them.
''' </summary>
Public Class ScreenShotUtil
	Implements IDisposable

	''' <summary>
	''' List of files that will be deleted
	''' </summary>
	Private mobjLocalFiles As New List(Of String)

	''' <summary>
	''' capture the given screen to a PNG file in the temp folder and return its path
	''' </summary>
	Public Function GetScreenShot(aintshot As Integer, aobjScreen As Screen) As String

		Dim objBMP As New Bitmap(aobjScreen.Bounds.Width, aobjScreen.Bounds.Height, Imaging.PixelFormat.Format32bppArgb)
		Dim objGraphic As Graphics = Graphics.FromImage(objBMP)
		' Reusing a shot number overwrites the earlier file and lists its path twice. The Exists
		' check then skips the second delete.
		Dim strName = "Screenshot" & aintshot & ".png"
		Dim strTempName = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, strName)

		' capture entire screen 
		objGraphic.CopyFromScreen(aobjScreen.Bounds.X, aobjScreen.Bounds.Y, 0, 0, aobjScreen.Bounds.Size, CopyPixelOperation.SourceCopy)
		objBMP.Save(strTempName, Imaging.ImageFormat.Png) ' save the screenshot to your temp folder
		objGraphic.Dispose()
		objBMP.Dispose()
		mobjLocalFiles.Add(strTempName)
		Return strTempName
	End Function

	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			' Files are deleted only when disposing is True.
			If disposing Then
				For Each strlocalFile In mobjLocalFiles
					If File.Exists(strlocalFile) Then
						File.Delete(strlocalFile)
					End If
				Next
				mobjLocalFiles.Clear()
			End If
		End If
		Me.disposedValue = True
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Private disposedValue As Boolean = False
End Class
