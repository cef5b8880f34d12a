''' <summary>Jobs of the Excel add-in, run from its start in the stand-in Excel against the stub server.</summary>
Public Class DortaRioTests

    <Fact>
    Public Sub RibbonIsEnabledOnlyForAWorkbookCheckedOutToTheUser()
        ' E0000102.xlsx and S0000105.xlsx are saved in turn, with the ribbon printed after each.
        ' The save button is expected to be enabled for the first workbook only.
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "ribbon" & vbLf & "new" & vbLf & "save {dir}/S0000105.xlsx" & vbLf & "ribbon")
        Dim states = Regex.Matches(result.Output, "button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=(\w+)")
        Assert.Equal("True False", String.Join(" ", states.Cast(Of Match)().Select(Function(m) m.Groups(1).Value)))
    End Sub

    <Fact>
    Public Sub SaveToTheServerChecksTheWorkbookInAndOutAgain()
        ' The typed cell gives the save something to send. The wait lets the check-in and the
        ' following check-out finish before the ribbon is printed.
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "type A1 Budget" & vbLf & "click btnSaveToBratelinRibbon" & vbLf &
                         "press modal ""Save to Bratelin""" & vbLf & "wait 3000" & vbLf & "ribbon")
        ' The order matters: the check-in must be followed by a check-out, so the workbook stays
        ' checked out and the button stays enabled, unlike the Word save, which only checks in.
        Assert.Matches("POST CheckInDocument -> 200\s+GET CheckOutDocument -> 200", result.Server)
        Assert.Contains("button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=True", result.Output)
    End Sub

    <Fact>
    Public Sub ClosingWithCancelKeepsTheWorkbookOpen()
        ' Cancel in the close prompt must keep the workbook open and send nothing to the server.
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "close" & vbLf & "press modal Cancel" & vbLf & "wait 500")
        Assert.Contains("close cancelled", result.Output)
        Assert.DoesNotContain("CheckInDocument", result.Server)
    End Sub

    <Fact>
    Public Sub SettingsWindowShowsTheWrongPasswordAndSignsInWithTheRightOne()
        ' The first Save, with a wrong password, leaves the sign-in unchanged, and the forms and
        ' ribbon are printed. The second Save, with the right password, signs in as the other
        ' user, after which the workbook is no longer savable.
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "click btnEditSettingsRibbon" & vbLf & "set modal textUserID MJONES" & vbLf &
                         "set modal textPassword wrong" & vbLf & "press modal Save" & vbLf & "wait 2000" & vbLf & "forms" & vbLf & "ribbon" & vbLf &
                         "set modal textPassword Summer22" & vbLf & "press modal Save" & vbLf & "wait 3000" & vbLf & "ribbon")
        Assert.Contains("labelStatus Label ""Your User ID or Password are incorrect.""", result.Output)
        ' JSMITH's workbook: on while the wrong password changed nothing, off once signed in as MJONES
        Dim states = Regex.Matches(result.Output, "button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=(\w+)")
        Assert.Equal("True False", String.Join(" ", states.Cast(Of Match)().Select(Function(m) m.Groups(1).Value)))
    End Sub

    ''' <summary>
    ''' The ribbon's Document Information opens the window on the workbook's own fields.
    ''' </summary>
    <Fact>
    Public Sub DocumentInformationListsTheWorkbooksOwnFields()
        ' "forms" dumps the open Document Information window before OK closes it, so its labels
        ' appear in the output.
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "click btnDocumentInformationRibbon" & vbLf & "forms" & vbLf & "press modal OK")
        Assert.Contains("labelDescription Label ""Description: Expo budget workbook""", result.Output)
        Assert.Contains("labelCheckedOutTo Label ""CheckedOutTo: JSMITH""", result.Output)
    End Sub

    <Fact>
    Public Sub CheckInLeavesTheWorkbookWithItsCellOnTheServer()
        ' This is filled by atEnd, which runs after the host process has exited but before the
        ' server is disposed, so the request reaches a live server.
        Dim stored As String = Nothing
        ' The callback fetches the workbook through the server's CheckOutDocument endpoint, with
        ' sequence 102, class E and the file name as query values.
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "type A1 ""Budget 2027""" & vbLf & "click btnCheckInToBratelinRibbon" & vbLf & "wait 2000" & vbLf & "ribbon",
                         Sub(server) stored = New Net.WebClient().DownloadString($"http://127.0.0.1:{server.Port}/DocumentServer/CheckOutDocument?astrEncryptedDocSeqkey=102&astrEncryptedDocClass=E&astrEncryptedLocation=E0000102.xlsx"))
        Assert.Contains("button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=False", result.Output)
        ' The response is JSON. Its Data string is Base64, and the decoded bytes are searched as
        ' UTF-8 text for the cell value typed before check-in.
        Dim data = Regex.Match(stored, """Data"":""([^""]*)""").Groups(1).Value
        Assert.Contains("value=""Budget 2027""", Text.Encoding.UTF8.GetString(Convert.FromBase64String(data)))
    End Sub

End Class
