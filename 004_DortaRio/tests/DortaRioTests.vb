''' <summary>Jobs of the Excel add-in, run from its start in the stand-in Excel against the stub server.</summary>
Public Class DortaRioTests

    <Fact>
    Public Sub RibbonIsEnabledOnlyForAWorkbookCheckedOutToTheUser()
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "ribbon" & vbLf & "new" & vbLf & "save {dir}/S0000105.xlsx" & vbLf & "ribbon")
        Dim states = Regex.Matches(result.Output, "button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=(\w+)")
        Assert.Equal("True False", String.Join(" ", states.Cast(Of Match)().Select(Function(m) m.Groups(1).Value)))
    End Sub

    <Fact>
    Public Sub SaveToTheServerChecksTheWorkbookInAndOutAgain()
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "type A1 Budget" & vbLf & "click btnSaveToBratelinRibbon" & vbLf &
                         "press modal ""Save to Bratelin""" & vbLf & "wait 3000" & vbLf & "ribbon")
        Assert.Matches("POST CheckInDocument -> 200\s+GET CheckOutDocument -> 200", result.Server)
        Assert.Contains("button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=True", result.Output)
    End Sub

    <Fact>
    Public Sub ClosingWithCancelKeepsTheWorkbookOpen()
        Dim result = Run("excel", "DortaRio.dll", "new" & vbLf & "save {dir}/E0000102.xlsx" & vbLf & "close" & vbLf & "press modal Cancel" & vbLf & "wait 500")
        Assert.Contains("close cancelled", result.Output)
        Assert.DoesNotContain("CheckInDocument", result.Server)
    End Sub

End Class
