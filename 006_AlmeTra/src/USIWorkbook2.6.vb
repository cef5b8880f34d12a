' Builds the add-in's in-memory model of a workbook and keeps it in step with Excel. It loads the
' source datamaps for the workbook type. It writes the retrieval XML to a text file and reads such
' a file back. It rebuilds Excel defined names from the Columns, Rows, Cells and Updates tables.
' An import checks the header line, hands the line after it to LoadData, clears names with the C_,
' R_ or RC_ prefix, and adds worksheets for any sheet ID the tables reference. It then adds one
' hidden name per row and resets the next-ID counters. Worksheets are matched to sheet IDs by code
' name through GetCurrentSheets.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations
Imports Microsoft.Office.Interop.Excel
Imports System.Web

Partial Public Class USIWorkbook2
  Implements INotifyPropertyChanged

  ''' <summary>
  ''' Reads Type and OrgCode, so the right datamaps are loaded only once Type has been set. Sources
  ''' holds rows flagged for retrieval and UpdateSources holds rows flagged for update, each limited
  ''' to active status.
  ''' </summary>
  Private Sub LoadSources()
    ' The data-source code follows the workbook type: GLPO (Financial) reads GL, Tax_Reporting (Tax) reads TX, and
    ' every other type reads EV.
    If Type = AddIns.Constants.WorkbookType.GLPO OrElse Type = AddIns.Constants.WorkbookType.Financial Then
      Sources = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.MRU, OrgCode, "EV741_SEL = 'GL' AND EV741_RETRIEVE = 'Y' AND EV741_RETRIEVE_STS = 'A'")
    ElseIf Type = AddIns.Constants.WorkbookType.Tax_Reporting OrElse Type = AddIns.Constants.WorkbookType.Tax Then
      'Load TX accounts only
      Sources = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.MRU, OrgCode, "EV741_SEL = 'TX' AND EV741_RETRIEVE = 'Y' AND EV741_RETRIEVE_STS = 'A'")
    Else
      Sources = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.MRU, OrgCode, "EV741_SEL = 'EV' AND EV741_RETRIEVE = 'Y' AND EV741_RETRIEVE_STS = 'A'")
    End If
    ' GLPO (Financial) and GLCF both update GL sources, so a GLCF workbook reads EV sources but updates GL
    ' ones.
    If Type = AddIns.Constants.WorkbookType.GLPO OrElse Type = AddIns.Constants.WorkbookType.Financial OrElse
      Type = AddIns.Constants.WorkbookType.GLCF Then
      UpdateSources = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.MRU, OrgCode, "EV741_SEL = 'GL' AND EV741_UPDATE = 'Y' AND EV741_UPDATE_STS = 'A'")
    Else
      UpdateSources = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.MRU, OrgCode, "EV741_SEL = 'EV' AND EV741_UPDATE = 'Y' AND EV741_UPDATE_STS = 'A'")
    End If

    ' Only GLPO and GLCF workbooks relabel their analysis sources; Financial loads GL sources
    ' above but skips this step.
    If Type = AddIns.Constants.WorkbookType.GLPO OrElse Type = AddIns.Constants.WorkbookType.GLCF Then
      Dim strDesc As String

      ' update Transaction Analysis Labels for JE210, JE211, JE212
      Dim objGL000 As DataRow = SpreadSheetFunctions.GetGLAnalysisLabelRow(OrgCode)
      ' If the organisation has no label row, or no update sources were loaded, the stored
      ' descriptions are left unchanged.
      If Not objGL000 Is Nothing AndAlso Not UpdateSources Is Nothing Then
        Dim ardrAccounts() As DataRow = UpdateSources.Select("EV741_SOURCE IN ('JE210','JE211','JE212')")
        'Modify accounts desc for GL accounts
        For Each drAccount As DataRow In ardrAccounts
          Select Case CStr(drAccount("EV741_SOURCE"))
            Case "JE210"
              ' For example, a label of "Freight" gives "Freight (TA 1)"; an empty label keeps the
              ' row's own EV741_DESC with no suffix.
              strDesc = StdFuncs.DenullString(objGL000("GL000_TA_LABEL_01"))
              If strDesc = String.Empty Then
                strDesc = StdFuncs.DenullString(drAccount("EV741_DESC"))
              Else
                strDesc &= " (TA 1)"
              End If
            Case "JE211"
              strDesc = StdFuncs.DenullString(objGL000("GL000_TA_LABEL_02"))
              If strDesc = String.Empty Then
                strDesc = StdFuncs.DenullString(drAccount("EV741_DESC"))
              Else
                strDesc &= " (TA 2)"
              End If
            Case "JE212"
              strDesc = StdFuncs.DenullString(objGL000("GL000_TA_LABEL_03"))
              If strDesc = String.Empty Then
                strDesc = StdFuncs.DenullString(drAccount("EV741_DESC"))
              Else
                strDesc &= " (TA 3)"
              End If
            Case Else
              strDesc = StdFuncs.DenullString(drAccount("EV741_DESC"))
          End Select
          ' Only the row in UpdateSources is rewritten; Sources is not relabelled here.
          drAccount("EV741_DESC") = strDesc
        Next
      End If
    End If

    ' Keying on the source code lets callers use Rows.Find by code; setting the key throws if the
    ' datamap holds duplicate codes.
    If Sources IsNot Nothing Then Sources.PrimaryKey = {Sources.Columns("EV741_SOURCE")}
    If UpdateSources IsNot Nothing Then UpdateSources.PrimaryKey = {UpdateSources.Columns("EV741_SOURCE")}
  End Sub

  ''' <summary>
  ''' Returns True when the model is not yet initialized, or when Excel's active workbook has the
  ''' same full name as the given one; otherwise it can show a message and returns False.
  ''' </summary>
  Private Function ThisWorkbookIsActive(
    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook,
    Optional ByVal ablnPrompt As Boolean = True) As Boolean

    If Not Initialized Then Return True
    ' With no usable active workbook, GetWorkbookFullName gives an empty string, so the comparison
    ' fails unless the given workbook's name is also empty.
    If GetWorkbookFullName(Globals.ThisAddIn.Application.ActiveWorkbook) = aobjWorkbook.FullName Then Return True

    If ablnPrompt Then
      MessageBox.Show("The EBMS options are available only for Spreadsheets opened through ")
    End If

    Return False
  End Function

  ''' <summary>
  ''' Guards the FullName call with IsConstructed and returns an empty string when the workbook is
  ''' not usable.
  ''' </summary>
  Public Shared Function GetWorkbookFullName(ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook) As String
    If IsConstructed(aobjWorkbook) Then
      Return aobjWorkbook.FullName
    End If

    Return String.Empty
  End Function

  ''' <summary>
  ''' Writes two parts to a file the user picks: a header line, then the retrieval XML. Any error,
  ''' including file access errors, is logged rather than rethrown.
  ''' </summary>
  Private Sub ExportRetrievals(
    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

    Dim strFileName As String = String.Empty
    Dim blnFileExists As Boolean
    Dim objWrite As FileStream
    Dim objSW As StreamWriter = Nothing


    Dim objUSIDocumentModel As USIDocumentModel
    Dim objDlg As OpenFileDialog
    Dim colMessage As SortedList

    objWrite = Nothing
    Try
      objUSIDocumentModel = USIOffice.InternalAccess.GetUSIDocumentModel(aobjWorkbook.Name, True)

      ' AndAlso binds tighter than OrElse, so each null test pairs with its own table's count.
      ' GetChanges returns Nothing when a table has no pending changes. A SpecialKey of 0, or any
      ' pending change, stops the export.
      If objUSIDocumentModel.SpecialKey = 0 _
        OrElse Not WorkSheetsTable.GetChanges Is Nothing AndAlso WorkSheetsTable.GetChanges.Rows.Count > 0 _
        OrElse Not Columns.GetChanges Is Nothing AndAlso Columns.GetChanges.Rows.Count > 0 _
        OrElse Not Cells.GetChanges Is Nothing AndAlso Cells.GetChanges.Rows.Count > 0 _
        OrElse Not TableDefinitions.GetChanges Is Nothing AndAlso TableDefinitions.GetChanges.Rows.Count > 0 _
        OrElse Not TableFields.GetChanges Is Nothing AndAlso TableFields.GetChanges.Rows.Count > 0 _
        OrElse Not Rows.GetChanges Is Nothing AndAlso Rows.GetChanges.Rows.Count > 0 _
        OrElse Not Updates.GetChanges Is Nothing AndAlso Updates.GetChanges.Rows.Count > 0 _
        Then
        MessageBox.Show(Phrases.MsgSaveChangesPrompt, Phrases.MsgSaveChanges, MessageBoxButtons.OK)
        Exit Sub
      End If


      ' CheckFileExists is False because the export may create a new file; only the folder has to
      ' exist.
      objDlg = New OpenFileDialog
      objDlg.Filter = Phrases.MsgTextFiles & "(*.txt;*.csv;*.tab;*.asc)|*.txt;*.csv;*.tab;*.asc|All files (*.*)|*.*"
      objDlg.Title = Phrases.MsgSelectExportFile
      objDlg.CheckFileExists = False
      objDlg.CheckPathExists = True
      objDlg.DefaultExt = ".TXT"
      If objDlg.ShowDialog = DialogResult.Cancel Then Exit Sub
      If objDlg.FileName.Trim <> String.Empty Then strFileName = objDlg.FileName
      If strFileName = String.Empty Then Exit Sub
      If strFileName.Trim = String.Empty Then
        MessageBox.Show(Phrases.MsgInvalidFileNamePrompt, Phrases.MsgInvalidFile, MessageBoxButtons.OK)
        Exit Sub
      End If
      ' blnFileExists becomes True only when the path does not exist, so the overwrite prompt
      ' below appears only for a file that is already there.
      If Not File.Exists(strFileName) Then blnFileExists = True

      If Not blnFileExists Then
        If MessageBox.Show(Phrases.MsgFileExistsPrompt & " " & strFileName & ". " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) = DialogResult.No Then
          Exit Sub
        End If
      End If

      colMessage = New SortedList
      colMessage.Add("OrgCode", objUSIDocumentModel.OrganizationCode)
      colMessage.Add("DocSeq", objUSIDocumentModel.SpecialKey)


      Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

      ' First Write the XML File.
      objWrite = New FileStream(strFileName, FileMode.Create, FileAccess.Write)

      objSW = New StreamWriter(objWrite, Encoding.Default)
      ' This header line is the one ImportRetrievals requires in the first nine characters of the
      ' file.
      objSW.WriteLine("EBMSEV740")
      objSW.Flush()


      ' The whole retrieval document goes out through one WriteLine, after the header.
      objSW.WriteLine(mobjRetrievalXML.OuterXml)
      objSW.Flush()

    Catch e As Exception
      Call ErrorHandler.LogException(e, True)
    Finally
      Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
      ' The stream is closed here only when the writer was created; closing the writer first
      ' flushes anything still buffered.
      If Not objSW Is Nothing Then
        objSW.Close()
        objWrite.Close()
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Rebuilds the model from a file written by ExportRetrievals. It then recreates the workbook
  ''' names and recomputes the ID counters. Errors are logged and the cursor is always reset.
  ''' </summary>
  Private Sub ImportRetrievals(
    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

    Dim strFileName As String = String.Empty
    Dim strLine As String = Nothing
    Dim intNext As Integer

    Try
      ' Confirmation is asked only when the model already holds rows; an empty model imports with
      ' no prompt.
      If WorkSheetsTable.Rows.Count > 0 OrElse Columns.Rows.Count > 0 OrElse
         Cells.Rows.Count > 0 OrElse Rows.Rows.Count > 0 OrElse
         Updates.Rows.Count > 0 OrElse
         TableDefinitions.Rows.Count > 0 OrElse TableFields.Rows.Count > 0 Then
        If MessageBox.Show(Phrases.MsgConfirmImport & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) <> DialogResult.Yes Then Exit Sub

      End If


      Dim objDlg As New OpenFileDialog
      objDlg.Filter = Phrases.MsgTextFiles & "(*.txt;*.csv;*.tab;*.asc)|*.txt;*.csv;*.tab;*.asc|All files (*.*)|*.*"
      objDlg.Title = Phrases.MsgSelectExportFile
      objDlg.CheckFileExists = False
      objDlg.CheckPathExists = True
      objDlg.DefaultExt = ".TXT"
      If objDlg.ShowDialog = DialogResult.Cancel Then Exit Sub
      ' If the dialog returns a blank name, strFileName stays empty, so the existence check below
      ' reports a missing file.
      If objDlg.FileName.Trim <> String.Empty Then strFileName = objDlg.FileName

      'make sure that the file exists
      If Not File.Exists(strFileName) Then
        MessageBox.Show(Phrases.MsgFileDoesNotExistPrompt, Phrases.MsgCannotImport, MessageBoxButtons.OK)
        Exit Sub
      End If

      Dim objRead As FileStream
      Try
        ' Only IOException is handled here; other open errors fall to the outer Catch.
        objRead = New FileStream(strFileName, FileMode.Open, FileAccess.Read)
      Catch ex As IOException
        'Exit this sub if an error occurs in creating a new FileStream object.
        MessageBox.Show(Phrases.MsgInvalidImportFile, Phrases.MsgCannotImport, MessageBoxButtons.OK)
        Exit Sub
      End Try
      Dim objSR As New StreamReader(objRead)
      Dim blnFirst As Boolean = True
      ' At most two lines are read. The first must begin with the header. The loop exits on the
      ' second line, leaving it in strLine. For a one-line file the loop ends on Peek, and strLine
      ' still holds the header line.
      While objSR.Peek >= 0
        strLine = objSR.ReadLine
        If strLine Is Nothing Then Exit While

        ' Mid returns the whole line when it is shorter than nine characters, so a short first
        ' line simply fails the comparison.
        Dim strRecType As String = Mid(strLine, 1, 9)

        If blnFirst AndAlso strRecType <> "EBMSEV740" Then
          'Invalid Import file
          objSR.Close()
          MessageBox.Show(Phrases.MsgInvalidImportFile, Phrases.MsgCannotImport, MessageBoxButtons.OK)
          Exit Sub
        End If

        If blnFirst = False Then Exit While
        blnFirst = False
      End While
      objSR.Close()

      Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlWait

      '-- Set up the Columns, Cells and spreadsheet information
      LoadData(aobjWorkbook, True, strLine)
      ' Names with the three prefixes are removed first, so names left from the previous model do
      ' not survive into the rebuilt one.
      ClearWorkbookNames(aobjWorkbook)
      Call LoadExcelReferences(aobjWorkbook)

      'Sync address to row,col
      SyncAddresses(aobjWorkbook)

      'Set next pointers (incase user adds columns,rows, formulas, etc...)
      NextColumn = GetNextID(Columns)
      ' Cells, Updates and TableDefinitions share NextCell. For example, next IDs of 40, 55 and 12
      ' leave NextCell at 55.
      NextRow = GetNextID(Rows)
      NextCell = GetNextID(Cells)

      intNext = GetNextID(Updates)
      If intNext > NextCell Then NextCell = intNext

      intNext = GetNextID(TableDefinitions)
      If intNext > NextCell Then NextCell = intNext

    Catch e As Exception
      Call ErrorHandler.LogException(e, True)
    Finally
      Globals.ThisAddIn.Application.Cursor = XlMousePointer.xlDefault
    End Try
  End Sub

  ''' <summary>
  ''' A For loop's upper bound is evaluated only once, so shrinking intCount does not move it. The
  ''' two Exit For tests below stop the loop by hand.
  ''' </summary>
  Private Sub ClearWorkbookNames(ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
    'Delete Excel Reference Names that are no longer related to this workbook.
    Dim intIndex As Integer
    Dim intCount As Integer = aobjWorkbook.Names.Count
    Dim strName As String

    For intIndex = 1 To intCount
      strName = aobjWorkbook.Names.Item(intIndex).Name
      If strName.StartsWith("C_") OrElse strName.StartsWith("R_") OrElse strName.StartsWith("RC_") Then
        'Clear it out!  This item is related to this workbook.
        CType(aobjWorkbook.Names.Item(intIndex), Microsoft.Office.Interop.Excel.Name).Delete()
        ' Modified July 1, 2009 
        ' Cloud version: table delete cascades thus updated the underline workbook.Names
        intIndex = intIndex - 1
        ' Stepping intIndex back makes the next pass revisit the same position, which the deletion
        ' has filled with the following name. Trace for [C_1, A]: delete at 1, index 0, count 1;
        ' the next pass reads A at 1, then index equals count and the loop exits.
        intCount = intCount - 1
      End If
      If intCount < 0 Then Exit For
      ' Exits once the last remaining position has been examined. This is needed because the For
      ' bound still holds the original count.
      If intIndex = intCount Then Exit For
    Next


  End Sub

  ''' <summary>
  ''' Checks the tables in a fixed order and shares one list of confirmed sheet IDs, so an ID found
  ''' for one table is skipped for later ones. TableFields is not checked. Exceeding the sheet limit
  ''' throws "InvalidImport", which ImportRetrievals logs.
  ''' </summary>
  Private Sub LoadExcelReferences(
    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

    Dim objSheets As SortedList
    Dim lst As New ArrayList

    objSheets = GetCurrentSheets(aobjWorkbook)

    'Create managed workbook sheets if needed.
    If Not CheckForWorksheet(aobjWorkbook, WorkSheetsTable, "ID", objSheets, lst) Then
      Throw New Exception("InvalidImport")
    End If
    If Not CheckForWorksheet(aobjWorkbook, Columns, "Sheet", objSheets, lst) Then
      Throw New Exception("InvalidImport")
    End If
    If Not CheckForWorksheet(aobjWorkbook, Rows, "Sheet", objSheets, lst) Then
      Throw New Exception("InvalidImport")
    End If
    If Not CheckForWorksheet(aobjWorkbook, Cells, "Sheet", objSheets, lst) Then
      Throw New Exception("InvalidImport")
    End If
    If Not CheckForWorksheet(aobjWorkbook, TableDefinitions, "Sheet", objSheets, lst) Then
      Throw New Exception("InvalidImport")
    End If
    If Not CheckForWorksheet(aobjWorkbook, Updates, "Sheet", objSheets, lst) Then
      Throw New Exception("InvalidImport")
    End If

    ' objSheets has been refreshed ByRef by every sheet CheckForWorksheet added, so the name
    ' lookups see the new sheets.
    Call LoadColumnsRowsCells(aobjWorkbook, objSheets)

  End Sub

  ''' <summary>
  ''' Ensures that a worksheet exists for each distinct value of astrField in the table. Example
  ''' with Sheet values S1, S1, S2 where only S1 exists: S1 is found and recorded, and the filter
  ''' then leaves only S2. A sheet is added and given code name S2, and the next filter leaves
  ''' nothing, so the result is True.
  ''' </summary>
  Private Function CheckForWorksheet(
    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook,
    ByVal atbl As DataTable,
    ByVal astrField As String,
    ByRef aobjSheets As SortedList,
    ByRef aobjValidSheets As ArrayList) As Boolean


    Dim strID As String
    Dim objWorksheet As Worksheet
    Dim strNotIn As String
    Dim obvw As New DataView(atbl, String.Empty, String.Empty, DataViewRowState.CurrentRows)


    If aobjValidSheets.Count > 0 Then
      strNotIn = astrField & " NOT IN " & StdFuncs.CreateInList(aobjValidSheets, True, True)
      obvw.RowFilter = strNotIn
    End If


    ' Each pass takes the first row whose ID is not yet in aobjValidSheets, so each distinct ID is
    ' handled once.
    Do While obvw.Count <> 0
      strID = CType(obvw(0).Item(astrField), String)
      ' The map is re-read after every add; the inner loop ends only when a sheet with this code
      ' name appears.
      Do While aobjSheets.Contains(strID) = False
        ' The limit counts sheets already present. Sheets added before a False return stay in the
        ' workbook.
        If aobjSheets.Count >= 30 Then Return False '-- Cannot have more then 30 Sheets in Workbook
        ' One new worksheet is added; with Before and After omitted, Excel places it before the
        ' active sheet.
        objWorksheet = CType(aobjWorkbook.Worksheets.Add(, , 1, ), Microsoft.Office.Interop.Excel.Worksheet)
        ' Modified July 1, 2009 for cloud version
        '  Set the Code Name so it matches the sheet ID
        SetCodeName(objWorksheet, strID)
        aobjSheets = GetCurrentSheets(aobjWorkbook)
      Loop

      'Update View Filters
      aobjValidSheets.Add(strID)
      strNotIn = astrField & " NOT IN " & StdFuncs.CreateInList(aobjValidSheets, True, True)
      obvw.RowFilter = strNotIn
    Loop


    Return True
  End Function

  ''' <summary>
  ''' Maps each worksheet's code name to its tab name. Chart sheets and other non-worksheet sheets
  ''' are skipped. SortedList.Add throws if two worksheets report the same code name.
  ''' </summary>
  Private Function GetCurrentSheets(
    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook) As SortedList

    Dim strSheet As String
    Dim strName As String
    Dim colSheets As New SortedList
    Dim objSheet As Object

    For Each objSheet In aobjWorkbook.Sheets
      If TypeOf objSheet Is Microsoft.Office.Interop.Excel.Worksheet Then
        Dim objWorksheet As Microsoft.Office.Interop.Excel.Worksheet = CType(objSheet, Microsoft.Office.Interop.Excel.Worksheet)

        strSheet = GetCodeName(objWorksheet)
        strName = objWorksheet.Name
        colSheets.Add(strSheet, strName)
      End If
    Next
    Return colSheets
  End Function

  ''' <summary>
  ''' For each row it turns the code name into the tab name and builds a formula such as ='Q1''s
  ''' Data'!$B$2 from sheet Q1's Data and address $B$2. It then adds the ID as a hidden name.
  ''' </summary>
  Private Sub LoadColumnsRowsCells(
    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook,
    ByVal aobjSheets As SortedList)

    Dim obvw As DataView
    Dim objRow As DataRowView
    Dim strSheet As String
    Dim strName As String
    Dim strAddress As String
    Dim objWorksheet As Worksheet
    Dim lstRef As ArrayList
    Dim ardr As DataRow()
    Dim strReference As String

    ' Unlike the sections below, Columns rows are added without a duplicate-ID check.
    ardr = DirectCast(Columns.Select(Nothing, Nothing, DataViewRowState.CurrentRows), DataRow())
    For Each dr As DataRow In ardr
      strSheet = CType(dr("Sheet"), String)
      strName = CType(dr("ID"), String)
      strAddress = CType(dr("Address"), String)

      ' CheckForWorksheet has already added a sheet for every Sheet value in Columns, Rows, Cells
      ' and Updates, so this lookup finds an entry.
      strSheet = CStr(aobjSheets(strSheet))
      objWorksheet = CType(aobjWorkbook.Worksheets.Item(strSheet), Microsoft.Office.Interop.Excel.Worksheet)

      ' Single quotes in the tab name are doubled because the name sits inside quotes in the
      ' reference.
      strReference = "='" & objWorksheet.Name.Replace("'", "''") & "'!" & strAddress
      aobjWorkbook.Names.Add(strName, strReference, False)
    Next

    obvw = New DataView(Rows, "", "", DataViewRowState.CurrentRows)
    lstRef = New ArrayList
    For Each objRow In obvw
      strSheet = CType(objRow("Sheet"), String)
      strName = CType(objRow("ID"), String)
      ' Only the first row with a given ID becomes a name; later rows with that ID are skipped.
      If lstRef.Contains(strName) Then Continue For 'Error !!!

      strAddress = CType(objRow("Address"), String)

      strSheet = CStr(aobjSheets(strSheet))
      objWorksheet = CType(aobjWorkbook.Worksheets.Item(strSheet), Microsoft.Office.Interop.Excel.Worksheet)

      strReference = "='" & objWorksheet.Name.Replace("'", "''") & "'!" & strAddress
      aobjWorkbook.Names.Add(strName, strReference, False)
      lstRef.Add(strName)
    Next

    obvw = New DataView(Cells, "", "", DataViewRowState.CurrentRows)
    ' lstRef is reset for Cells but not before Updates, so an Updates ID that matches a Cells ID
    ' is skipped.
    lstRef = New ArrayList
    For Each objRow In obvw
      strSheet = CType(objRow("Sheet"), String)
      strName = CType(objRow("ID"), String)
      If lstRef.Contains(strName) Then Continue For 'Error !!!

      strAddress = CType(objRow("Address"), String)

      strSheet = CStr(aobjSheets(strSheet))
      objWorksheet = CType(aobjWorkbook.Worksheets.Item(strSheet), Microsoft.Office.Interop.Excel.Worksheet)

      strReference = "='" & objWorksheet.Name.Replace("'", "''") & "'!" & strAddress
      aobjWorkbook.Names.Add(strName, strReference, False)
      lstRef.Add(strName)
    Next

    obvw = New DataView(Updates, String.Empty, String.Empty, DataViewRowState.CurrentRows)
    For Each objRow In obvw
      strSheet = CType(objRow("Sheet"), String)
      strName = CType(objRow("ID"), String)
      If lstRef.Contains(strName) Then Continue For 'Error !!!

      strAddress = CType(objRow("Address"), String)

      strSheet = CStr(aobjSheets(strSheet))
      objWorksheet = CType(aobjWorkbook.Worksheets.Item(strSheet), Microsoft.Office.Interop.Excel.Worksheet)

      strReference = "='" & objWorksheet.Name.Replace("'", "''") & "'!" & strAddress
      aobjWorkbook.Names.Add(strName, strReference, False)
      lstRef.Add(strName)
    Next

  End Sub

  Public Property Cells As DataTable
    Get
      Return _mtblCells
    End Get
    Private Set(value As DataTable)
      _mtblCells = value
    End Set
  End Property

  Public Property Columns As DataTable
    Get
      Return _mtblColumns
    End Get
    Private Set(value As DataTable)
      _mtblColumns = value
    End Set
  End Property

  Public Property DocInfo As SortedList
    Get
      Return _mobjDocInfo
    End Get
    Private Set(value As SortedList)
      _mobjDocInfo = value
    End Set
  End Property

  ''' <summary>
  ''' While False, ThisWorkbookIsActive treats every workbook as active.
  ''' </summary>
  Public Property Initialized As Boolean
    Get
      Return _mblnInitialized
    End Get
    Private Set(value As Boolean)
      _mblnInitialized = value
    End Set
  End Property

  ''' <summary>
  ''' After an import this holds the highest next ID of Cells, Updates and TableDefinitions.
  ''' </summary>
  Public Property NextCell As Integer
    Get
      Return _mintNextCell
    End Get
    Private Set(value As Integer)
      _mintNextCell = value
    End Set
  End Property

  Public Property NextColumn As Integer
    Get
      Return _mintNextColumn
    End Get
    Private Set(value As Integer)
      _mintNextColumn = value
    End Set
  End Property

  Public Property NextRow As Integer
    Get
      Return _mintNextRow
    End Get
    Private Set(value As Integer)
      _mintNextRow = value
    End Set
  End Property

  Public Property NextTag As Integer
    Get
      Return _mintNextTag
    End Get
    Private Set(value As Integer)
      _mintNextTag = value
    End Set
  End Property

  ''' <summary>
  ''' Read from AddInManager on every access; the class keeps no copy.
  ''' </summary>
  Public ReadOnly Property OrgCode As String
    Get
      Return AddIns.AddInManager.OrgCode
    End Get
  End Property

  Public Property Retrievals As DataTable
    Get
      Return _mtblRetrievals
    End Get
    Private Set(value As DataTable)
      _mtblRetrievals = value
    End Set
  End Property

  Public Property Rows As DataTable
    Get
      Return _mtblRows
    End Get
    Private Set(value As DataTable)
      _mtblRows = value
    End Set
  End Property

  ''' <summary>
  ''' Keyed by EV741_SOURCE once LoadSources has run and the table is not Nothing.
  ''' </summary>
  Public Property Sources As DataTable
    Get
      Return _mtblSources
    End Get
    Private Set(value As DataTable)
      _mtblSources = value
    End Set
  End Property

  ''' <summary>
  ''' Counted in the pending-change and import checks, but given no worksheet check in
  ''' LoadExcelReferences.
  ''' </summary>
  Public Property TableFields As DataTable
    Get
      Return _mtblTableFields
    End Get
    Private Set(value As DataTable)
      _mtblTableFields = value
    End Set
  End Property

  Public Property TableDefinitions As DataTable
    Get
      Return _mtblTableDefinitions
    End Get
    Private Set(value As DataTable)
      _mtblTableDefinitions = value
    End Set
  End Property

  Public Property TaxDrillDown As DataTable
    Get
      Return _mtblTaxDrillDown
    End Get
    Private Set(value As DataTable)
      _mtblTaxDrillDown = value
    End Set
  End Property

  ''' <summary>
  ''' The only property here whose setter raises PropertyChanged; LoadSources chooses its datamap
  ''' filters from this value.
  ''' </summary>
  Public Property Type As AddIns.Constants.WorkbookType
    Get
      Return _mobjType
    End Get
    Private Set(value As AddIns.Constants.WorkbookType)
      _mobjType = value
      RaisePropertyChanged("Type")
    End Set
  End Property

  Public Property Updates As DataTable
    Get
      Return _mtblUpdates
    End Get
    Private Set(value As DataTable)
      _mtblUpdates = value
    End Set
  End Property

  ''' <summary>
  ''' For GLPO and GLCF workbooks, the JE210–JE212 rows carry the organisation's analysis labels
  ''' rather than their stored descriptions.
  ''' </summary>
  Public Property UpdateSources As DataTable
    Get
      Return _mtblUpdateSources
    End Get
    Private Set(value As DataTable)
      _mtblUpdateSources = value
    End Set
  End Property

  Public Property WorkbookTable As DataTable
    Get
      Return _mtblWorkbook
    End Get
    Private Set(value As DataTable)
      _mtblWorkbook = value
    End Set
  End Property

  ''' <summary>
  ''' CheckForWorksheet matches this table's ID column against sheet code names, whereas the other
  ''' tables are matched by their Sheet column.
  ''' </summary>
  Public Property WorkSheetsTable As DataTable
    Get
      Return _mtblWorkSheets
    End Get
    Private Set(value As DataTable)
      _mtblWorkSheets = value
    End Set
  End Property

End Class
