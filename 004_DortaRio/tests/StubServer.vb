Imports System.Diagnostics
Imports System.IO

''' <summary>
''' The stub server (stubs/EbmsServer) run as a program on a free loopback port for the add-ins' tests; the lines
''' it prints gather in Output.
''' </summary>
Public Class StubServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Output As New Concurrent.ConcurrentQueue(Of String)
    Private ReadOnly mobjProcess As Process
    Private ReadOnly mobjReader As Threading.Thread

    ''' <summary>
    ''' A program of stubs/, built in the configuration the tests are built in.
    ''' </summary>
    Public Shared Function Program(astrName As String) As String
        Dim lstrRoot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(lstrRoot, "stubs", astrName))
            lstrRoot = Path.GetDirectoryName(lstrRoot.TrimEnd("/"c, "\"c))
        Loop
        Return Path.Combine(lstrRoot, "stubs", astrName, "bin", New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory).Parent.Name, "net48", astrName & ".exe")
    End Function

    Public Sub New()
        Dim lobjProbe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lobjProbe.Start()
        Port = CType(lobjProbe.LocalEndpoint, Net.IPEndPoint).Port
        lobjProbe.Stop()
        mobjProcess = Process.Start(New ProcessStartInfo("mono", $"""{Program("EbmsServer")}"" {Port}") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        mobjProcess.StandardOutput.ReadLine() ' listening
        mobjReader = New Threading.Thread(Sub()
                                              Dim lstrLine As String = mobjProcess.StandardOutput.ReadLine()
                                              Do Until lstrLine Is Nothing
                                                  Output.Enqueue(lstrLine)
                                                  lstrLine = mobjProcess.StandardOutput.ReadLine()
                                              Loop
                                          End Sub) With {.IsBackground = True}
        mobjReader.Start()
    End Sub

    ''' <summary>
    ''' Ends the server, unless it has ended on its own, and waits for the last of its output.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            mobjProcess.Kill()
        Catch ex As InvalidOperationException
        End Try
        mobjReader.Join()
    End Sub

End Class
