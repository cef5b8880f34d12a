' Turns a workbook's stored or imported XML specification into DataTables describing workbook,
' sheet, column, row, cell, update and table settings, and hands those tables to retrieval forms.
' LoadData fills mobjRetrievalXML, then walks the Workbook, Worksheet, Columns, Rows and Cells
' nodes, building rows that GetDefaults, GetUpdates and GetTables add to the class's tables.
' ConvertSources rewrites Source codes in the Columns, Rows and Cells tables according to the
' workbook type. SetInitialWorkbookValues adjusts the first WorkbookTable row. OpenRetrievals and
' OpenSpecifications pass the same table instances to a form chosen by type.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports AddIns
Imports AddIns.Constants
Imports AddInManager
Imports MicrosoftIntergrationDTOs
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations

Partial Public Class USIWorkbook2 : Implements INotifyPropertyChanged

    ''' <summary>
    ''' With ablnImport True, astrImport must hold a complete XML document. Otherwise the
    ''' specification comes from the document model looked up by the workbook's name, and the
    ''' existing table instances are reused rather than replaced.
    ''' </summary>
    Private Sub LoadData(ByVal aobjWorkbook As Excel.Workbook, ByVal ablnImport As Boolean, Optional ByVal astrImport As String = "")

        Dim objSheetRow As DataRow = Nothing
        Dim objCellRow, objColRow, objRowRow, objTableRow As DataRow
        Dim objUpdateRow As DataRow = Nothing
        Dim objDataModel As Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.GARSAZADocumentModel = Nothing

        ' Import mode swaps in eight new empty tables before InitializeTables runs, so nothing
        ' from an earlier load carries over.
        If ablnImport Then
            mobjRetrievalXML.LoadXml(astrImport)

            WorkbookTable = New DataTable
            WorkSheetsTable = New DataTable
            Columns = New DataTable
            Rows = New DataTable
            Cells = New DataTable
            TableFields = New DataTable
            TableDefinitions = New DataTable
            Updates = New DataTable
        Else
            'Retrieve from library instead of setup table
            objDataModel = GARSAZAOffice.InternalAccess.GetGARSAZADocumentModel(aobjWorkbook.Name, True)
            ' A SpecialKey of 0 is treated as a new spreadsheet. The skeleton keeps an empty
            ' Defaults element, so GetDefaults still adds a workbook row whose TYPE is taken from
            ' _mstrDocSubject.
            If objDataModel.SpecialKey = 0 Then
                mobjRetrievalXML.LoadXml("<?xml version='1.0' encoding='utf-8' ?>" +
                                         " <Workbook TYPE=''><Defaults></Defaults> " +
                                         "</Workbook>")
                Dim node As Xml.XmlElement = mobjRetrievalXML.SelectSingleNode("Workbook")
                node.SetAttribute("TYPE", _mstrDocSubject)

                mblnNewSpreadsheet = True
            Else
                'Load specifications XML Into mobjRetrievalXml
                Dim objDataModel1 As New DTO.EBMSSpreadsheetDataModel
                ' The organisation code and special key are the query parameters for the named
                ' spec method.
                Dim dicParam = New Dictionary(Of String, String)
                dicParam.Add("orgCode", objDataModel.OrganizationCode)
                dicParam.Add("specKey", objDataModel.SpecialKey.ToString)

                objDataModel1.strMethodName = "GetEV740_SHEET_SPECSDataTable"
                objDataModel1.objQueryParams = dicParam
                mtblSpecs = GARSAZAOffice.InternalAccess.GetEV740_SHEET_SPECSDataTable(objDataModel1)

                ' Only the first returned row's EV740_SETTINGS text becomes the specification.
                ' When Nothing comes back, mobjRetrievalXML is not reloaded.
                If Not (mtblSpecs Is Nothing) Then mobjRetrievalXML.LoadXml(mtblSpecs.Rows(0)("EV740_SETTINGS").ToString)

            End If
        End If


        ' Must run before any NewRow call below. In import mode the tables are brand new, so the
        ' named columns assigned afterwards (Sheet, ID, Address and so on) have to come from here.
        InitializeTables(Me.Type, WorkbookTable, WorkSheetsTable, Columns, Rows, Cells, Updates, TableDefinitions, TableFields)


        objCellRow = Nothing
        'Process Workbook Defaults
        objSheetRow = WorkbookTable.NewRow
        ' The Workbook element must carry a TYPE attribute. Without it, .Value is read from
        ' Nothing and the exception is not caught in this method.
        objSheetRow("TYPE") = mobjRetrievalXML.SelectSingleNode("Workbook").Attributes("TYPE").Value
        ' The workbook row reaches WorkbookTable only if the Workbook element has a Defaults
        ' child.
        GetDefaults(mobjRetrievalXML.SelectSingleNode("Workbook"), WorkbookTable, objSheetRow)


        ' Each Worksheet's ID attribute keys its WorkSheetsTable row and is copied as Sheet into
        ' every column, row, cell, update and table row built beneath it.
        For Each objSheet As Xml.XmlNode In mobjRetrievalXML.SelectNodes("Workbook/Worksheet")
            'Process Sheet Defaults
            objSheetRow = WorkSheetsTable.NewRow
            objSheetRow.Item("ID") = objSheet.Attributes("ID").Value
            GetDefaults(objSheet, WorkSheetsTable, objSheetRow)

            'Process Column Data
            For Each objColumn As Xml.XmlNode In objSheet.SelectNodes("Columns/Column")
                objColRow = Columns.NewRow
                objColRow.Item("Sheet") = objSheet.Attributes("ID").Value
                objColRow.Item("ID") = objColumn.Attributes("ID").Value

                ' A missing Address attribute or a GetRange failure leaves Address (and Column)
                ' unset, but the row is still passed to GetDefaults.
                Try
                    If ablnImport Then
                        objColRow.Item("Address") = objColumn.Attributes("Address").Value
                    Else
                        objColRow.Item("Address") = GetRange(objColRow.Item("ID"), Nothing).Address
                        ' Column numbers are filled only when reading from the live workbook;
                        ' imported columns carry just the XML Address.
                        objColRow.Item("Column") = GetRange(objColRow.Item("ID"), Nothing).Column
                    End If
                Catch objException As Exception

                End Try

                GetDefaults(objColumn, Columns, objColRow)
            Next

            'Get Row Data
            For Each objRow As Xml.XmlNode In objSheet.SelectNodes("Rows/Row")
                ' One Rows entry is made per Sequence child. A Row node with three Sequence
                ' elements gives three entries sharing Sheet, ID and Address and differing only in
                ' Sequence; a Row with no Sequence gives none.
                For Each objObject As Xml.XmlNode In objRow.SelectNodes("Sequence")
                    objRowRow = Rows.NewRow
                    objRowRow.Item("Sheet") = objSheet.Attributes("ID").Value
                    objRowRow.Item("ID") = objRow.Attributes("ID").Value
                    objRowRow.Item("Sequence") = objObject.Attributes("ID").Value

                    Try
                        If ablnImport Then
                            objRowRow.Item("Address") = objRow.Attributes("Address").Value
                        Else
                            objRowRow.Item("Address") = GetRange(objRowRow.Item("ID"), Nothing).Address
                        End If
                        ' The row number comes from GetRange in both modes. In import mode the XML
                        ' Address is already stored if this lookup throws.
                        objRowRow.Item("Row") = GetRange(objRowRow.Item("ID"), Nothing).Row
                    Catch objException As Exception

                    End Try

                    ' Defaults are read from the Sequence element, not from its parent Row
                    ' element.
                    GetDefaults(objObject, Rows, objRowRow)
                Next
            Next

            'Get Cell Data
            For Each objCell As Xml.XmlNode In objSheet.SelectNodes("Cells/Cell")
                'get default values for cell
                For Each objObject As Xml.XmlNode In objCell.SelectNodes("Sequence")
                    ' Cells follow the same one-entry-per-Sequence rule as rows, keyed by Sheet,
                    ' cell ID and Sequence.
                    objCellRow = Cells.NewRow
                    objCellRow.Item("Sheet") = objSheet.Attributes("ID").Value
                    objCellRow.Item("ID") = objCell.Attributes("ID").Value
                    objCellRow.Item("Sequence") = objObject.Attributes("ID").Value

                    Try

                        If ablnImport Then
                            objCellRow.Item("Address") = objCell.Attributes("Address").Value
                        Else
                            objCellRow.Item("Address") = GetRange(objCellRow.Item("ID"), Nothing).Address
                        End If
                        ' If the Column lookup throws, Row is left unset as well because the Try
                        ' block is abandoned.
                        objCellRow.Item("Column") = GetRange(objCellRow.Item("ID"), Nothing).Column
                        objCellRow.Item("Row") = GetRange(objCellRow.Item("ID"), Nothing).Row
                    Catch objException As Exception

                    End Try
                    GetDefaults(objObject, Cells, objCellRow)


                    'get default values for updates to cell
                    objUpdateRow = Updates.NewRow
                    objUpdateRow.Item("Sheet") = objSheet.Attributes("ID").Value
                    objUpdateRow.Item("ID") = objCell.Attributes("ID").Value
                    objUpdateRow.Item("Sequence") = objObject.Attributes("ID").Value

                    Try

                        If ablnImport Then
                            objUpdateRow.Item("Address") = objCell.Attributes("Address").Value
                        Else
                            objUpdateRow.Item("Address") = GetRange(objCellRow.Item("ID"), Nothing).Address
                        End If
                        objUpdateRow.Item("Column") = GetRange(objCellRow.Item("ID"), Nothing).Column
                        objUpdateRow.Item("Row") = GetRange(objCellRow.Item("ID"), Nothing).Row
                    Catch objException As Exception

                    End Try
                    GetUpdates(objObject, Updates, objUpdateRow)
                Next

                ' Table definitions are built once per Cell node rather than per Sequence, and are
                ' added only when the Cell has a Tables child.
                objTableRow = TableDefinitions.NewRow
                objTableRow.Item("Sheet") = objSheet.Attributes("ID").Value
                objTableRow.Item("ID") = objCell.Attributes("ID").Value

                Try
                    If ablnImport Then
                        objTableRow.Item("Address") = objCell.Attributes("Address").Value
                    Else
                        objTableRow.Item("Address") = GetRange(objTableRow.Item("ID"), Nothing).Address
                    End If

                    objTableRow.Item("Column") = GetRange(objTableRow.Item("ID"), Nothing).Column
                    objTableRow.Item("Row") = GetRange(objTableRow.Item("ID"), Nothing).Row
                Catch objException As Exception

                End Try
                GetTables(objCell, TableDefinitions, objTableRow)
            Next


        Next
    End Sub
    ''' <summary>
    ''' Gathers the distinct source codes the business-unit datamap returns for this type's filter.
    ''' It then replaces the Source of every Columns, Rows and Cells row whose value is in that list
    ''' and has an entry in htbl_Sources.
    ''' </summary>
    Private Sub ConvertSources()
        Dim listNewSources As New ArrayList
        Dim htbl_Sources As Hashtable = New Hashtable
        Try
            Select Case Type
                Case Constants.WorkbookType.GeneralLedger, Constants.WorkbookType.Financial
                    ' General ledger and financial workbooks take rows marked 'EV' and exclude the
                    ' 'GL' source.
                    Dim tblGLSources As DataTable = GARSAZAOffice.InternalAccess.GetTableDatamap(Constants.TableDatamaps.GARSAZABusinessUnits, OrgCode, "EV741_SEL = 'EV' AND EV741_SOURCE <> 'GL'")
                    For Each row As DataRow In tblGLSources.Rows
                        Dim strColSource As String = DenullString(row("EV741_SOURCE"))
                        ' ArrayList.Contains keeps the list free of duplicates so the IN clause
                        ' lists each code once.
                        If Not listNewSources.Contains(strColSource) Then listNewSources.Add(strColSource)
                    Next

                    ' The map for these types points in the opposite direction to the Case Else
                    ' map. Hashtable.Add throws on a repeated key, so each key may appear only
                    ' once per branch.
                    htbl_Sources.Add("SS100", "GL002")
                    htbl_Sources.Add("SS120", "GL990")
                    htbl_Sources.Add("SS121", "GL991")
                    htbl_Sources.Add("SS130", "GL005")
                    htbl_Sources.Add("SS131", "GL006")
                    htbl_Sources.Add("SS140", "GL001")
                Case Constants.WorkbookType.TaxMiningER
                    ' This type leaves every Source value unchanged.
                    Return
                Case Else
                    ' All other types take rows marked 'GL' and exclude the 'EV' source.
                    Dim tblGLSources As DataTable = GARSAZAOffice.InternalAccess.GetTableDatamap(Constants.TableDatamaps.GARSAZABusinessUnits, OrgCode, "EV741_SEL = 'GL' AND EV741_SOURCE <> 'EV'")
                    For Each row As DataRow In tblGLSources.Rows
                        Dim strColSource As String = DenullString(row("EV741_SOURCE"))
                        If Not listNewSources.Contains(strColSource) Then listNewSources.Add(strColSource)
                    Next

                    htbl_Sources.Add("GL002", "SS100")
                    htbl_Sources.Add("GL990", "SS120")
                    htbl_Sources.Add("GL991", "SS121")
                    htbl_Sources.Add("GL005", "SS130")
                    htbl_Sources.Add("GL006", "SS131")
                    htbl_Sources.Add("GL001", "SS140")

                    ' These extra entries exist only in this branch, so codes such as GL010 are
                    ' converted only for types outside the first two cases.
                    htbl_Sources.Add("GL010", "JE010")
                    htbl_Sources.Add("GL020", "JE012")
                    htbl_Sources.Add("GL110", "JE020")
                    htbl_Sources.Add("GL120", "JE022")
                    htbl_Sources.Add("GL030", "BT010")
                    htbl_Sources.Add("GL040", "BT012")
                    htbl_Sources.Add("GL130", "BT020")
                    htbl_Sources.Add("GL140", "BT022")

                    htbl_Sources.Add("GL070", "BT030")
                    htbl_Sources.Add("GL080", "BT032")
                    htbl_Sources.Add("GL170", "BT040")
                    htbl_Sources.Add("GL180", "BT042")
            End Select

            ' When the datamap yields no sources, the tables are left untouched.
            If IsNotConstructed(listNewSources) OrElse listNewSources.Count = 0 Then Return

            ' Setting Source through the view removes the edited row from the filtered view, so
            ' the next row slides into position i. For example, with three mappable rows, i goes
            ' 0, back to -1, to 0 each time until Count reaches 0. The Count test is needed
            ' because the For bound was fixed before rows started leaving.
            Dim objColsView As New DataView(Columns, "Source IN " + CreateInList(listNewSources, True, True), String.Empty, DataViewRowState.CurrentRows)
            For i As Integer = 0 To objColsView.Count - 1
                If objColsView.Count = 0 OrElse i > objColsView.Count - 1 Then Exit For
                Dim rowView As DataRowView = objColsView.Item(i)
                If htbl_Sources.Contains(DenullString(rowView("Source"))) Then
                    rowView("Source") = CStr(htbl_Sources.Item(DenullString(rowView("Source"))))
                    ' Rows whose Source is in the list but has no map entry stay in view, and i
                    ' moves past them.
                    i -= 1
                End If
            Next

            Dim objRowView As New DataView(Rows, "Source IN " + CreateInList(listNewSources, True, True), String.Empty, DataViewRowState.CurrentRows)
            For i As Integer = 0 To objRowView.Count - 1
                If objRowView.Count = 0 OrElse i > objRowView.Count - 1 Then Exit For
                Dim rowView As DataRowView = objRowView.Item(i)
                If htbl_Sources.Contains(DenullString(rowView("Source"))) Then
                    rowView("Source") = CStr(htbl_Sources.Item(DenullString(rowView("Source"))))
                    i -= 1
                End If
            Next

            Dim objCellView As New DataView(Cells, "Source IN " + CreateInList(listNewSources, True, True), String.Empty, DataViewRowState.CurrentRows)
            For i As Integer = 0 To objCellView.Count - 1
                If objCellView.Count = 0 OrElse i > objCellView.Count - 1 Then Exit For
                Dim rowView As DataRowView = objCellView.Item(i)
                If htbl_Sources.Contains(DenullString(rowView("Source"))) Then
                    rowView("Source") = CStr(htbl_Sources.Item(DenullString(rowView("Source"))))
                    i -= 1
                End If
            Next
        Catch ex As Exception
            ' Any conversions made before the exception remain in the tables.
            Log.WriteLog(ex, "Error Converting Sources")
        End Try
    End Sub
    ''' <summary>
    ''' Expects WorkbookTable to hold at least one row, since Rows.Item(0) throws otherwise. Types
    ''' not tested here keep the values already loaded.
    ''' </summary>
    Private Sub SetInitialWorkbookValues()
        Dim objSheetRow As DataRow = WorkbookTable.Rows.Item(0)
        If Type = Constants.WorkbookType.GeneralLedger Then
            objSheetRow.Item("Org") = OrgCode
            objSheetRow.Item("UseTransInfo") = "X"
        End If
        If Type = Constants.WorkbookType.BenefitsAdmin Then
            ' For benefits admin, a document subject of "GL" clears UseTransInfo; any other
            ' subject sets "D".
            If _mstrDocSubject = "GL" Then
                objSheetRow.Item("UseTransInfo") = String.Empty
            Else
                objSheetRow.Item("UseTransInfo") = "D"
            End If
        End If
        If Type = Constants.WorkbookType.TaxMiningEE Then
            objSheetRow.Item("UseTransInfo") = "D"
        End If
    End Sub
    ''' <summary>
    ''' Adds arow to atbl only when aobjNode has a Defaults child. Otherwise the row made by the
    ''' caller stays detached and is dropped. Each child element's name chooses the column it fills.
    ''' </summary>
    Private Sub GetDefaults(ByVal aobjNode As Xml.XmlNode, ByVal atbl As DataTable, ByVal arow As DataRow)
        Dim objDefaults As Xml.XmlNode = aobjNode.SelectSingleNode("Defaults")

        If Not (objDefaults Is Nothing) Then
            For Each objNode As Xml.XmlNode In objDefaults
                Try
                    ' Each child element name must match a column of the table; unknown names are
                    ' skipped silently. InnerXml keeps entity escaping, so only ampersands are
                    ' restored here: "A &amp; B" becomes "A & B", but "&lt;" stays as it is.
                    arow(objNode.Name) = objNode.InnerXml.Replace("&amp;", "&")
                Catch objException As Exception

                End Try
            Next
            ' The row is added even if every child failed to match a column.
            atbl.Rows.Add(arow)
        End If
    End Sub
    ''' <summary>
    ''' Follows the GetDefaults pattern for an Updates child but stores InnerXml unchanged, so
    ''' "&amp;amp;" stays escaped here.
    ''' </summary>
    Private Sub GetUpdates(ByVal aobjNode As Xml.XmlNode, ByVal atbl As DataTable, ByVal arow As DataRow)
        Dim objUpdates As Xml.XmlNode = aobjNode.SelectSingleNode("Updates")

        If Not (objUpdates Is Nothing) Then
            For Each objNode As Xml.XmlNode In objUpdates
                Try
                    arow(objNode.Name) = objNode.InnerXml
                Catch objException As Exception

                End Try
            Next
            atbl.Rows.Add(arow)
        End If
    End Sub
    ''' <summary>
    ''' Copies each child of a Tables element into the column of the same name, then adds the row
    ''' once.
    ''' </summary>
    Private Sub GetTables(ByVal aobjNode As Xml.XmlNode, ByVal atbl As DataTable, ByVal arow As DataRow)
        Dim objTables As Xml.XmlNode = aobjNode.SelectSingleNode("Tables")
        Dim strText As String

        If Not (objTables Is Nothing) Then
            For Each objNode As Xml.XmlNode In objTables
                Try
                    Select Case objNode.Name
                        Case "Text"
                            ' Only Text elements get their angle brackets restored; "&amp;" stays
                            ' escaped here. Other elements keep their escaped InnerXml.
                            strText = objNode.InnerXml.Replace("&gt;", ">")
                            strText = strText.Replace("&lt;", "<")
                            arow(objNode.Name) = strText
                        Case Else
                            arow(objNode.Name) = objNode.InnerXml
                    End Select
                Catch objException As Exception

                End Try
            Next
            atbl.Rows.Add(arow)
        End If
    End Sub
    ''' <summary>
    ''' Returns quietly when the class is not initialised or the workbook is not active. Otherwise
    ''' it opens a retrieval form matched to Type.
    ''' </summary>
    Private Sub OpenRetrievals(ByVal aobjWorkbook As Excel.Workbook, ByVal ablnIsCellRetrieval As Boolean)
        Try
            Dim frmWorkflow As GARSAZAExcelBaseForm
            If Not Initialized Then Exit Sub
            If Not ThisWorkbookIsActive(aobjWorkbook, True) Then Exit Sub

            frmWorkflow = Nothing

            SyncAddresses(aobjWorkbook)

            Dim blnCancelled As Boolean
            ' SortedList.Add throws on a repeated key, so each parameter name may be added once.
            ' The DataTables are passed by reference, so the form works on the same instances this
            ' class holds.
            Dim objParams As New SortedList

            objParams.Add("Source", Sources)
            objParams.Add("Application", aobjWorkbook.Application)
            objParams.Add("Workbook", aobjWorkbook)
            objParams.Add("USIWorkbook", Me)
            objParams.Add("OrgCode", OrgCode)
            objParams.Add("Mode", ablnIsCellRetrieval)
            objParams.Add("WorkbookDefaults", WorkbookTable)
            objParams.Add("SheetDefaults", WorkSheetsTable)
            objParams.Add("ColumnDefaults", Columns)
            objParams.Add("RowDefaults", Rows)
            objParams.Add("CellDefaults", Cells)
            objParams.Add("DocInfo", DocInfo)
            objParams.Add("Type", Type)

            ' GL and financial workbooks, event-style types and tax types each get their own form.
            ' Any other type leaves frmWorkflow as Nothing, and the IsConstructed check then opens
            ' nothing.
            Select Case Type
                Case Constants.WorkbookType.GeneralLedger, Constants.WorkbookType.Financial
                    frmWorkflow = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdGLRetrievals), objParams, blnCancelled, True, Nothing)
                Case Constants.WorkbookType.BenefitsAdmin, Constants.WorkbookType.ERM, Constants.WorkbookType.TimeMgmt, Constants.WorkbookType.TaxMiningEE, Constants.WorkbookType.Event
                    frmWorkflow = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdEventRetrievals), objParams, blnCancelled, True, Nothing)
                Case Constants.WorkbookType.TaxMiningER, Constants.WorkbookType.Tax
                    frmWorkflow = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdTaxRetrievals), objParams, blnCancelled, True, Nothing)
                Case Else
                    frmWorkflow = Nothing
            End Select

            If ClassModule.IsConstructed(frmWorkflow) Then WindowManager.Ref.OpenWindow(frmWorkflow, True)

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub
    ''' <summary>
    ''' Opens the event list retrieval form over the current results, filtered by astrFilter.
    ''' </summary>
    Private Sub OpenSpecifications(ByVal aobjWorkbook As Excel.Workbook, ByVal astrFilter As String)
        Dim objFormFactory As GARSAZAExcelBaseForm
        Dim blnCancelled As Boolean
        Dim objParams As New SortedList


        Try
            If Not Initialized Then Exit Sub
            If Not ThisWorkbookIsActive(aobjWorkbook, True) Then Exit Sub

            SyncAddresses(aobjWorkbook)

            ' HandleRun is given one chance to produce Retrievals. If it still is not constructed,
            ' no form is opened.
            If Not IsConstructed(Retrievals) Then Me.HandleRun(aobjWorkbook)
            If Not IsConstructed(Retrievals) Then Exit Sub

            Dim objPhrases As New SortedList

            ' The message phrases travel as their own SortedList under the "Phrases" key.
            objPhrases.Add("MissingColReferences", Phrases.MsgMissingColReferences)
            objPhrases.Add("MissingBookReferences", Phrases.MsgMissingBookReferences)
            objPhrases.Add("MissingSheetReferences", Phrases.MsgMissingSheetReferences)
            objPhrases.Add("MissingReferences", Phrases.MsgMissingReferences)
            objPhrases.Add("Column", Phrases.MsgColumn)

            objParams.Add("Source", Sources)
            objParams.Add("Filter", astrFilter)
            objParams.Add("WorkbookDefaults", WorkbookTable)
            objParams.Add("SheetDefaults", WorkSheetsTable)
            objParams.Add("ColumnDefaults", Columns)
            objParams.Add("RowDefaults", Rows)

            ' The Rows table is passed under both RowDefaults and RowRetrievals, so both keys
            ' point to one instance.
            objParams.Add("RowRetrievals", Rows)
            objParams.Add("CellRetrievals", Cells)
            objParams.Add("TableResults", mobjTableResults)
            objParams.Add("Tables", TableDefinitions)
            objParams.Add("OrgCode", OrgCode)
            objParams.Add("Application", aobjWorkbook.Application)
            objParams.Add("Workbook", aobjWorkbook)
            objParams.Add("USIWorkbook", Me)
            objParams.Add("GLSecurityCodes", mobjGLSecurity)
            objParams.Add("Type", Type)
            objParams.Add("DocInfo", DocInfo)
            objParams.Add("Results", Retrievals)
            objParams.Add("TaxDrillDown", TaxDrillDown)
            objParams.Add("Phrases", objPhrases)

            ' blnCancelled is filled by the factory but not examined before the window is opened.
            objFormFactory = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdEventListRetrievals), objParams, blnCancelled, True, Nothing)

            WindowManager.Ref.OpenWindow(objFormFactory, True)

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

End Class
