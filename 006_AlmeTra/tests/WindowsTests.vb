Imports System.Reflection

' The windows (built with -p:AlmeTraWindows=true): their checks and a combo's USISelectionChanged.
Public Class WindowsTests

    ''' <summary>
    ''' Both visibilities are included because the windows' controls and methods, and the message
    ''' box's text field, are not all public; without the needed flag GetProperty or GetMethod
    ''' returns Nothing and the next call throws.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function Member(aobjForm As Object, astrName As String) As Object
        ' A misspelled name leaves GetProperty returning Nothing, so the test fails with a
        ' NullReferenceException rather than a clear assertion.
        Return aobjForm.GetType().GetProperty(astrName, Flags).GetValue(aobjForm)
    End Function

    Private Shared Function Invoke(aobjForm As Object, astrName As String) As Object
        ' Passing Nothing as the argument array only fits methods with no parameters; the return
        ' value comes back boxed, such as the Boolean of ValidateUpdate.
        Return aobjForm.GetType().GetMethod(astrName, Flags).Invoke(aobjForm, Nothing)
    End Function

    ''' <summary>
    ''' Fills the window's own combo with periods 202401 to 202403, whose CODE and DISPLAY are the
    ''' same, and selects astrSelected, so the window's handlers for that combo stay attached.
    ''' </summary>
    Private Shared Function Periods(aobjForm As Object, astrCombo As String, astrSelected As String) As USIComboBox
        Dim ltbl As New DataTable
        ltbl.Columns.Add("CODE") : ltbl.Columns.Add("DISPLAY")
        For Each lstrFYP As String In {"202401", "202402", "202403"}
            ltbl.Rows.Add(lstrFYP, lstrFYP)
        Next
        Dim lcbo As USIComboBox = CType(Member(aobjForm, astrCombo), USIComboBox)
        lcbo.LoadComboBox(ltbl, astrSelected, True, False, False, False, "CODE", "DISPLAY")
        Return lcbo
    End Function

    ''' <summary>Runs the check and returns the text of the message box it shows (closed by a timer).</summary>
    Private Shared Function MessageOf(aobjCheck As Action) As String
        Dim lstrShown As String = Nothing
        Dim lobjTimer As New System.Windows.Forms.Timer With {.Interval = 200}
        ' OpenForms is copied with ToArray first because closing a form changes the collection
        ' while it is being enumerated.
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lfrmOpen As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToArray()
                                           If lfrmOpen.GetType().Name = "MessageBoxForm" Then
                                               lstrShown = CStr(lfrmOpen.GetType().GetField("msgbox_text", Flags).GetValue(lfrmOpen))
                                               lfrmOpen.Close()
                                           End If
                                       Next
                                   End Sub
        lobjTimer.Start()
        ' The timer ticks on this same thread, so the Tick can only run inside the message box's
        ' modal loop; it closes the box there and lets aobjCheck return.
        aobjCheck()
        lobjTimer.Stop()
        ' Stays Nothing when no message box appeared, which makes the caller's Assert.Equal fail.
        Return lstrShown
    End Function

    Public Sub New()
        ' The Phrases property is Shared (set with a Nothing target), and xUnit builds a new
        ' instance for each test, so every test gets a fresh dictionary.
        GetType(AddIns.AddInManager).GetProperty("Phrases").SetValue(Nothing, New AddIns.Dictionary.ExcelReportingDictionary())
    End Sub

    <Fact>
    Public Sub ComboSelectionChangeRunsTheWindowsHandler()
        Using lfrm As New wdEventPrompt
            ' The end period is loaded first at 202401; moving the begin period to 202403 then
            ' leaves the end earlier than the begin, which the window must raise to 202403.
            Dim lcboEnd As USIComboBox = Periods(lfrm, "cboEndFYP", "202401")
            Dim lcboBeg As USIComboBox = Periods(lfrm, "cboBegFYP", "202401")
            Dim lblnRaised As Boolean
            AddHandler lcboBeg.USISelectionChanged, Sub(s, e) lblnRaised = True
            lcboBeg.SetSelectedValue("202403")
            Assert.True(lblnRaised)
            ' cboBegFYP_GARSAZASelectionChanged moves an earlier end period up to the new begin period.
            Assert.Equal("202403", CStr(lcboEnd.SelectedValue))
        End Using
    End Sub

    <Fact>
    Public Sub CellUpdateRefusedWithoutASource()
        Using lfrm As New wdCellUpdate
            ' Starting at True proves that ValidateUpdate itself returned False, since a check
            ' that never ran would leave the value True.
            Dim lblnValid As Boolean = True
            Assert.Equal(USIOffice.Phrases.LookUp(1129), MessageOf(Sub() lblnValid = CBool(Invoke(lfrm, "ValidateUpdate"))))
            Assert.False(lblnValid)
        End Using
    End Sub

    <Fact>
    Public Sub ColorComboLoadsIntegerCodesUnderItsEmptyFirstRow()
        ' A fresh table is built on each pass, so the cached load and the uncached load must each
        ' give the same two items from the same input.
        For Each lblnFromCache As Boolean In {False, True}
            Dim ltbl As New DataTable
            ltbl.Columns.Add("EV130_STATUS_CODE", GetType(Integer)) : ltbl.Columns.Add("EV130_STATUS_DESC")
            ltbl.Columns.Add("EV130_STS_COLOR", GetType(Integer)) : ltbl.Columns.Add("EV130_TXT_COLOR", GetType(Integer))
            ltbl.Rows.Add(5, "Open", 255, 0)
            Using lfrm As New System.Windows.Forms.Form, lcbo As New ColorComboBox
                lfrm.Controls.Add(lcbo)
                lcbo.LoadColorCombo(ltbl, Nothing, lblnFromCache)
                ' The empty first row comes ahead of the data, and status 5 with description Open
                ' is shown as "Open (5)".
                Assert.Equal({"", "Open (5)"}, lcbo.Items.Cast(Of DataRowView).Select(Function(r) CStr(r("Description"))))
            End Using
        Next
    End Sub

End Class
