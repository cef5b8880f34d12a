' Reads a whole file into a byte array sized from the stream length, and turns any IO failure into
' a generic "Document In Use" exception.
Option Infer Off
Option Explicit On

Public Module ByteModule

    Public Function GetByteArray(ByVal astrFileName As String) As Byte()
        Dim byteArray() As Byte
        Try
            Dim lintNumBytesRead As Integer

            Using objFS As System.IO.FileStream = _
                 New IO.FileStream(astrFileName, IO.FileMode.Open,
                               IO.FileAccess.Read)

                ' The array is sized from the file length, so an empty file gives a zero-length
                ' array, and a file too long for CInt throws before reading.
                ReDim byteArray(CInt(objFS.Length) - 1)
                ' Read length bytes from stream object into the byteArray
                lintNumBytesRead = objFS.Read(byteArray, 0, CType(objFS.Length, Integer))
            End Using
        Catch ex As IO.IOException
            Throw New Exception("Document In Use")
        End Try
        Return byteArray
    End Function

End Module
