Imports ControlsExample
Imports System.Globalization
Imports System.Threading

''' <summary>
''' Each test puts its control on a form of its own that is shown, so the control gets a handle and
''' its events as in use. The date tests fix the culture to en-US so the mask reads month, day,
''' year.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' This subclass exposes protected members so the tests can drive the combo. Type sets the text
    ''' and then raises a key-up, which is what makes the combo filter.
    ''' </summary>
    Private Class TypingCombo : Inherits GARSAZAOfficeComboBox
        Public Sub Type(astrText As String)
            Text = astrText
            OnKeyUp(New KeyEventArgs(Keys.A))
        End Sub
        Public Sub EnterIt()
            OnEnter(EventArgs.Empty)
        End Sub
        ''' <summary>
        ''' This returns whether the combo handled Tab as a dialog key.
        ''' </summary>
        Public Function TabOut() As Boolean
            Return ProcessDialogKey(Keys.Tab)
        End Function
    End Class

    ''' <summary>
    ''' Each character goes through OnKeyPress, so digits and the +, - and T keys all take the
    ''' mask's own key handling.
    ''' </summary>
    Private Class TypingDateMask : Inherits USIDateMask
        Public Sub Type(astrKeys As String)
            For Each lchrKey As Char In astrKeys
                OnKeyPress(New KeyPressEventArgs(lchrKey))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Showing the form creates the control's handle. The caller's Using disposes the form together
    ''' with the control on it.
    ''' </summary>
    Private Shared Function Shown(aobjControl As Control) As Form
        Dim lfrmForm As New Form With {.ShowInTaskbar = False}
        lfrmForm.Controls.Add(aobjControl)
        lfrmForm.Show()
        Return lfrmForm
    End Function

    <Fact>
    Public Sub ComboFiltersWhatIsTypedAndReportsTheSelection()
        Dim lcboCombo As New TypingCombo
        Dim lobjSelected As Object = Nothing
        Using lfrmForm = Shown(lcboCombo)
            lcboCombo.Load(New List(Of City) From {New City With {.Code = "AMS", .Name = "Amsterdam"},
                New City With {.Code = "BER", .Name = "Berlin"}, New City With {.Code = "BRN", .Name = "Bern"}}, "Name", "Code")
            AddHandler lcboCombo.GARSAZASelectionChanged, Sub(s, e) lobjSelected = e.SelectedItem
            ' The data source is a DataView, so its rows reflect the current filter directly.
            Dim ldtvView = CType(lcboCombo.DataSource, DataView)

            lcboCombo.Type("Ber")
            ' Each row's name carries its code in parentheses. "Ber" matches Berlin and Bern but
            ' not Amsterdam.
            Assert.Equal({"Berlin (BER)", "Bern (BRN)"}, ldtvView.Cast(Of DataRowView).Select(Function(r) CStr(r("Name"))).ToArray())

            ' Nothing matches: only the blank placeholder row is left, with no error shown.
            lcboCombo.Type("xyz")
            Assert.Equal(1, ldtvView.Count)
            Assert.Equal("-9", CStr(ldtvView(0)("Code")))

            ' Setting the value by code raises the selection event, whose SelectedItem is the
            ' loaded City object.
            lcboCombo.SetSelectedValue("AMS")
            Assert.Equal("Amsterdam", CType(lobjSelected, City).Name)
        End Using
    End Sub

    <Fact>
    Public Sub DateMaskReadsTypedDigitsAndItsKeys()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Dim ldtmMask As New TypingDateMask
        Using lfrmForm = Shown(ldtmMask)
            ' Typing starts at position 0, so the eight digits fill the month, day and year in
            ' order.
            ldtmMask.SelectionStart = 0
            ldtmMask.Type("03152024")
            Assert.True(ldtmMask.IsValidDate)
            Assert.Equal(#3/15/2024#, ldtmMask.GetDate())
            Assert.Equal(1240315, ldtmMask.GetDateAsInteger())

            ' "+" moves the date from 15 to 16 March, and "T" then replaces it with today's date.
            ldtmMask.Type("+")
            Assert.Equal(#3/16/2024#, ldtmMask.GetDate())
            ldtmMask.Type("T")
            Assert.Equal(Today, ldtmMask.GetDate())
        End Using
    End Sub

    <Fact>
    Public Sub DateMaskKeysSeeTheDateShown()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Dim ldtmMask As New TypingDateMask
        Dim lblnValidShown As Boolean
        Using lfrmForm = Shown(ldtmMask)
            ' The handler records validity at each text change, so the assertion sees the state
            ' when the date was shown.
            AddHandler ldtmMask.TextChanged, Sub(s, e) lblnValidShown = ldtmMask.IsValidDate
            ldtmMask.Type("T")
            Assert.True(lblnValidShown)

            ' Month 13 is refused; the date shown stays valid, so + still moves it.
            ldtmMask.SetDate(#12/15/2024#)
            ' Position 1 is the month's second digit, so typing 3 there would turn 12 into 13.
            ldtmMask.SelectionStart = 1
            ldtmMask.Type("3+")
            Assert.Equal(#12/16/2024#, ldtmMask.GetDate())
        End Using
    End Sub

    <Fact>
    Public Sub DateMaskRefusesThe31stOfAThirtyDayMonth()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Dim ldtmMask As New TypingDateMask
        Using lfrmForm = Shown(ldtmMask)
            ldtmMask.SelectionStart = 0
            ' Month 04 and day 31 are typed from the start. The day is held at 30, the last day of
            ' April, and the untyped year reads 0000.
            ldtmMask.Type("0431")
            Assert.Equal("04/30/0000", ldtmMask.Text)
        End Using
    End Sub

    <Fact>
    Public Sub JsonHelpersRoundTripDateTimeInfo()
        ' The info is built from 10:00 UTC, and the round trip compares UniversalDateTime only.
        Dim lobjInfo As New DateTimeInfo(#6/1/2024 10:00:00 AM#, TimeZoneInfo.Utc)
        Dim lstrJson = USIOfficeJSON.ObjectToJSON(lobjInfo)
        Dim lobjBack = CType(USIOfficeJSON.JSONToObject(lstrJson, GetType(DateTimeInfo)), DateTimeInfo)

        Assert.Contains("UniversalDateTime", lstrJson)
        Assert.Equal(lobjInfo.UniversalDateTime, lobjBack.UniversalDateTime)
        ' 10:00 UTC in June is 05:00 in the database's zone (Central, daylight time).
        Assert.Equal(#6/1/2024 5:00:00 AM#, lobjInfo.USIDatabaseDateTime)
    End Sub

    <Fact>
    Public Sub JsonInsertSpaceKeepsCommasInsideValues()
        ' The first array value holds a comma, so it must come back as two items, not three.
        Dim lobjBack = CType(USIOfficeJSON.JSONToObjectInsertSpace("[""a,b"",""c""]", GetType(List(Of String))), List(Of String))
        Assert.Equal({"a,b", "c"}, lobjBack.ToArray())
    End Sub

    <Fact>
    Public Sub ComboEnteredWhileNarrowedKeepsTheSelectedItem()
        Dim lcboCombo As New TypingCombo
        Using lfrmForm = Shown(lcboCombo)
            lcboCombo.Load(New List(Of City) From {New City With {.Code = "AMS", .Name = "Amsterdam"},
                New City With {.Code = "BER", .Name = "Berlin"}, New City With {.Code = "BRN", .Name = "Bern"}}, "Name", "Code")
            lcboCombo.Type("Ber")
            ' With the list narrowed to Berlin and Bern, index 0 is Berlin. Entering the combo
            ' must keep that choice and not take the full list's first row.
            lcboCombo.SelectedIndex = 0
            lcboCombo.EnterIt()
            Assert.Equal("BER", lcboCombo.SelectedValue)
        End Using
    End Sub

    <Fact>
    Public Sub ComboTabbedOutWithUnmatchedTextStaysCleared()
        Dim lcboCombo As New TypingCombo
        Using lfrmForm = Shown(lcboCombo)
            ' The text box gives Tab somewhere to move the focus to.
            lfrmForm.Controls.Add(New TextBox)
            lcboCombo.Load(New List(Of City) From {New City With {.Code = "AMS", .Name = "Amsterdam"},
                New City With {.Code = "BER", .Name = "Berlin"}}, "Name")
            lcboCombo.Focus()
            lcboCombo.SelectedIndex = 1
            lcboCombo.EnterIt()
            ' No row matches this text, so after tabbing out the selection must be cleared to -1
            ' instead of staying on Berlin.
            lcboCombo.Text = "zzz"
            lcboCombo.TabOut()
            Assert.Equal(-1, lcboCombo.SelectedIndex)
        End Using
    End Sub

End Class
