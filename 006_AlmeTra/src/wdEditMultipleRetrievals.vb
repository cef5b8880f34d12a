' A dialog that applies one set of GL attribute values to many selected spreadsheet rows and cells
' at once. The caller passes the org code and three DataTables through SetFormData before the form
' loads. On Load the form fills twelve analysis-code lists, a Yes/No reverse combo, and lists for
' order department, GL account type, book and two dimensions. Each field has a checkbox that
' enables its control and decides whether that field is written. On OK, UpdateRecords copies the
' ticked values into the matching rows of the Rows or Cells table, skipping rows whose Source is
' excluded, then raises DataChanged so the caller can refresh.
Imports AddIns
Imports AddIns.DTO
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq

Public Class wdEditMultipleRetrievals

    ''' <summary>
    ''' Form level data
    ''' </summary>
    ''' <remarks></remarks>
    Private mtblSelected As DataTable
    ''' <summary>
    ''' Target tables that UpdateRecords edits in place. Entries whose Type is "R" are looked up in
    ''' mtblRows and all others in mtblCells, using Rows.Find with a string ID and an integer
    ''' Sequence. Both tables therefore need a two-column primary key in that order, or Find throws
    ''' and the apply fails.
    ''' </summary>
    Private mtblRows As DataTable
    Private mtblCells As DataTable


#Region " Constants for Language Translation... "

    ''' <summary>
    ''' Message ids for the translation layer. Only the ids mapped in BuildPhraseMap are given
    ''' default text in this class.
    ''' </summary>
    Private Const MsgMnuBaseFile As Integer = 101
    Private Const MsgMnuFileSaveSettings As Integer = 102
    Private Const MsgMnuFileEditDictionary As Integer = 103
    Private Const MsgMnuFileClose As Integer = 104

    Private Const MsgMnuBaseHelp As Integer = 105
    Private Const MsgTlbHelp As Integer = 110
    Private Const MsgMnuWindow As Integer = 111

    Private Const MsgMnuRecent As Integer = 112
    Private Const MsgMnuRecentAccount As Integer = 113
    Private Const MsgMnuRecentEvent As Integer = 114
    Private Const MsgMnuRecentOrder As Integer = 115
    Private Const MsgMnuFileSendSettings As Integer = 116

    Private Const MsgC1TblMore As Integer = 117

    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 118
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 119
    Private Const MsgC1TblCustomizeReset As Integer = 120
    Private Const MsgC1TblCustomizeCustomize As Integer = 121

    Private Const MsgC1TblMoreMdiChildren As Integer = 122

    Private Const MsgYes As Integer = 203
    Private Const MsgNo As Integer = 204
    Private Const MsgRequiredField As Integer = 205
    Private Const MsgSelectReversePrompt As Integer = 206

    Private Const MsgNone As Integer = 207
    Private Const MsgAll As Integer = 208
#End Region
    ''' <summary>
    ''' Properties that should be set before the form is forced to load.
    ''' </summary>
    ''' <param name="aobjData"></param>
    ''' <remarks>The sortedlist should contain a table for Rows and one for Cells</remarks>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        ' All four keys are read unconditionally, so the caller must supply OrgCode, Selected,
        ' Rows and Cells. The form's Load uses the org code and OK uses the tables, so this must
        ' run before the form is shown.
        mstrOrgCode = CStr(aobjData.Item("OrgCode"))
        mtblSelected = CType(aobjData.Item("Selected"), DataTable)
        mtblRows = CType(aobjData.Item("Rows"), DataTable)
        mtblCells = CType(aobjData.Item("Cells"), DataTable)

        mstrWindowID = "EX7317"
    End Sub
    

    ''' <summary>
    ''' Registers default English text against six of the message ids declared above.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMessage(MsgNo, "No")
        MapMessage(MsgYes, "Yes")
        MapMessage(MsgNone, "*NONE")
        MapMessage(MsgAll, "*ALL")
        MapMessage(MsgRequiredField, "Required Field")
        MapMessage(MsgSelectReversePrompt, "Please select a value for the Reverse field.")
    End Sub

    ''' <summary>
    ''' Raised once per successful apply, after every selected row has been processed, with Me as
    ''' sender and no event args. The caller can refresh its view from the shared Rows and Cells
    ''' tables.
    ''' </summary>
    Public Event DataChanged As USIEventHandler
    ''' <summary>
    ''' Runs on the form's own Load event, not on any combo event. It sets the menu codes first,
    ''' then loads settings, then fills the controls from lookups for the org code given to
    ''' SetFormData.
    ''' </summary>
    Private Sub cboReverse_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"

        LoadSettings()
        LoadControls()
    End Sub

    ''' <summary>
    ''' Fills every selection control on the form. First it fills the twelve analysis labels and
    ''' lists, then the Yes/No reverse combo, then order department, GL account type, book and the
    ''' two dimensions. The analysis, book and dimension lists bind DISPLAY as the shown text and
    ''' CODE as the value. UpdateRecords later reads each list through GetSelectedValues.
    ''' </summary>
    Private Sub LoadControls()


        Dim lstrHelp As String
        Dim marrAnalysisLabels As New ArrayList
        Dim ldtMultiBox As DataTable
        Dim ldtCodes As DataTable
        Dim lrowBlankRow As DataRow
        Dim ldtmOnHandGLAcctTypes As DataTable

        Dim ldtmGLBookDesignerCodes As DataTable
        Dim ldtmGLDimension01Codes As DataTable
        Dim ldtmGLDimension02Codes As DataTable


        Dim mobjEBMSSpreadSheet As New EBMSSpreadsheetDataModel
        Dim ldblCodes As New System.Collections.Generic.Dictionary(Of String, String)
        mobjEBMSSpreadSheet.strOrgCode = Me.OrgCode

        'This populates the GL Analysis Code labels for the current environment so that they match the labels whoever your login ID gets

        Dim ldrGLAnalysisLabels As DataRow = SpreadSheetFunctions.GetGLAnalysisLabelRow(Me.mstrOrgCode)
        ' This flag is set to True and never changed here, so the label block below always runs.
        ' The same True is also passed to every analysis-code lookup.
        Dim lblnGLAnalysisPullAll As Boolean = True

        ' Copies the first 18 fields of the label row. Only indexes 0 to 11 feed the twelve labels
        ' below. A DBNull field is not Nothing, but its ToString is an empty string, so it still
        ' gets the default label.
        For x As Integer = 0 To 17

            If ldrGLAnalysisLabels(x) Is Nothing Then
                marrAnalysisLabels.Add(String.Empty)
            Else
                marrAnalysisLabels.Add(ldrGLAnalysisLabels(x).ToString)
            End If

        Next

        If lblnGLAnalysisPullAll Then
            ' Each empty label falls back to phrase 1014 followed by its 1-based position, and
            ' every label gets a trailing colon. For example, if index 2 is empty, lblAnalysis03
            ' shows the phrase 1014 text, then " 3:".
            If CStr(marrAnalysisLabels(0)) = String.Empty Then marrAnalysisLabels(0) = USIOffice.Phrases.LookUp(1014) & " 1"
            lblAnalysis01.Text = CStr(marrAnalysisLabels(0)) & ":"
            If CStr(marrAnalysisLabels(1)) = String.Empty Then marrAnalysisLabels(1) = USIOffice.Phrases.LookUp(1014) & " 2"
            lblAnalysis02.Text = CStr(marrAnalysisLabels(1)) & ":"
            If CStr(marrAnalysisLabels(2)) = String.Empty Then marrAnalysisLabels(2) = USIOffice.Phrases.LookUp(1014) & " 3"
            lblAnalysis03.Text = CStr(marrAnalysisLabels(2)) & ":"
            If CStr(marrAnalysisLabels(3)) = String.Empty Then marrAnalysisLabels(3) = USIOffice.Phrases.LookUp(1014) & " 4"
            lblAnalysis04.Text = CStr(marrAnalysisLabels(3)) & ":"
            If CStr(marrAnalysisLabels(4)) = String.Empty Then marrAnalysisLabels(4) = USIOffice.Phrases.LookUp(1014) & " 5"
            lblAnalysis05.Text = CStr(marrAnalysisLabels(4)) & ":"
            If CStr(marrAnalysisLabels(5)) = String.Empty Then marrAnalysisLabels(5) = USIOffice.Phrases.LookUp(1014) & " 6"
            lblAnalysis06.Text = CStr(marrAnalysisLabels(5)) & ":"
            If CStr(marrAnalysisLabels(6)) = String.Empty Then marrAnalysisLabels(6) = USIOffice.Phrases.LookUp(1014) & " 7"
            lblAnalysis07.Text = CStr(marrAnalysisLabels(6)) & ":"
            If CStr(marrAnalysisLabels(7)) = String.Empty Then marrAnalysisLabels(7) = USIOffice.Phrases.LookUp(1014) & " 8"
            lblAnalysis08.Text = CStr(marrAnalysisLabels(7)) & ":"
            If CStr(marrAnalysisLabels(8)) = String.Empty Then marrAnalysisLabels(8) = USIOffice.Phrases.LookUp(1014) & " 9"
            lblAnalysis09.Text = CStr(marrAnalysisLabels(8)) & ":"
            If CStr(marrAnalysisLabels(9)) = String.Empty Then marrAnalysisLabels(9) = USIOffice.Phrases.LookUp(1014) & " 10"
            lblAnalysis10.Text = CStr(marrAnalysisLabels(9)) & ":"
            If CStr(marrAnalysisLabels(10)) = String.Empty Then marrAnalysisLabels(10) = USIOffice.Phrases.LookUp(1014) & " 11"
            lblAnalysis11.Text = CStr(marrAnalysisLabels(10)) & ":"
            If CStr(marrAnalysisLabels(11)) = String.Empty Then marrAnalysisLabels(11) = USIOffice.Phrases.LookUp(1014) & " 12"
            lblAnalysis12.Text = CStr(marrAnalysisLabels(11)) & ":"
        End If

        ' For each analysis slot n from 1 to 12, the lookup code is 130 + n. Slot 1 asks for "131"
        ' and slot 12 for "142". The slot number is also passed through.
        For lintCounter As Integer = 1 To 12
            lintCounter.ToString("00")
            lstrHelp = "GL" & (130 + lintCounter).ToString

            ldtCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(Me.mstrOrgCode, lblnGLAnalysisPullAll, CStr(130 + lintCounter).ToString, lintCounter)


            ldtMultiBox = ldtCodes


            ' Selects the multi-select control by counter, so each fetched table goes only to the
            ' list with the matching number. Every list uses the same bind arguments and the same
            ' phrases 1009 and 1010.
            Select Case CStr(lintCounter)
                Case "1"
                    mltAnalysis01.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "2"
                    mltAnalysis02.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "3"
                    mltAnalysis03.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "4"
                    mltAnalysis04.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "5"
                    mltAnalysis05.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "6"
                    mltAnalysis06.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "7"
                    mltAnalysis07.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "8"
                    mltAnalysis08.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "9"
                    mltAnalysis09.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "10"
                    mltAnalysis10.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "11"
                    mltAnalysis11.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
                Case "12"
                    mltAnalysis12.BindControl(ldtMultiBox.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
            End Select
        Next

        'populate reverse combo box
        ldtCodes = New DataTable
        'load columns
        ldtCodes.Columns.Add("CODE")
        ' Builds the reverse choices in memory: a blank row, then Y/Yes, then N/No.
        ldtCodes.Columns.Add("DISPLAY")

        'add a blank row
        lrowBlankRow = ldtCodes.NewRow
        ' The blank row's code is a single space. UpdateRecords trims the selected value, so this
        ' row counts as no selection when Reverse is ticked.
        lrowBlankRow.Item("CODE") = " "
        lrowBlankRow.Item("DISPLAY") = " "
        ldtCodes.Rows.Add(lrowBlankRow)
        'populate window
        lrowBlankRow = ldtCodes.NewRow
        lrowBlankRow.Item("CODE") = "Y"
        lrowBlankRow.Item("DISPLAY") = "Yes"
        ldtCodes.Rows.Add(lrowBlankRow)

        lrowBlankRow = ldtCodes.NewRow
        lrowBlankRow.Item("CODE") = "N"
        lrowBlankRow.Item("DISPLAY") = "No"
        ldtCodes.Rows.Add(lrowBlankRow)

        ' The " " argument points the combo at the blank row's code.
        cboReverse.LoadComboBox(ldtCodes, " ", False, False, False, False, "CODE", "DISPLAY", True)

        'ENH 1697
        'load order departments
        ldtmOnHandGLAcctTypes = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.OnHandModelFilters, Me.mstrOrgCode, String.Format("({0} = 'A' AND {1} = 'A')", Util.DataUtil.GetCompColumn("EV065_STATUS"), Util.DataUtil.GetCompColumn("EV065_ORD_DPT_STS")))
        ldtmOnHandGLAcctTypes.DefaultView.Sort = "EV065_DEPT_DESC"

        mltOrdHdrDept.BindControl(ldtmOnHandGLAcctTypes.DefaultView, "EV065_DEPT_DESC", "EV065_DEPT_CODE", "", True, True, True, "*NONE", False)

        'bind gl accts types from table
        ldtmOnHandGLAcctTypes = SpreadSheetFunctions.GetGLAccountTypes()
        mltGLAcctType.BindControl(ldtmOnHandGLAcctTypes.DefaultView, "GL004_DESC", "GL004_ACCT_TYPE", "", True, True, False, "*NONE", True)

        'Load books and set the state of Book based on the number of rows
        ldtmGLBookDesignerCodes = SpreadSheetFunctions.GetGLBooks(mstrOrgCode)
        ' With no books, the checkbox is disabled, so the user cannot tick it and UpdateRecords
        ' never writes Book. The list is still bound to the empty table.
        If ldtmGLBookDesignerCodes.Rows.Count = 0 Then chkBook.Enabled = False

        mltBook.BindControl(ldtmGLBookDesignerCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, "", False)

        'Load Dimension01 values and set the state of Dimension01 based on the number of rows
        ldtmGLDimension01Codes = SpreadSheetFunctions.GetGLDimension01Values(mstrOrgCode)
        ' Same rule as books: with no Dimension01 values, its checkbox is disabled and the field
        ' is never applied.
        If ldtmGLDimension01Codes.Rows.Count = 0 Then chkDimension01.Enabled = False

        mltDimension01.BindControl(ldtmGLDimension01Codes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, "", False)

        'Load Dimension02 values and set the state of Dimension02 based on the number of rows
        ldtmGLDimension02Codes = SpreadSheetFunctions.GetGLDimension02Values(mstrOrgCode)
        ' Same rule for Dimension02. An empty lookup disables its checkbox, so UpdateRecords
        ' always skips that column.
        If ldtmGLDimension02Codes.Rows.Count = 0 Then chkDimension02.Enabled = False

        mltDimension02.BindControl(ldtmGLDimension02Codes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, "", False)

    End Sub


    ''' <summary>
    ''' Each checkbox handler keeps its control's Enabled state equal to the checkbox. The same
    ''' checkbox later decides, in UpdateRecords, both whether the value is read and whether it is
    ''' written.
    ''' </summary>
    Private Sub chkReverse_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkReverse.CheckedChanged
        If chkReverse.Checked Then
            cboReverse.Enabled = True
        Else
            cboReverse.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the department multi-list only while the field is ticked. Unticking it leaves any
    ''' earlier selection in the list, but UpdateRecords then ignores it.
    ''' </summary>
    Private Sub chkOrdHdrDept_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkOrdHdrDept.CheckedChanged
        If chkOrdHdrDept.Checked Then
            mltOrdHdrDept.Enabled = True
        Else
            mltOrdHdrDept.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the GL account type list to match its checkbox.
    ''' </summary>
    Private Sub chkGLAcctType_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkGLAcctType.CheckedChanged
        If chkGLAcctType.Checked Then
            mltGLAcctType.Enabled = True
        Else
            mltGLAcctType.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the book list to match its checkbox. This handler cannot be reached from the UI when
    ''' LoadControls disabled the checkbox for an empty book table.
    ''' </summary>
    Private Sub chkBook_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkBook.CheckedChanged
        If chkBook.Checked Then
            mltBook.Enabled = True
        Else
            mltBook.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the Dimension01 list to match its checkbox.
    ''' </summary>
    Private Sub chkDimension01_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkDimension01.CheckedChanged
        If chkDimension01.Checked Then
            mltDimension01.Enabled = True
        Else
            mltDimension01.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the Dimension02 list to match its checkbox.
    ''' </summary>
    Private Sub chkDimension02_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkDimension02.CheckedChanged
        If chkDimension02.Checked Then
            mltDimension02.Enabled = True
        Else
            mltDimension02.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The analysis handlers are listed out of numeric order, but each one still pairs
    ''' chkAnalysisNN with mltAnalysisNN of the same number.
    ''' </summary>
    Private Sub chkAnalysis12_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis12.CheckedChanged
        If chkAnalysis12.Checked Then
            mltAnalysis12.Enabled = True
        Else
            mltAnalysis12.Enabled = False
        End If
    End Sub

    Private Sub chkAnalysis11_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis11.CheckedChanged
        If chkAnalysis11.Checked Then
            mltAnalysis11.Enabled = True
        Else
            mltAnalysis11.Enabled = False
        End If
    End Sub

    Private Sub chkAnalysis10_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis10.CheckedChanged
        If chkAnalysis10.Checked Then
            mltAnalysis10.Enabled = True
        Else
            mltAnalysis10.Enabled = False
        End If
    End Sub

    Private Sub chkAnalysis09_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis09.CheckedChanged
        If chkAnalysis09.Checked Then
            mltAnalysis09.Enabled = True
        Else
            mltAnalysis09.Enabled = False
        End If
    End Sub

    Private Sub chkAnalysis08_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis08.CheckedChanged
        If chkAnalysis08.Checked Then
            mltAnalysis08.Enabled = True
        Else
            mltAnalysis08.Enabled = False
        End If
    End Sub

    Private Sub chkAnalysis07_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis07.CheckedChanged
        If chkAnalysis07.Checked Then
            mltAnalysis07.Enabled = True
        Else
            mltAnalysis07.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables analysis list 3 to match its checkbox.
    ''' </summary>
    Private Sub chkAnalysis03_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis03.CheckedChanged
        If chkAnalysis03.Checked Then
            mltAnalysis03.Enabled = True
        Else
            mltAnalysis03.Enabled = False
        End If
    End Sub

    Private Sub chkAnalysis04_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis04.CheckedChanged
        If chkAnalysis04.Checked Then
            mltAnalysis04.Enabled = True
        Else
            mltAnalysis04.Enabled = False
        End If
    End Sub

    Private Sub chkAnalysis06_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis06.CheckedChanged
        If chkAnalysis06.Checked Then
            mltAnalysis06.Enabled = True
        Else
            mltAnalysis06.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables analysis list 5 to match its checkbox.
    ''' </summary>
    Private Sub chkAnalysis05_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis05.CheckedChanged
        If chkAnalysis05.Checked Then
            mltAnalysis05.Enabled = True
        Else
            mltAnalysis05.Enabled = False
        End If

    End Sub

    Private Sub chkAnalysis02_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis02.CheckedChanged
        If chkAnalysis02.Checked Then
            mltAnalysis02.Enabled = True
        Else
            mltAnalysis02.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enables analysis list 1 to match its checkbox.
    ''' </summary>
    Private Sub chkAnalysis01_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAnalysis01.CheckedChanged
        If chkAnalysis01.Checked Then
            mltAnalysis01.Enabled = True
        Else
            mltAnalysis01.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The form closes only when UpdateRecords returns True. Returning False for a blank reversal
    ''' value or a logged exception keeps the dialog open so the user can correct it.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If UpdateRecords() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Validates the reverse choice and collects the ticked field values once. It then applies them
    ''' to every selected entry found in the Rows or Cells table. It returns True on success,
    ''' including when nothing was ticked, and False after a validation message or a logged
    ''' exception.
    ''' </summary>
    Private Function UpdateRecords() As Boolean
        Dim strType As String
        Dim strID As String
        Dim strSource As String
        Dim drwUpdate As DataRow
        Dim AnyChanges As Boolean
        Dim Multiplier As Integer
        Dim intRow As Integer
        ' Unticked fields stay Nothing. They are never written, because every write below is gated
        ' by the same checkbox as the read.
        Dim strGLAcctAnalysis1 As String = Nothing
        Dim strGLAcctAnalysis2 As String = Nothing
        Dim strGLAcctAnalysis3 As String = Nothing
        Dim strGLAcctAnalysis4 As String = Nothing
        Dim strGLAcctAnalysis5 As String = Nothing
        Dim strGLAcctAnalysis6 As String = Nothing
        Dim strGLAcctAnalysis7 As String = Nothing
        Dim strGLAcctAnalysis8 As String = Nothing
        Dim strGLAcctAnalysis9 As String = Nothing
        Dim strGLAcctAnalysis10 As String = Nothing
        Dim strGLAcctAnalysis11 As String = Nothing
        Dim strGLAcctAnalysis12 As String = Nothing
        Dim strOrdHdrDept As String = Nothing
        Dim strGLAcctType As String = Nothing
        Dim strDimension01 As String = Nothing
        Dim strDimension02 As String = Nothing
        Dim strBook As String = Nothing


        ' This check runs before the Try, so the message is shown and focus goes back to the combo
        ' without any row being touched.
        If chkReverse.Checked Then
            If CStr(cboReverse.SelectedValue).Trim() = String.Empty Then
                Utils.MsgBox("Select Reversal Value", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1336))
                cboReverse.Focus()
                Return False
            End If
        End If


        Try
            'Retrieve values from the form
            If chkReverse.Checked OrElse chkAnalysis01.Checked OrElse chkAnalysis02.Checked OrElse chkAnalysis03.Checked _
                OrElse chkAnalysis04.Checked OrElse chkAnalysis05.Checked OrElse chkAnalysis06.Checked OrElse chkAnalysis07.Checked _
                OrElse chkAnalysis08.Checked OrElse chkAnalysis09.Checked _
                OrElse chkAnalysis10.Checked OrElse chkAnalysis11.Checked OrElse chkAnalysis12.Checked _
                OrElse chkOrdHdrDept.Checked OrElse chkGLAcctType.Checked _
                OrElse chkDimension01.Checked OrElse chkDimension02.Checked OrElse chkBook.Checked Then


                ' AnyChanges becomes True only when at least one checkbox is ticked. When none is,
                ' the loop and the DataChanged event are skipped, yet True is still returned and
                ' the form closes.
                AnyChanges = True


                If chkReverse.Checked Then
                    ' The reverse value maps to a sign. "Y" gives -1 and "N" gives 1, so choosing
                    ' Yes stores -1 in each eligible row's Multiplier. A blank value cannot reach
                    ' here because of the check above.
                    If CStr(cboReverse.SelectedValue) = "Y" Then
                        Multiplier = -1
                    Else
                        Multiplier = 1
                    End If
                End If

                If chkAnalysis01.Checked Then
                    ' Each selected value is fetched once, outside the row loop. Every eligible
                    ' row then gets the same string.
                    strGLAcctAnalysis1 = mltAnalysis01.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis02.Checked Then
                    strGLAcctAnalysis2 = mltAnalysis02.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis03.Checked Then
                    strGLAcctAnalysis3 = mltAnalysis03.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis04.Checked Then
                    strGLAcctAnalysis4 = mltAnalysis04.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis05.Checked Then
                    strGLAcctAnalysis5 = mltAnalysis05.GetSelectedValues(True, False, Nothing)
                End If


                If chkAnalysis06.Checked Then
                    strGLAcctAnalysis6 = mltAnalysis06.GetSelectedValues(True, False, Nothing)
                End If


                If chkAnalysis07.Checked Then
                    strGLAcctAnalysis7 = mltAnalysis07.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis08.Checked Then
                    strGLAcctAnalysis8 = mltAnalysis08.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis09.Checked Then
                    strGLAcctAnalysis9 = mltAnalysis09.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis10.Checked Then
                    strGLAcctAnalysis10 = mltAnalysis10.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis11.Checked Then
                    strGLAcctAnalysis11 = mltAnalysis11.GetSelectedValues(True, False, Nothing)
                End If

                If chkAnalysis12.Checked Then
                    strGLAcctAnalysis12 = mltAnalysis12.GetSelectedValues(True, False, Nothing)
                End If

                If chkOrdHdrDept.Checked Then
                    strOrdHdrDept = mltOrdHdrDept.GetSelectedValues(True, False, Nothing)
                End If

                If chkGLAcctType.Checked Then
                    strGLAcctType = mltGLAcctType.GetSelectedValues(True, False, Nothing)
                End If

                If chkBook.Checked Then
                    strBook = mltBook.GetSelectedValues(True, False, Nothing)
                End If

                If chkDimension01.Checked Then
                    strDimension01 = mltDimension01.GetSelectedValues(True, False, Nothing)
                End If

                If chkDimension02.Checked Then
                    strDimension02 = mltDimension02.GetSelectedValues(True, False, Nothing)
                End If

            End If

            If AnyChanges Then

                ' Each Selected row names its target by Type, ID and Sequence. Type "R" goes to
                ' the Rows table and any other Type goes to Cells.
                For Each row As DataRow In mtblSelected.Rows
                    strType = CStr(row.Item("Type"))
                    strID = CStr(row.Item("ID"))
                    intRow = CInt(row.Item("Sequence"))

                    If strType = "R" Then
                        drwUpdate = mtblRows.Rows.Find(New Object() {strID, intRow})
                    Else
                        drwUpdate = mtblCells.Rows.Find(New Object() {strID, intRow})
                    End If

                    ' Entries with no matching key are silently skipped.
                    If Not drwUpdate Is Nothing Then


                        ' A null Source is turned into an empty string, so it passes the test
                        ' below and the row is updated.
                        strSource = StdFuncs.DenullString(drwUpdate.Item("Source"))

                        ' Only rows with an empty Source, or a Source starting with GL, JE or BT
                        ' (by Utils.Mid from position 1 for 2 characters), are considered. For
                        ' example, "AR100" is left untouched here.
                        If strSource = String.Empty OrElse Utils.Mid(strSource, 1, 2) = "GL" _
                                OrElse Utils.Mid(strSource, 1, 2) = "JE" _
                                OrElse Utils.Mid(strSource, 1, 2) = "BT" Then


                            ' The empty Case branches exclude these exact Source codes from any
                            ' change. For example, "GL005" is left as is, while "GL003" or "BT100"
                            ' fall to Case Else and are updated.
                            Select Case strSource
                                Case "GL000"
                                Case "GL001"
                                Case "GL002"
                                Case "GL005"
                                Case "GL006"
                                Case "GL991"
                                Case "GL992"

                                Case "JE100"
                                Case "JE101"
                                Case "JE102"
                                Case "JE103"
                                Case "JE104"
                                Case "JE105"
                                Case "JE106"
                                Case "JE107"
                                Case "JE108"
                                Case "JE109"
                                Case "JE110"
                                Case "JE111"
                                Case "JE112"
                                Case "JE200"
                                Case "JE202"


                                ' Writes only the ticked fields, so unticked columns keep their
                                ' current values. Changes go straight into the shared DataTables,
                                ' and rows updated before an exception keep their new values.
                                Case Else
                                    If chkReverse.Checked Then
                                        drwUpdate.Item("Multiplier") = Multiplier
                                    End If

                                    If chkAnalysis01.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis1") = strGLAcctAnalysis1
                                    End If

                                    If chkAnalysis02.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis2") = strGLAcctAnalysis2
                                    End If

                                    If chkAnalysis03.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis3") = strGLAcctAnalysis3
                                    End If

                                    If chkAnalysis04.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis4") = strGLAcctAnalysis4
                                    End If

                                    If chkAnalysis05.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis5") = strGLAcctAnalysis5
                                    End If

                                    If chkAnalysis06.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis6") = strGLAcctAnalysis6
                                    End If

                                    If chkAnalysis07.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis7") = strGLAcctAnalysis7
                                    End If

                                    If chkAnalysis08.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis8") = strGLAcctAnalysis8
                                    End If

                                    If chkAnalysis09.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis9") = strGLAcctAnalysis9
                                    End If

                                    If chkAnalysis10.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis10") = strGLAcctAnalysis10
                                    End If

                                    If chkAnalysis11.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis11") = strGLAcctAnalysis11
                                    End If

                                    If chkAnalysis12.Checked Then
                                        drwUpdate.Item("GLAcctAnalysis12") = strGLAcctAnalysis12

                                    End If

                                    If chkOrdHdrDept.Checked Then
                                        drwUpdate.Item("OrdHdrDept") = strOrdHdrDept
                                    End If

                                    If chkGLAcctType.Checked Then
                                        drwUpdate.Item("GLAcctType") = strGLAcctType
                                    End If

                                    If chkBook.Checked Then
                                        drwUpdate.Item("Book") = strBook
                                    End If

                                    If chkDimension01.Checked Then
                                        drwUpdate.Item("Dimension01") = strDimension01
                                    End If

                                    If chkDimension02.Checked Then
                                        drwUpdate.Item("Dimension02") = strDimension02
                                    End If

                            End Select

                        End If

                    End If

                Next

                ' Raised once, after the whole loop, and only when at least one field was ticked.
                ' It fires even if no row was found or none passed the Source filter.
                RaiseEvent DataChanged(Me, Nothing)

            End If

            Return True

        Catch ex As Exception
            ' The exception is logged and the method falls through to return False, so the form
            ' stays open.
            ErrorHandler.LogException(ex, True)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Closes without touching the tables, because values are applied only inside UpdateRecords.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
