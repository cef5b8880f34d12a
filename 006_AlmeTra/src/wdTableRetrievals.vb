' Edits the SQL table definition attached to one worksheet cell, which is kept as a row in a
' DataTable supplied by the caller. SetFormData must run before the form loads, because Load reads
' the Excel application, workbook and table it stores. Load resolves the target cell from either a
' passed address or the active cell, then looks up that cell's row by sheet code name, column and
' row. OK passes control to Save, which updates, creates or deletes that row and then raises
' ReloadDefaults.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel

Partial Public Class wdTableRetrievals
    Inherits GARSAZAExcelBaseForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region "Class variables"
    ''' <summary>
    ''' Cell address from the caller, used as a Range reference only when mblnFromRetrievals is
    ''' True.
    ''' </summary>
    Private mstrCode As String
    Private mblnLoaded As Boolean            'Tells if the window was loaded.
    Private mblnFromRetrievals As Boolean
    ''' <summary>
    ''' Caller's DataTable of cell definitions keyed by Sheet, Column and Row; Save edits its rows
    ''' in place.
    ''' </summary>
    Private mtblTables As DataTable
    Private mstrNameSpace As String = Me.GetType.Namespace + "."
    Private mstrCodeName As String
    Private mstrRangeName As String
    Private mtblPeriods As DataTable
    ''' <summary>
    ''' Row for the current cell; it stays Nothing until LoadData finds one or Save creates one.
    ''' </summary>
    Private mobjRow As DataRow
    Private mintEvent As Integer
    Private mobjType As AddIns.Constants.WorkbookType
    Private mobjDocInfo As SortedList
    ''' <summary>
    ''' Maps each worksheet's code name to its tab name and is rebuilt on every load.
    ''' </summary>
    Private mobjSheetNames As Hashtable
    Private mstrBegFYP As String
    Private mstrEndFYP As String
    Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application
    Private mrngRange As Range
    Private mshSheet As Worksheet
    Private mobjGARSAZAWorkbook As GARSAZAWorkbook2
    Private mblnJobsAndEvents As Boolean
    Private mstrLegendWindowKey As String

    Private Const MsgMnuFile As Integer = 101
    Private Const MsgMnuFileClose As Integer = 102
    Private Const MsgMnuFileEditDictionary As Integer = 103
    Private Const MsgMnuFileSaveSettings As Integer = 104
    Private Const MsgMnuHelp As Integer = 105
    Private Const MsgMnuFileSendSettings As Integer = 106
    Private Const MsgMnuWindow As Integer = 107
    Private Const MsgMnuRecent As Integer = 108
    Private Const MsgMnuRecentAccount As Integer = 109
    Private Const MsgMnuRecentEvent As Integer = 110
    Private Const MsgMnuRecentOrder As Integer = 111

    'USIFORMSV2 Messages
    Private Const MsgC1TblMore As Integer = 140
    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Private Const MsgC1TblCustomizeReset As Integer = 143
    Private Const MsgC1TblCustomizeCustomize As Integer = 144
    Private Const MsgC1TblMoreMdiChildren As Integer = 145

    Private Const MsgTlbHelp As Integer = 150
    Private Const MsgTlbLegend As Integer = 151

    'Messages for confirmations (201 - 999). 
    Private Const MsgSaveChanges As Integer = 201
    Private Const MsgInfoChanged As Integer = 202
    Private Const MsgSQL As Integer = 203


#End Region
#Region "User events"
    Public Event ReloadDefaults As USIEventHandler

#End Region
#Region " Form overrides "
    Private Enum Mode
        WorkBook = 1
        Sheet
        Column
    End Enum

    Public Overrides Function CheckSecurity() As Boolean
        Return MyBase.CheckSecurity()
    End Function
    ''' <summary>
    ''' The "Code" key is optional; when it is present, Load targets that range instead of the
    ''' active cell.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        mstrOrgCode = aobjData("OrgCode").ToString()
        mobjDocInfo = aobjData.Item("DocInfo")

        mobjType = aobjData("Type")
        ThisApplication = aobjData("Application")
        ThisWorkbook = aobjData("Workbook")
        mobjGARSAZAWorkbook = aobjData("USIWorkbook")


        'See if it was called from the retrievals code.
        If aobjData.Contains("Code") Then mblnFromRetrievals = True : mstrCode = aobjData("Code")
        ' Window ID passed to LoadSettings when the form loads.
        mstrWindowID = "EX9033"
        mtblTables = aobjData("TableData")

    End Sub
    Public Overrides Sub BuildPhraseMap()

        'Confirmation messages.
        MapMessage(MsgSaveChanges, "Information has been changed but not saved.  Do you wish to save your changes?")
        MapMessage(MsgInfoChanged, "Apply Changes")
        MapMessage(MsgSQL, "SQL")
    End Sub

    Private Sub wdTableRetrievals_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objSpreadSheetFunctions As SpreadSheetFunctions
        Dim objItem As DictionaryEntry

        objSpreadSheetFunctions = New SpreadSheetFunctions
        Dim shSheet As Worksheet
        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"
        LoadSettings(mstrWindowID)

        mobjSheetNames = New Hashtable

        ' Hashtable.Add throws on a duplicate key, so two sheets that return the same code name
        ' would make the load fail.
        For Each shSheet In ThisApplication.Worksheets
            mobjSheetNames.Add(GARSAZAWorkbook2.GetCodeName(shSheet), shSheet.Name)
        Next

        objSpreadSheetFunctions.DocumentInfo = mobjDocInfo

        ' Picks the target cell: the range named by the caller's address, or else whatever cell is
        ' active in Excel.
        If mblnFromRetrievals Then
            mrngRange = ThisApplication.Range(mstrCode)
            mshSheet = mrngRange.Worksheet
        Else
            mrngRange = ThisApplication.ActiveCell
            mshSheet = ThisApplication.ActiveSheet
        End If

        ' The row lookup and Save key on this code name, not on the tab name.
        mstrCodeName = GARSAZAWorkbook2.GetCodeName(mshSheet)
        InitializeDisplay()
        LoadData()
        ' The flag is set only after LoadData, so selecting the stored type in the combo does not
        ' trigger ReloadDisplay during load.
        mblnLoaded = True

    End Sub

    Private Sub InitializeDisplay()
        LoadType()
    End Sub
    ''' <summary>
    ''' Fills the type combo with a single SQL entry, so SQL is the only type that can be chosen.
    ''' </summary>
    Private Sub LoadType()
        Dim tblType As New DataTable
        Dim objRow As DataRow

        tblType.Columns.Add("CODE")
        tblType.Columns.Add("DISPLAY")

        objRow = tblType.NewRow
        objRow.Item("CODE") = "SQL"
        objRow.Item("DISPLAY") = GARSAZAOffice.Phrases.LookUp(1138)
        tblType.Rows.Add(objRow)

        cboType.LoadComboBox(tblType, "SQL", False, False, False, False, "", "", True)
    End Sub
    Private Sub LoadData()
        Dim strDesc As String
        Dim aobjRows As DataRow()
        Dim strType As String

        ' An empty table skips the lookup and leaves mobjRow as Nothing.
        If mtblTables.Rows.Count > 0 Then
            Try
                ' For code name Sheet1 and cell C5 the filter is "Sheet = 'Sheet1' AND Column = 3
                ' AND Row = 5"; only the first match is used, and a filter error is treated as no
                ' match.
                aobjRows = mtblTables.Select("Sheet = '" & mstrCodeName & "' AND Column = " & mrngRange.Column & " AND Row = " & mrngRange.Row)
                If aobjRows.Length > 0 Then mobjRow = aobjRows(0)
            Catch ex As Exception
                mobjRow = Nothing
            End Try
        End If

        ' With no matching row the fields stay blank and Save will create a new row.
        If mobjRow IsNot Nothing Then 'Than get the information from that row.
            strType = StdFuncs.DenullString(mobjRow("Type"))
            cboType.SetSelectedValue(strType)
            strDesc = StdFuncs.DenullString(mobjRow("Title"))
            txtDesc.Text = strDesc
            strDesc = StdFuncs.DenullString(mobjRow("Text"))
            txtSQL.Text = strDesc
        End If
    End Sub

    ''' <summary>
    ''' Returns True on success; on any exception it logs, rolls back edits to the row and returns
    ''' False.
    ''' </summary>
    Private Function Save() As Boolean
        Try
            ' Delete only acts on an existing row; with no row nothing is removed, but
            ' ReloadDefaults is still raised.
            If chkDelete.Checked Then
                If mobjRow IsNot Nothing Then
                    mobjRow.Delete()
                    txtDesc.Text = ""
                    chkDelete.Checked = False
                End If
            Else
                ' When the cell has no row yet, a new one of kind "TABLE" is obtained from
                ' GetNewCell for this row and column before the fields are filled.
                If mobjRow Is Nothing Then mobjRow = GARSAZAWorkbook2.GetNewCell(ThisWorkbook, mobjGARSAZAWorkbook, mtblTables, mrngRange.Row, mrngRange.Column, "TABLE", Nothing)
                With mobjRow
                    .Item("Sheet") = mstrCodeName
                    .Item("Column") = mrngRange.Column
                    .Item("Row") = mrngRange.Row
                    .Item("Title") = txtDesc.Text
                    .Item("Type") = CStr(cboType.SelectedValue)
                    ' The SQL text is trimmed, while the title is stored as typed.
                    .Item("Text") = txtSQL.Text.Trim

                End With
            End If
            ' Listeners are told to reload after both deletes and updates.
            RaiseEvent ReloadDefaults(Me, Nothing)
            Return True
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
            ' RejectChanges undoes field assignments made to the row before the failure.
            If mobjRow IsNot Nothing Then mobjRow.RejectChanges()

        End Try
        Return False
    End Function

#End Region

#Region "UI events."
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The form closes only when the save succeeds, so the user can correct input after an
        ' error.
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub cboType_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As AlmeTra.USISelectionChangedEventArgs) Handles cboType.USISelectionChanged
        If mblnLoaded Then ReloadDisplay()
    End Sub

    ''' <summary>
    ''' Enables the SQL box only while the selected type is SQL.
    ''' </summary>
    Private Sub ReloadDisplay()
        Dim strSource As String
        strSource = StdFuncs.DenullString(cboType.SelectedValue)
        If strSource = "SQL" Then
            txtSQL.Enabled = True
        Else
            txtSQL.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Clearing AcceptButton means Enter while typing SQL does not click OK; Leave restores it.
    ''' </summary>
    Private Sub txtSQL_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSQL.Enter
        AcceptButton = Nothing
    End Sub
    Private Sub txtSQL_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSQL.Leave
        AcceptButton = btnOK
    End Sub
#End Region

#Region "Toolbar"
    Private Sub OpenLegend_click()
        OpenSupportedParameters()
    End Sub
    Private Sub OpenSupportedParameters()
        Dim blnExists As Boolean
        Dim aobjData As New SortedList
        Dim objBaseForm As GARSAZAExcelBaseForm

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            aobjData.Add("OrgCode", mstrOrgCode)
            aobjData.Add("ReportID", "USIEXL")

            ' The window manager reports through blnExists whether the legend window was already
            ' open, and its key is kept.
            objBaseForm = WindowManager.Ref().CreateFormForExcelAddin(GetType(wdReportNoteLegend), aobjData, blnExists, True, Nothing)
            mstrLegendWindowKey = objBaseForm.WindowKey
            ' Only a newly created legend is shown on top; an existing one is not reopened.
            If blnExists = False Then
                objBaseForm.TopMost = True
                WindowManager.Ref().OpenWindow(objBaseForm, False)
            End If
        Finally
            ' The cursor is restored in Finally, so it resets even if opening the legend throws.
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

#End Region
End Class
