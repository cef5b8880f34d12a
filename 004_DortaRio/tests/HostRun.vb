Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Runs an add-in in stubs/OfficeHost against a fresh stubs/EbmsServer (both as programs) with a script of OfficeHost
''' commands, after signing in through the add-in's settings window. {dir} in the script is a new folder for the files;
''' atEnd reads the server once the host has ended.
''' </summary>
Public Module HostRun

    Public Function Run(host As String, addIn As String, script As String, Optional atEnd As Action(Of StubServer) = Nothing) As (Output As String, Server As String)
        Dim dir = Path.Combine(Path.GetTempPath(), "addin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim server As New StubServer()
        Dim output As String = Nothing
        Try
            File.WriteAllText(Path.Combine(dir, "script.txt"), String.Join(vbLf, "new", "click btnEditSettingsRibbon",
                "set modal textWebsite http://127.0.0.1:" & server.Port, "set modal textUserID JSMITH", "set modal textPassword Welcome1",
                "press modal Save", "wait 3000", "close", script.Replace("{dir}", dir), "quit"))
            Dim info As New ProcessStartInfo("mono", $"""{StubServer.Program("OfficeHost")}"" {host} ""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, addIn)}"" ""{Path.Combine(dir, "script.txt")}""") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = dir}
            info.EnvironmentVariables("MONO_IOMAP") = "all"
            info.EnvironmentVariables("XDG_CONFIG_HOME") = dir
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
