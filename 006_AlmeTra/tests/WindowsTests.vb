Imports System.Reflection
Imports Excel = Microsoft.Office.Interop.Excel

' The windows (built with -p:AlmeTraWindows=true): their checks, a combo's USISelectionChanged and what they write.
Public Class WindowsTests

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function Member(aobjForm As Object, astrName As String) As Object
        Return aobjForm.GetType().GetProperty(astrName, Flags).GetValue(aobjForm)
    End Function

    Private Shared Sub SetField(aobjForm As Object, astrName As String, aobjValue As Object)
        aobjForm.GetType().GetField(astrName, Flags).SetValue(aobjForm, aobjValue)
    End Sub

    Private Shared Function Invoke(aobjForm As Object, astrName As String) As Object
        Return aobjForm.GetType().GetMethod(astrName, Flags).Invoke(aobjForm, Nothing)
    End Function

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
        AddHandler lobjTimer.Tick, Sub()
                                       For Each lfrmOpen As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToArray()
                                           If lfrmOpen.GetType().Name = "MessageBoxForm" Then
                                               lstrShown = CStr(lfrmOpen.GetType().GetField("msgbox_text", Flags).GetValue(lfrmOpen))
                                               lfrmOpen.Close()
                                           End If
                                       Next
                                   End Sub
        lobjTimer.Start()
        aobjCheck()
        lobjTimer.Stop()
        Return lstrShown
    End Function

    Public Sub New()
        GetType(AddIns.AddInManager).GetProperty("Phrases").SetValue(Nothing, New AddIns.Dictionary.ExcelReportingDictionary())
    End Sub

    <Fact>
    Public Sub RetrievalRefusesAnEndPeriodBeforeTheBeginPeriod()
        Using lfrm As New wdEventRetrievals
            SetField(lfrm, "mblnGLEnabled", True)
            Periods(lfrm, "cboBegFYP", "202403")
            Periods(lfrm, "cboEndFYP", "202401")
            Dim lblnValid As Boolean = True
            Assert.Equal(USIOffice.Phrases.LookUp(1020), MessageOf(Sub() lblnValid = CBool(Invoke(lfrm, "ValidateRetrieval"))))
            Assert.False(lblnValid)
        End Using
    End Sub

    <Fact>
    Public Sub ComboSelectionChangeRunsTheWindowsHandler()
        Using lfrm As New wdEventPrompt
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
            Dim lblnValid As Boolean = True
            Assert.Equal(USIOffice.Phrases.LookUp(1129), MessageOf(Sub() lblnValid = CBool(Invoke(lfrm, "ValidateUpdate"))))
            Assert.False(lblnValid)
        End Using
    End Sub

    Private Shared Function NewWorkbook(ByRef aobjExcel As Excel.Workbook, Optional aobjType As AddIns.Constants.WorkbookType = AddIns.Constants.WorkbookType.Event) As USIWorkbook2
        aobjExcel = New Excel.Application().Workbooks.Add()
        NewWorkbook = New USIWorkbook2(aobjExcel)
        GetType(USIWorkbook2).GetProperty("Type").SetValue(NewWorkbook, aobjType)
        GetType(USIWorkbook2).GetMethod("LoadData", Flags).Invoke(NewWorkbook, {aobjExcel, True, "<Workbook TYPE=""EVA""><Defaults><Org>01</Org></Defaults></Workbook>"})
    End Function

    <Fact>
    Public Sub SheetDefaultsSavedIntoTheWorkbookTable()
        Dim lobjExcel As Excel.Workbook = Nothing
        Dim lobjWorkbook As USIWorkbook2 = NewWorkbook(lobjExcel, AddIns.Constants.WorkbookType.Tax)
        Using lfrm As New wdTaxDefaults
            lfrm.SetFormData(New SortedList From {{"OrgCode", "01"}, {"Mode", 2}, {"WorkbookDefaults", lobjWorkbook.WorkbookTable}, {"SheetDefaults", lobjWorkbook.WorkSheetsTable}, {"USIWorkbook", lobjWorkbook}})
            SetField(lfrm, "mstrCodeName", "USI_1")
            CType(Member(lfrm, "txtDesc"), System.Windows.Forms.TextBox).Text = "Tax sheet"
            Dim lblnSaved As Boolean
            Assert.Null(MessageOf(Sub() lblnSaved = CBool(Invoke(lfrm, "Save"))))
            Assert.True(lblnSaved)
        End Using
        Assert.Equal("Tax sheet", lobjWorkbook.WorkSheetsTable.Select("ID = 'USI_1'").Single()("Title"))
    End Sub

    <Fact>
    Public Sub RowRetrievalSavedWithItsRName()
        Dim lobjExcel As Excel.Workbook = Nothing
        Dim lobjWorkbook As USIWorkbook2 = NewWorkbook(lobjExcel, AddIns.Constants.WorkbookType.Financial)
        Using lfrm As New wdGLRetrievals
            SetField(lfrm, "mstrMode", [Enum].ToObject(lfrm.GetType().GetField("mstrMode", Flags).FieldType, 1))
            SetField(lfrm, "mobjUSIWorkbook", lobjWorkbook)
            SetField(lfrm, "mtblRows", lobjWorkbook.Rows)
            Dim ltblSources As New DataTable
            For Each lstrColumn As String In {"EV741_SOURCE", "EV741_DESC", "EV741_GROUP", "EV741_DISP_SEQ"}
                ltblSources.Columns.Add(lstrColumn)
            Next
            SetField(lfrm, "mtblSources", ltblSources)
            lfrm.GetType().GetMethod("CustomizeData", Flags).Invoke(lfrm, {New DataView(lobjWorkbook.Rows)})
            SetField(lfrm, "mrngActive", CType(lobjExcel.Application.ActiveSheet, Excel.Worksheet).Range("A5"))
            lfrm.GetType().GetProperty("ThisWorkbook", Flags).SetValue(lfrm, lobjExcel)
            Assert.Null(MessageOf(Sub() Invoke(lfrm, "AcceptChanges")))
            CType(Member(lfrm, "btnApply"), System.Windows.Forms.Button).Enabled = True
            Assert.Null(MessageOf(Sub() lfrm.GetType().GetMethod("Save", Flags).Invoke(lfrm, {False})))
        End Using
        Dim lstrID As String = CStr(lobjWorkbook.Rows.Select("Row = 5").Single()("ID"))
        Assert.StartsWith("R_", lstrID)
        Assert.Equal(lstrID, lobjExcel.Names.Item(lstrID).Name)
    End Sub

    <Fact>
    Public Sub TableDefinitionSavedForTheCell()
        Dim lobjExcel As Excel.Workbook = Nothing
        Dim lobjWorkbook As USIWorkbook2 = NewWorkbook(lobjExcel)
        Dim lobjSheet As Excel.Worksheet = CType(lobjExcel.Application.ActiveSheet, Excel.Worksheet)
        Using lfrm As New wdTableRetrievals
            SetField(lfrm, "mobjGARSAZAWorkbook", lobjWorkbook)
            SetField(lfrm, "mtblTables", lobjWorkbook.TableDefinitions)
            SetField(lfrm, "mrngRange", lobjSheet.Range("C3"))
            SetField(lfrm, "mstrCodeName", USIWorkbook2.GetCodeName(lobjSheet))
            lfrm.GetType().GetProperty("ThisWorkbook", Flags).SetValue(lfrm, lobjExcel)
            Invoke(lfrm, "LoadType")
            CType(Member(lfrm, "txtDesc"), System.Windows.Forms.TextBox).Text = "Events"
            CType(Member(lfrm, "txtSQL"), System.Windows.Forms.TextBox).Text = " SELECT 1 "
            Assert.True(CBool(Invoke(lfrm, "Save")))
        End Using
        Dim lrow As DataRow = lobjWorkbook.TableDefinitions.Select("Row = 3 AND Column = 3").Single()
        Assert.Equal({"Events", "SQL", "SELECT 1"}, {lrow("Title"), lrow("Type"), lrow("Text")})
    End Sub

End Class
