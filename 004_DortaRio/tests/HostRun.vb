Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Runs an add-in in stubs/OfficeHost against a fresh stubs/EbmsServer (both as programs) with a script of OfficeHost
''' commands, after signing in through the add-in's settings window. {dir} in the script is a new folder for the files;
''' atEnd reads the server once the host has ended.
''' </summary>
Public Module HostRun

    Public Function Run(host As String, addIn As String, script As String, Optional atEnd As Action(Of StubServer) = Nothing) As (Output As String, Server As String)
        Return Launch(host, addIn, String.Join(vbLf, "new", "click btnEditSettingsRibbon", "set modal textWebsite http://127.0.0.1:{port}",
            "set modal textUserID JSMITH", "set modal textPassword Welcome1", "press modal Save", "wait 3000", "close", script), atEnd)
    End Function

    ''' <summary>Runs the whole script ({port} is the server's port, {dir} the new folder, which first gets copies of the files).</summary>
    Public Function Launch(host As String, addIn As String, script As String, Optional atEnd As Action(Of StubServer) = Nothing, Optional files As String() = Nothing) As (Output As String, Server As String)
        Dim dir = Path.Combine(Path.GetTempPath(), "addin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim server As New StubServer()
        Dim output As String = Nothing
        Try
            For Each file In If(files, {})
                IO.File.Copy(file, Path.Combine(dir, Path.GetFileName(file)))
            Next
            IO.File.WriteAllText(Path.Combine(dir, "script.txt"), script.Replace("{port}", CStr(server.Port)).Replace("{dir}", dir) & vbLf & "quit")
            Dim info As New ProcessStartInfo("mono", $"""{StubServer.Program("OfficeHost")}"" {host} ""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, addIn)}"" ""{Path.Combine(dir, "script.txt")}""") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = dir}
            info.EnvironmentVariables("MONO_IOMAP") = "all"
            info.EnvironmentVariables("XDG_CONFIG_HOME") = dir
            info.EnvironmentVariables("HOME") = dir
            Dim office = Process.Start(info)
            output = office.StandardOutput.ReadToEnd()
            office.WaitForExit()
            atEnd?.Invoke(server)
        Finally
            server.Dispose()
            Directory.Delete(dir, True)
        End Try
        Return (output, String.Join(vbLf, server.Output))
    End Function

End Module
