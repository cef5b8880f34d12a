''' <summary>Jobs of the Word add-in, run from its start in the stand-in Word against the stub server.</summary>
Public Class QuavaVikTests

    ''' <summary>
    ''' Every test begins with this script: a new document with some text, saved as S0000101.docx in
    ''' the run's folder. The script ends in vbLf, so a test can append its own commands directly.
    ''' </summary>
    Private Const Template As String = "new" & vbLf & "type Dear customer," & vbLf & "save {dir}/S0000101.docx" & vbLf

    <Fact>
    Public Sub RibbonIsEnabledOnlyForADocumentCheckedOutToTheUser()
        ' The ribbon is printed twice: once for S0000101.docx and once for a second new document
        ' saved as S0000105.docx.
        Dim result = Run("word", "QuavaVik.dll", Template & "ribbon" & vbLf & "new" & vbLf & "save {dir}/S0000105.docx" & vbLf & "ribbon")
        ' The save button's state is captured from each ribbon printout. Joined in order as "True
        ' False", the states show the button enabled for the first document only.
        Dim states = Regex.Matches(result.Output, "button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=(\w+)")
        Assert.Equal("True False", String.Join(" ", states.Cast(Of Match)().Select(Function(m) m.Groups(1).Value)))
    End Sub

    <Fact>
    Public Sub PaneLoadsTheTemplateSourcesAndFiltersTheWildcards()
        ' The wait gives the pane time to load its sources from the server before the forms are
        ' listed. Typing "date" into the filter then narrows the wildcard list.
        Dim result = Run("word", "QuavaVik.dll", Template & "click btnShowSelectWildcards" & vbLf & "wait 1000" & vbLf & "forms TaskPane" & vbLf &
                         "set TaskPane txtWildcardFilter date" & vbLf & "forms TaskPane")
        Assert.Contains("cbSource ComboBox = ""Event Confirmation"" (3 items: Event Confirmation|Event Subject|Order Details)", result.Output)
        ' The pattern needs a 3-item list followed later by a 1-item list whose selection is
        ' "Event Start Date"; [\s\S]* spans the lines between the two dumps.
        Assert.Matches("lbWildcards ListBox \(3 items;[\s\S]*lbWildcards ListBox \(1 items; selected ""Event Start Date""\)", result.Output)
    End Sub

    <Fact>
    Public Sub InsertingAWildcardAddsAContentControlAndACustomXmlField()
        ' "Account Name" is inserted after "select 5". Then the document's content controls and
        ' custom XML parts are printed.
        Dim result = Run("word", "QuavaVik.dll", Template & "click btnShowSelectWildcards" & vbLf & "wait 1000" & vbLf & "set TaskPane lbWildcards ""Account Name""" & vbLf &
                         "select 5" & vbLf & "press TaskPane btnInsertWildcard" & vbLf & "controls" & vbLf & "parts")
        ' The control's tag and the XML field must name the same field, EV870_NAME, and the
        ' field's text is the wildcard's label between asterisks.
        Assert.Contains("tag=""USI|11|1|H|EV870_NAME"" title=""Event Confirmation""", result.Output)
        Assert.Contains("<field sourceId=""11"" sourceType=""1"" id=""3"" name=""EV870_NAME"" detailType=""H"">*Account Name*</field>", result.Output)
    End Sub

    <Fact>
    Public Sub SaveToTheServerChecksTheDocumentIn()
        Dim result = Run("word", "QuavaVik.dll", Template & "click btnSaveToBratelinRibbon" & vbLf & "press modal ""Save and Check In to Bratelin""" & vbLf & "wait 3000" & vbLf & "ribbon")
        ' On Word, saving to the server only checks the document in. It must not check it out
        ' again, and the save button ends disabled.
        Assert.Contains("POST CheckInDocument -> 200", result.Server)
        Assert.DoesNotContain("CheckOutDocument", result.Server)
        Assert.Contains("button btnSaveToBratelinRibbon: label=""Save to Bratelin"" enabled=False", result.Output)
    End Sub

    <Fact>
    Public Sub ClosingWithSaveAndCheckInChecksTheDocumentIn()
        ' Closing raises a modal prompt. Its "Save and Check In" button must check the document in
        ' and then let the document close.
        Dim result = Run("word", "QuavaVik.dll", Template & "close" & vbLf & "press modal ""Save and Check In to Bratelin""" & vbLf & "wait 3000")
        Assert.Contains("POST CheckInDocument -> 200", result.Server)
        Assert.Contains("closed S0000101.docx", result.Output)
    End Sub

    <Fact>
    Public Sub ClosingWithCancelKeepsTheWildcardsPane()
        Dim result = Run("word", "QuavaVik.dll", Template & "click btnShowSelectWildcards" & vbLf & "wait 1000" & vbLf & "close" & vbLf & "press modal Cancel" & vbLf & "wait 500" & vbLf & "panes")
        ' Only the output after the last "> panes" echo is searched, so the assertion reads the
        ' pane list printed by the final command after the cancelled close.
        Assert.Contains("SelectTemplateWildcards visible=True", result.Output.Substring(result.Output.LastIndexOf("> panes")))
    End Sub

    <Fact>
    Public Sub DocumentInformationListsTheDocumentsFields()
        ' press finds a label by its text, and reports a label the window lacks.
        Dim result = Run("word", "QuavaVik.dll", Template & "click btnDocumentInformationRibbon" & vbLf & "press modal ""Sequence: 101""" & vbLf &
                         "press modal ""Description: Event confirmation letter""" & vbLf & "press modal ""CheckedOutTo: JSMITH""" & vbLf & "press modal OK")
        ' Passing means no press raised an exception: each label text matches a field of the
        ' document, and the window is closed with OK.
        Assert.DoesNotContain("Exception", result.Output)
    End Sub

    <Fact>
    Public Sub RibbonCheckInChecksTheDocumentIn()
        ' Check-in from the ribbon posts to the server and then disables the check-in button
        ' itself.
        Dim result = Run("word", "QuavaVik.dll", Template & "click btnCheckInToBratelinRibbon" & vbLf & "wait 3000" & vbLf & "ribbon")
        Assert.Contains("POST CheckInDocument -> 200", result.Server)
        Assert.Contains("button btnCheckInToBratelinRibbon: label=""Save and Check In to Bratelin"" enabled=False", result.Output)
    End Sub

    <Fact>
    Public Sub ClickingIntoAWildcardSelectsItsSourceAndWildcard()
        ' Two wildcards are inserted from different sources. The cursor is then moved into the
        ' text and the pane printed, and this is repeated with "Order Details" chosen in between.
        Dim result = Run("word", "QuavaVik.dll", Template & "click btnShowSelectWildcards" & vbLf & "wait 1000" & vbLf & "set TaskPane lbWildcards ""Account Name""" & vbLf &
                         "select 5" & vbLf & "press TaskPane btnInsertWildcard" & vbLf & "set TaskPane cbSource ""Order Details""" & vbLf & "set TaskPane lbWildcards ""Order Number""" & vbLf &
                         "press TaskPane btnInsertWildcard" & vbLf & "select 10" & vbLf & "forms TaskPane" & vbLf &
                         "select 0" & vbLf & "select 10" & vbLf & "set TaskPane cbSource ""Order Details""" & vbLf & "forms TaskPane")
        ' The first dump must show the pane switched back to the "Event Confirmation" source with
        ' "Account Name" selected.
        Assert.Contains("cbSource ComboBox = ""Event Confirmation""", result.Output)
        Assert.Contains("lbWildcards ListBox (3 items; selected ""Account Name"")", result.Output)
        ' A second click into it, with the pane already showing its values, leaves the next source change loading.
        Assert.Contains("lbWildcards ListBox (1 items; selected """")", result.Output)
    End Sub

End Class
