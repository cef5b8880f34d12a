Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Runs an add-in in stubs/OfficeHost against a fresh stubs/EbmsServer (both as programs) with a script of OfficeHost
''' commands, after signing in through the add-in's settings window. {dir} in the script is a new folder for the files.
''' </summary>
Public Module HostRun

    Public Function Run(host As String, addIn As String, script As String) As (Output As String, Server As String)
        Dim root = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(root, "stubs", "OfficeHost"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c, "\"c))
        Loop
        Dim bin = "bin/" & New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory).Parent.Name & "/net48/"
        Dim dir = Path.Combine(Path.GetTempPath(), "addin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim server = Start(Path.Combine(root, "stubs/EbmsServer/" & bin & "EbmsServer.exe"), port.ToString(), dir)
        Try
            server.StandardOutput.ReadLine() ' listening
            File.WriteAllText(Path.Combine(dir, "script.txt"), String.Join(vbLf, "new", "click btnEditSettingsRibbon",
                "set modal textWebsite http://127.0.0.1:" & port, "set modal textUserID JSMITH", "set modal textPassword Welcome1",
                "press modal Save", "wait 3000", "close", script.Replace("{dir}", dir), "quit"))
            Dim office = Start(Path.Combine(root, "stubs/OfficeHost/" & bin & "OfficeHost.exe"),
                               $"{host} ""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, addIn)}"" ""{Path.Combine(dir, "script.txt")}""", dir)
            Dim output = office.StandardOutput.ReadToEnd()
            office.WaitForExit()
            Halt(server)
            Return (output, server.StandardOutput.ReadToEnd())
        Finally
            Halt(server)
            Directory.Delete(dir, True)
        End Try
    End Function

    ''' <summary>Ends a program that may already have ended on its own.</summary>
    Private Sub Halt(program As Process)
        Try
            program.Kill()
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Function Start(program As String, args As String, dir As String) As Process
        Dim info As New ProcessStartInfo("mono", $"""{program}"" {args}") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("XDG_CONFIG_HOME") = dir
        Return Process.Start(info)
    End Function

End Module
