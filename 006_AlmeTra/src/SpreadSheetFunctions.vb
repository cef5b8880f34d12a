' Builds and runs spreadsheet data queries for an Excel add-in, and holds helpers for fiscal
' periods, analysis-code lookups and grid export. RetrieveTable reads SQL text from a
' table-definition row and hands it to SetParameters. SetParameters rewrites that SQL by
' reference, turning known @ tokens into parameter objects taken from the table-parameter row and
' the document info, and turning bracketed cell references into @ParameterN values read from the
' worksheet. RetrieveTable then sends the rewritten SQL and its parameters through
' USIOffice.InternalAccess.GetEBMSSpreadsheetData. The instance state that SetParameters reads is
' SheetNames, which must be set before RetrieveTable for cell references to resolve; the shared
' analysis-code lookups keep their results in the add-in cache.
Imports System.IO
Imports System.Web.UI.WebControls
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports AddIns.DTO

<CLSCompliant(False)>
Partial Public Class SpreadSheetFunctions

    Public Const DescriptionWidth As Integer = 200
    Public Const ShortDescriptionWidth As Integer = 125
    Public Const ForeignKeyWidth As Integer = 70
    Public Const AmountWidth As Integer = 90

    Private mstrDocSubject As String
    Private mintMaxPeriods As Integer
    Private mobjDocInfo As SortedList
    Private mblnHasEventInfo As Boolean
    Private mblnHasComputedColumns As Boolean
    Private mobjSheetNames As Hashtable
    Private mobjGLSecuritySettings As AddIns.DTO.GLSecuritySettings
    Private mobjSW As StreamWriter
    Private mobjFS As FileStream
    Private mobjFileMode As FileMode
    Private mblnLogging As Boolean

    ''' <summary>
    ''' Put into the SQL in place of EmptyFieldParm as a quoted literal, so it reaches the server as
    ''' text rather than as a bound parameter.
    ''' </summary>
    Public Const EmptyFieldValue As String = "XYZEmptyZYX"

    ''' <summary>
    ''' Token that SetParameters swaps for the quoted EmptyFieldValue; it never becomes an entry in
    ''' the parameter list.
    ''' </summary>
    Public Const EmptyFieldParm As String = "@EMPTYFIELD"

    Public Sub New()

    End Sub

    Public Sub New(ByVal websiteURL As String, ByVal userName As String, ByVal password As String)


    End Sub

    ''' <summary>
    ''' Stored and returned unchanged; nothing in this class reads it.
    ''' </summary>
    Public Property GLSecuritySettings() As AddIns.DTO.GLSecuritySettings
        Get
            Return mobjGLSecuritySettings
        End Get
        Set(ByVal value As AddIns.DTO.GLSecuritySettings)
            mobjGLSecuritySettings = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a table row's "Sheet" value to the key used with ThisApplication.Worksheets in
    ''' SetParameters. If it is unset or has no entry for the sheet, the worksheet lookup throws,
    ''' the exception is caught, and the bracketed reference stays in the SQL as written.
    ''' </summary>
    Public Property SheetNames() As Hashtable
        Get
            Return mobjSheetNames
        End Get
        Set(ByVal value As Hashtable)
            mobjSheetNames = value
        End Set
    End Property

    ''' <summary>
    ''' Only stored here. GetRelativePeriod takes its period count as an argument and does not read
    ''' this property.
    ''' </summary>
    Public Property MaxGLPeriods() As Integer
        Get
            Return mintMaxPeriods
        End Get
        Set(ByVal value As Integer)
            mintMaxPeriods = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning the list also sets DocumentSubject from its "DocSubject" entry, and assigning
    ''' Nothing clears the subject. A later direct set of DocumentSubject overrides that value.
    ''' </summary>
    Public Property DocumentInfo() As SortedList
        Get
            Return mobjDocInfo
        End Get
        Set(value As SortedList)
            mobjDocInfo = value

            If Not mobjDocInfo Is Nothing Then
                Me.DocumentSubject = StdFuncs.DenullString(mobjDocInfo("DocSubject"))
            Else
                Me.DocumentSubject = Nothing
            End If
        End Set
    End Property

    Public Property DocumentSubject() As String
        Get
            Return mstrDocSubject
        End Get
        Set(value As String)
            Me.mstrDocSubject = value
        End Set
    End Property

    ''' <summary>
    ''' Moves a six-character year-period string by whole years and then by single periods, rolling
    ''' over at aintMaxPeriods. For example, "202312" with 0 years, +2 periods and 12 periods per
    ''' year steps to 202413, which rolls to 202401, then to 202402, and returns "202402". Going
    ''' back one period from "202401" reaches period 0, which becomes period 12 of 2023, giving
    ''' "202312".
    ''' </summary>
    Public Function GetRelativePeriod(ByVal astrOldFYP As String,
                                      ByVal aintYearChange As Integer,
                                      ByVal aintPeriodChange As Integer,
                                      ByVal aintMaxPeriods As Integer) As String

        Dim lintMethod As Integer
        Dim lintYear As Integer
        Dim lintPeriod As Integer
        Dim lintStep As Integer

        ' The value set here is always replaced by the If below.
        lintMethod = 1

        'set values if numeric
        If AddIns.Util.DataUtil.IsNumeric(astrOldFYP) Then
            lintYear = CInt(Mid(astrOldFYP, 1, 4))
            lintPeriod = CInt(Mid(astrOldFYP, 5, 2))
            lintYear = lintYear + aintYearChange
        End If

        ' lintMethod has the opposite sign of the change, so each pass moves aintPeriodChange one
        ' step toward zero. A change of 0 takes the backward branch, but the loop below tests
        ' first and so never runs.
        If aintPeriodChange > 0 Then 'going forward
            lintMethod = -1
            lintStep = 1
        Else 'going backward
            lintMethod = 1
            lintStep = -1
        End If

        'Month change
        Do Until aintPeriodChange = 0
            lintPeriod += lintStep
            If lintPeriod = 0 Then lintPeriod = aintMaxPeriods : lintYear -= 1
            If lintPeriod > aintMaxPeriods Then lintPeriod = 1 : lintYear += 1
            aintPeriodChange += lintMethod
        Loop

        ' Pads the year to four digits and the period to two, so year 2024 with period 2 gives
        ' "202402".
        Return lintYear.ToString("0000") & lintPeriod.ToString("00")

    End Function

    ''' <summary>
    ''' Gives back Nothing when the row's "Text" column is empty, when the SQL is blank after
    ''' rewriting, or when the service reply carries no table. astrOrgCode is not read.
    ''' </summary>
    Public Function RetrieveTable(ByVal ThisApplication As Microsoft.Office.Interop.Excel.Application, _
                                  ByRef arowTable As DataRow, _
                                  ByVal astrOrgCode As String, _
                                  ByVal aobjDocInfo As SortedList, _
                                  ByVal atblTableParms As DataTable) As DataTable

        Dim lstrSQL As String

        Dim objSqlPropertyValue As EBMSSpreadsheetDataModel = New EBMSSpreadsheetDataModel()
        Dim objEBMSSQLParam2s As List(Of SQLParameterDataObject) = New List(Of SQLParameterDataObject)()
        Dim objQueryParams As Dictionary(Of String, String) = New Dictionary(Of String, String)()


        objSqlPropertyValue.strMethodName = "RunGenericInputSqlStatement"

        lstrSQL = StdFuncs.DenullString(arowTable("Text"))

        If lstrSQL <> String.Empty Then

            ' The dictionary is attached before "strSQL" is added. Because the model holds the
            ' same dictionary, the later Add still reaches the request.
            objSqlPropertyValue.objQueryParams = objQueryParams
            ' SetParameters takes lstrSQL by reference. The SQL must be rewritten here, before
            ' "strSQL" is added on the next line, so that the request carries @ParameterN names in
            ' place of the bracketed cell references.
            objEBMSSQLParam2s = Me.SetParameters(arowTable, lstrSQL, atblTableParms, aobjDocInfo, ThisApplication)
            objQueryParams.Add("strSQL", lstrSQL)

            If (StringModule.IsNotNullOrWhitespace(lstrSQL)) Then

                objSqlPropertyValue.objSQLParameters = objEBMSSQLParam2s
                objSqlPropertyValue = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objSqlPropertyValue)
                ValidateResponse(objSqlPropertyValue)

                If (objSqlPropertyValue IsNot Nothing AndAlso objSqlPropertyValue.tblReturnDataTable IsNot Nothing) Then
                    Return objSqlPropertyValue.tblReturnDataTable
                End If

            Else
                Return Nothing
            End If

        End If

        Return Nothing

    End Function

    Private Function SetParameters(ByVal arowTable As DataRow,
                      ByRef astrSQL As String,
                      ByVal atblTableParms As DataTable,
                      ByVal aobjDocInfo As SortedList,
                      ByVal ThisApplication As Microsoft.Office.Interop.Excel.Application) As List(Of SQLParameterDataObject)

        Dim strTableID As String
        Dim astrOrg As String
        Dim lstrEndFYP As String
        Dim intIndex As Integer
        Dim intStart As Integer
        Dim intFinish As Integer
        Dim lstrParmName As String
        Dim lstrCellName As String
        Dim lstrSheet As String
        Dim lobjValue As Object
        Dim lstrAccount As String
        Dim ldtmDate As Date
        Dim lobjParamType As EnumParamTypeClass.ParamTypeEnum
        Dim lintQuoteSeq As Integer
        Dim intEvent As Integer
        Dim intFunction As Integer
        Dim intMeeting As Integer
        Dim arrParmTypes As ArrayList
        Dim litem As String
        Dim arrIndex As Integer
        Dim arrStart As Integer
        Dim lintEndYear As Integer
        Dim lintEndPeriod As Integer
        Dim lrowParms As DataRow
        Dim lobjParams As List(Of SQLParameterDataObject) = New List(Of SQLParameterDataObject)()

        strTableID = arowTable("ID")

        ' Rows.Find needs atblTableParms to have a primary key. The row it finds holds the org,
        ' fiscal-period and date values for this table ID.
        lrowParms = atblTableParms.Rows.Find(strTableID)

        arrParmTypes = New ArrayList()

        ' Every token in this list is checked, in list order, against the SQL text as it stands at
        ' that moment.
        arrParmTypes.Add(EmptyFieldParm)
        arrParmTypes.Add("@Quote")
        arrParmTypes.Add("@Organization")
        arrParmTypes.Add("@FiscalYr")
        arrParmTypes.Add("@FiscalPeriod")
        arrParmTypes.Add("@FYP")
        arrParmTypes.Add("@BegFYP")
        arrParmTypes.Add("@EndFYP")
        arrParmTypes.Add("@Event")
        arrParmTypes.Add("@Function")
        arrParmTypes.Add("@Account")
        arrParmTypes.Add("@Meeting")
        arrParmTypes.Add("@BegDate")
        arrParmTypes.Add("@EndDate")

        For arrIndex = 0 To arrParmTypes.Count - 1

            Dim lobjSQLParam As SQLParameterDataObject = New SQLParameterDataObject()

            litem = CStr(arrParmTypes.Item(arrIndex))

            If astrSQL.IndexOf(litem) >= 0 Then

                Select Case litem

                    Case EmptyFieldParm
                        astrSQL = astrSQL.Replace(litem, "'" + EmptyFieldValue + "'")
                    Case "@Organization"
                        astrOrg = StdFuncs.DenullString(lrowParms("Org"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                        lobjSQLParam.strParamValue = astrOrg
                        ' Each parameter object records a name, a data type, a string value and a
                        ' length. Every value here is sent as a string, whatever its type.
                        lobjSQLParam.intParamLength = 2
                        lobjParams.Add(lobjSQLParam)

                    ' @FYP and @EndFYP both take the row's EndFYP value. Only @BegFYP reads
                    ' BegFYP.
                    Case "@FYP"
                        lstrEndFYP = StdFuncs.DenullString(lrowParms("EndFYP"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                        lobjSQLParam.strParamValue = lstrEndFYP
                        lobjSQLParam.intParamLength = 6
                        lobjParams.Add(lobjSQLParam)

                    Case "@BegFYP"
                        lstrEndFYP = StdFuncs.DenullString(lrowParms("BegFYP"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                        lobjSQLParam.strParamValue = lstrEndFYP
                        lobjSQLParam.intParamLength = 6
                        lobjParams.Add(lobjSQLParam)

                    Case "@EndFYP"

                        lstrEndFYP = StdFuncs.DenullString(lrowParms("EndFYP"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                        lobjSQLParam.strParamValue = lstrEndFYP
                        lobjSQLParam.intParamLength = 6
                        lobjParams.Add(lobjSQLParam)

                    Case "@FiscalYr"
                        lstrEndFYP = StdFuncs.DenullString(lrowParms("EndFYP"))

                        ' The year is taken only when EndFYP has exactly six characters, otherwise
                        ' it is 0. For example, "202406" gives 2024.
                        If lstrEndFYP.Length = 6 Then
                            lintEndYear = CInt(Mid(lstrEndFYP, 1, 4))
                        Else
                            lintEndYear = 0
                        End If

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                        lobjSQLParam.strParamValue = lintEndYear.ToString
                        lobjSQLParam.intParamLength = 6
                        lobjParams.Add(lobjSQLParam)

                    Case "@FiscalPeriod"
                        lstrEndFYP = StdFuncs.DenullString(lrowParms("EndFYP"))
                        ' For "202406" this gives period 6. ToString drops the leading zero, so
                        ' the value sent is "6", not "06".
                        If lstrEndFYP.Length = 6 Then
                            lintEndPeriod = CInt(Mid(lstrEndFYP, 5, 2))
                        Else
                            lintEndPeriod = 0
                        End If

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                        lobjSQLParam.strParamValue = lintEndPeriod.ToString
                        lobjSQLParam.intParamLength = 6
                        lobjParams.Add(lobjSQLParam)

                    Case "@Quote"

                        lintQuoteSeq = StdFuncs.DenullInteger(aobjDocInfo.Item("QuoteSeq"))
                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeInteger
                        lobjSQLParam.strParamValue = lintQuoteSeq.ToString
                        lobjSQLParam.intParamLength = 6
                        lobjParams.Add(lobjSQLParam)

                    Case "@Event"

                        intEvent = StdFuncs.DenullInteger(aobjDocInfo.Item("EventID"))
                        ' The event ID from the document info wins. The table-parameter row's
                        ' EventID is used only when the document info gives 0 or nothing.
                        If intEvent = 0 Then intEvent = StdFuncs.DenullInteger(lrowParms("EventID"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeInteger
                        lobjSQLParam.strParamValue = intEvent.ToString
                        lobjSQLParam.intParamLength = 4
                        lobjParams.Add(lobjSQLParam)

                    Case "@Function"

                        ' The document-info key is read exactly as spelled here. A list holding a
                        ' differently spelled key yields 0.
                        intFunction = StdFuncs.DenullInteger(aobjDocInfo.Item("FucntionID"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeInteger
                        lobjSQLParam.strParamValue = intFunction.ToString
                        lobjSQLParam.intParamLength = 4
                        lobjParams.Add(lobjSQLParam)

                    Case "@Account"
                        lstrAccount = StdFuncs.DenullString(aobjDocInfo.Item("AccountCode"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                        lobjSQLParam.strParamValue = lstrAccount
                        lobjSQLParam.intParamLength = 8
                        lobjParams.Add(lobjSQLParam)

                    Case "@Meeting"

                        intMeeting = StdFuncs.DenullInteger(aobjDocInfo.Item("Meeting"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeInteger
                        lobjSQLParam.strParamValue = intMeeting
                        lobjSQLParam.intParamLength = 4
                        lobjParams.Add(lobjSQLParam)

                    Case "@BegDate"

                        ' Both date tokens come from the table-parameter row and are sent as
                        ' ISO-format strings with the date type.
                        ldtmDate = StdFuncs.DenullDateTime(lrowParms("BegDate"))
                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeDate
                        lobjSQLParam.strParamValue = DateTimeConversions.ConvertDateTime.ToDateAndTimeStringInISOFormat(ldtmDate)
                        lobjSQLParam.intParamLength = 8
                        lobjParams.Add(lobjSQLParam)

                    Case "@EndDate"
                        ldtmDate = StdFuncs.DenullDateTime(lrowParms("EndDate"))

                        lobjSQLParam.strParamName = litem
                        lobjSQLParam.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeDate
                        lobjSQLParam.strParamValue = DateTimeConversions.ConvertDateTime.ToDateAndTimeStringInISOFormat(ldtmDate)
                        lobjSQLParam.intParamLength = 8
                        lobjParams.Add(lobjSQLParam)

                End Select

            End If

        Next

        ' Second pass: each [name] that resolves to a worksheet cell becomes a parameter named
        ' after the position of its "[" in the SQL as it stands at that moment.
        intStart = 0

        Try

            Do While True

                intIndex = astrSQL.IndexOf("[", intStart)

                ' An opening bracket at position 0 ends the scan just as a missing bracket does,
                ' so SQL that begins with "[" gets no cell parameters.
                If intIndex <= 0 Then Exit Do

                ' intStart stays on the opening bracket. After the Replace below, that spot holds
                ' the parameter name, so the next search finds a later bracket. Because each later
                ' bracket sits at a higher position, the generated names stay distinct.
                intStart = intIndex

                intFinish = astrSQL.IndexOf("]", intIndex + 1)

                If intFinish <= 0 Then Exit Do

                lstrParmName = "@Parameter" + CStr(intIndex)
                ' Mid is 1-based, so this takes the text strictly between the brackets. For "[B2]"
                ' with "[" at index 26 and "]" at 29, Mid(s, 28, 2) gives "B2".
                lstrCellName = Mid(astrSQL, intIndex + 2, intFinish - intIndex - 1)
                lstrSheet = StdFuncs.DenullString(arowTable("Sheet"))

                ' Brackets that name no cell (a quoted name such as [Description]) stay in the SQL,
                ' and the scan goes on after them.
                Try
                    ' The sheet comes from this table row's "Sheet" column, mapped through
                    ' SheetNames. The cell text is used as an Excel range address.
                    lobjValue = ThisApplication.Worksheets(mobjSheetNames(lstrSheet)).Range(lstrCellName).Value
                Catch ex As Exception
                    intStart = intFinish
                    Continue Do
                End Try

                ' An empty cell reads as Nothing and is sent as the text "99".
                If lobjValue Is Nothing Then lobjValue = "99"

                ' The parameter type follows the runtime type of the cell value. Text is sent as
                ' text with length 50, and Decimal values are sent as amounts.
                If TypeOf (lobjValue) Is String Then
                    Dim lobjSQLParam3 As SQLParameterDataObject = New SQLParameterDataObject()
                    lobjSQLParam3.strParamName = lstrParmName
                    lobjSQLParam3.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                    lobjSQLParam3.strParamValue = lobjValue.ToString()
                    lobjSQLParam3.intParamLength = 50
                    lobjParams.Add(lobjSQLParam3)
                ElseIf TypeOf (lobjValue) Is Decimal Then
                    Dim lobjSQLParam_decimal As SQLParameterDataObject = New SQLParameterDataObject()
                    lobjSQLParam_decimal.strParamName = lstrParmName
                    lobjSQLParam_decimal.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeAmount
                    lobjSQLParam_decimal.strParamValue = lobjValue.ToString()
                    lobjSQLParam_decimal.intParamLength = 9
                    lobjParams.Add(lobjSQLParam_decimal)
                ElseIf TypeOf (lobjValue) Is Int32 Then
                    Dim lobjSQLParam_int32 As SQLParameterDataObject = New SQLParameterDataObject()
                    lobjSQLParam_int32.strParamName = lstrParmName
                    lobjSQLParam_int32.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText
                    lobjSQLParam_int32.strParamValue = lobjValue.ToString()
                    lobjSQLParam_int32.intParamLength = 4
                    lobjParams.Add(lobjSQLParam_int32)
                ElseIf TypeOf (lobjValue) Is DateTime Then
                    Dim lobjSQLParam_Date As SQLParameterDataObject = New SQLParameterDataObject()
                    lobjSQLParam_Date.strParamName = lstrParmName
                    lobjSQLParam_Date.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeDate
                    lobjSQLParam_Date.strParamValue = lobjValue.ToString()
                    lobjSQLParam_Date.intParamLength = 8
                    lobjParams.Add(lobjSQLParam_Date)
                ElseIf TypeOf (lobjValue) Is Double Then

                    ' Whole-number doubles are sent as integers and fractional ones as amounts.
                    ' For example, 5.0 gives intValue 5, so it is an integer, while 5.5 rounds to
                    ' 6, differs from 6, and so is an amount.
                    Dim dblValue As Double = CDbl(lobjValue)
                    ' A value outside the Int32 range is sent as an amount.
                    Dim intValue As Integer = If(Math.Abs(dblValue) <= Integer.MaxValue, Convert.ToInt32(CDec(lobjValue)), 0)

                    Dim lobjSQLParamD As SQLParameterDataObject = New SQLParameterDataObject()
                    If dblValue = intValue Then
                        lobjSQLParamD.strParamName = lstrParmName
                        lobjSQLParamD.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeInteger
                        lobjSQLParamD.strParamValue = lobjValue.ToString()
                        lobjSQLParamD.intParamLength = 4
                        lobjParams.Add(lobjSQLParamD)
                    Else
                        lobjSQLParamD.strParamName = lstrParmName
                        lobjSQLParamD.intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeAmount
                        lobjSQLParamD.strParamValue = lobjValue.ToString()
                        lobjSQLParamD.intParamLength = 9
                        lobjParams.Add(lobjSQLParamD)
                    End If
                End If

                ' Replaces every copy of the same reference at once, so a cell named twice in the
                ' SQL yields one parameter.
                astrSQL = astrSQL.Replace("[" + lstrCellName + "]", lstrParmName)

            Loop

        Catch ex As Exception

        End Try

        ' The outer Try ends the scan silently on any error, and the parameters gathered up to
        ' that point are still returned.
        Return lobjParams

    End Function

    ''' <summary>
    ''' Copies the grid's visible columns, packed left with no gaps, into a new worksheet: a header
    ''' row first, then each grid row. astrSheet receives the new sheet's name only when the grid
    ''' has rows. Screen updating and calculation mode are always restored in Finally, even after a
    ''' failure.
    ''' </summary>
    Public Shared Sub ExportToSheet(ByVal aobjApplication As Microsoft.Office.Interop.Excel.Application,
                                    ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook,
                                    ByVal aobjGrid As System.Windows.Forms.DataGridView,
                                    ByRef astrSheet As String)

        Dim lobjNewSheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim lintNewRow As Integer
        Dim lintRow As Integer
        Dim lintCol As Integer
        Dim lintNewCol As Integer
        Dim lobjCalculation As Excel.XlCalculation

        Try
            Try
                aobjApplication.ScreenUpdating = False
                ' The current calculation mode is saved so that Finally can restore it after the
                ' copy has run with calculation set to manual.
                lobjCalculation = aobjApplication.Calculation
                aobjApplication.Calculation = Excel.XlCalculation.xlCalculationManual
            Catch ex As Exception
            End Try

            If aobjGrid.Rows.Count > 0 Then
                lobjNewSheet = aobjWorkbook.Sheets.Add()
                ' The loop index is one ahead of the grid. Index 0 writes the header row, and
                ' index k writes grid row k-1 to sheet row k+1.
                For lintRow = 0 To aobjGrid.RowCount
                    lintNewRow = lintNewRow + 1
                    lintNewCol = 0
                    For lintCol = 0 To aobjGrid.Columns.Count - 1
                        If aobjGrid.Columns(lintCol).Visible Then
                            lintNewCol = lintNewCol + 1
                            If lintNewRow = 1 Then
                                lobjNewSheet.Cells(lintNewRow, lintNewCol).Value = aobjGrid.Columns(lintCol).HeaderText
                            Else
                                lobjNewSheet.Cells(lintNewRow, lintNewCol).Value = aobjGrid.Item(lintCol, lintRow - 1).Value.ToString
                            End If
                        End If
                    Next lintCol
                Next lintRow
                astrSheet = lobjNewSheet.Name
            End If
        Catch ex As Exception
        Finally
            Try
                aobjApplication.ScreenUpdating = True
                ' A full recalculation runs before the saved mode is restored, so formulas that
                ' depend on the new sheet update even if the mode was manual.
                aobjApplication.CalculateFull()
                aobjApplication.Calculation = lobjCalculation
                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
            End Try
            ' The sheet's COM reference is released only after all use of it has ended.
            If IsConstructed(lobjNewSheet) AndAlso Runtime.InteropServices.Marshal.IsComObject(lobjNewSheet) Then Runtime.InteropServices.Marshal.ReleaseComObject(lobjNewSheet)
        End Try

    End Sub

    ''' <summary>
    ''' Decides whether an analysis can span several orgs, and returns the decision as a Boolean. An
    ''' empty or "**" Org means any org. A specific Org is written to astrAnalysisOrg and gives
    ''' False. A workbook-level specific org ends the check. Otherwise the sheet row keyed by
    ''' astrSheet can override: if the workbook says "**" and the sheet says "01", astrAnalysisOrg
    ''' becomes "01" and the result is False. Any exception gives False.
    ''' </summary>
    Public Shared Function CheckMultiBookConfiguration(ByVal atblWorkbook As DataTable,
                                                ByVal atblWorkSheets As DataTable,
                                                ByVal astrSheet As String,
                                                ByRef astrAnalysisOrg As String)

        Dim lrowWorkbook As DataRow
        Dim lrowSheet As DataRow
        Dim lstrAnalysisOrg As String
        Dim lblnMultiOrg As Boolean

        Dim lblnAblesToDoMultiOrg As Boolean = False


        Try
            If atblWorkbook Is Nothing Then Return False
            If atblWorkbook.Rows.Count = 0 Then Return False
            lrowWorkbook = atblWorkbook.Rows(0)
            ' Only the first workbook row is read. A deleted first row counts as no configuration.
            If lrowWorkbook.RowState = DataRowState.Deleted Then Return False

            Try
                lstrAnalysisOrg = StdFuncs.DenullString(lrowWorkbook("Org"))
            Catch ex As Exception
                Return False
            End Try


            If lstrAnalysisOrg = "" OrElse lstrAnalysisOrg = "**" Then
                lblnAblesToDoMultiOrg = True
            Else
                'A specific org is configured
                astrAnalysisOrg = lstrAnalysisOrg
                Return False
            End If

            ' With no sheet table, no matching sheet row, or no Org column on the sheet, the
            ' workbook-level answer of True stands.
            If atblWorkSheets Is Nothing Then Return lblnAblesToDoMultiOrg


            lrowSheet = atblWorkSheets.Rows.Find(astrSheet)

            If lrowSheet Is Nothing Then Return lblnAblesToDoMultiOrg

            Try
                lstrAnalysisOrg = StdFuncs.DenullString(lrowSheet("Org"))
            Catch ex As Exception
                Return lblnAblesToDoMultiOrg
            End Try

            If lstrAnalysisOrg = "" OrElse lstrAnalysisOrg = "**" Then
                Return True
            Else
                'A specific org is configured
                astrAnalysisOrg = lstrAnalysisOrg
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a code table from the add-in cache when TableIsDefined accepts the cached table.
    ''' Otherwise it fetches the table through the service with isTrans set to "False". The
    ''' transaction variant below sends the same method name and differs only in isTrans and in its
    ''' cache key.
    ''' </summary>
    Public Shared Function GetAnalysisCodeMultiOrgTable(ByVal astrOrgCode As String, ByVal ablnMultiOrg As Boolean, ByVal astrTableNumber As String, ByVal aintAnalysisNumber As Integer) As DataTable
        Dim lobjSqlPropertyValue As EBMSSpreadsheetDataModel = New EBMSSpreadsheetDataModel()
        Dim objQueryParams As Dictionary(Of String, String) = New Dictionary(Of String, String)()

        ' The cache key is the org, table number, multi-org flag and analysis number joined by "|".
        ' GetTransAnalysisCodeMultiOrgTable adds "|Trans".
        Dim lstrCacheKey As String = astrOrgCode + "|" + astrTableNumber + "|" + ablnMultiOrg.ToString() + "|" + aintAnalysisNumber.ToString()
        Dim tblAnalysisCodeTable As DataTable = AddIns.AddInManager.GetAddinCache(Of DataTable)(lstrCacheKey)

        If TableIsDefined(tblAnalysisCodeTable) = True Then

            Return tblAnalysisCodeTable
        Else
            objQueryParams.Add("astrOrgCode", astrOrgCode)
            objQueryParams.Add("ablnMultiOrg", ablnMultiOrg.ToString())
            objQueryParams.Add("astrTableNumber", astrTableNumber)
            objQueryParams.Add("aintAnalysisNumber", aintAnalysisNumber.ToString())
            objQueryParams.Add("isTrans", "False")

            lobjSqlPropertyValue.strOrgCode = astrOrgCode
            lobjSqlPropertyValue.objQueryParams = objQueryParams
            lobjSqlPropertyValue.strMethodName = "GetTransAnalysisCodeMultiOrgTable"

            lobjSqlPropertyValue = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjSqlPropertyValue)
            ValidateResponse(lobjSqlPropertyValue)

            If ClassModule.IsConstructed(lobjSqlPropertyValue) Then
                tblAnalysisCodeTable = lobjSqlPropertyValue.tblReturnDataTable
            Else
                ' A null reply becomes an empty table, so callers get a table, not Nothing, from
                ' this path.
                tblAnalysisCodeTable = New System.Data.DataTable()
            End If

            If ClassModule.IsConstructed(tblAnalysisCodeTable) Then
                ' CODE and DISPLAY are added when missing, so a table without them still has both
                ' columns after this step.
                If Not tblAnalysisCodeTable.Columns.Contains("CODE") Then
                    tblAnalysisCodeTable.Columns.Add("CODE", GetType(String))
                End If
                If Not tblAnalysisCodeTable.Columns.Contains("DISPLAY") Then
                    tblAnalysisCodeTable.Columns.Add("DISPLAY", GetType(String))
                End If
            End If

            ' ShouldAddTableToCache decides from the table and the reply whether the result is
            ' stored under the key.
            If ShouldAddTableToCache(tblAnalysisCodeTable, lobjSqlPropertyValue) Then
                AddIns.AddInManager.SetAddinCache(lstrCacheKey, tblAnalysisCodeTable)
            End If


            Return tblAnalysisCodeTable


        End If
    End Function

    ''' <summary>
    ''' Same steps as GetAnalysisCodeMultiOrgTable, but with isTrans "True" and a separate cache
    ''' entry, so regular and transaction code tables for the same inputs never overwrite each
    ''' other.
    ''' </summary>
    Public Shared Function GetTransAnalysisCodeMultiOrgTable(ByVal astrOrgCode As String, ByVal ablnMultiOrg As Boolean, ByVal astrTableNumber As String, ByVal aintAnalysisNumber As Integer) As DataTable
        Dim lobjSqlPropertyValue As EBMSSpreadsheetDataModel = New EBMSSpreadsheetDataModel()
        Dim objQueryParams As Dictionary(Of String, String) = New Dictionary(Of String, String)()

        ' The key of GetAnalysisCodeMultiOrgTable with "|Trans" added.
        Dim lstrCacheKey As String = astrOrgCode + "|" + astrTableNumber + "|" + ablnMultiOrg.ToString() + "|" + aintAnalysisNumber.ToString() + "|Trans"
        Dim tblAnalysisCodeTable As DataTable = AddIns.AddInManager.GetAddinCache(Of DataTable)(lstrCacheKey)

        If TableIsDefined(tblAnalysisCodeTable) = True Then

            Return tblAnalysisCodeTable
        Else
            objQueryParams.Add("astrOrgCode", astrOrgCode)
            objQueryParams.Add("ablnMultiOrg", ablnMultiOrg.ToString())
            objQueryParams.Add("astrTableNumber", astrTableNumber)
            objQueryParams.Add("aintAnalysisNumber", aintAnalysisNumber.ToString())
            objQueryParams.Add("isTrans", "True")

            lobjSqlPropertyValue.strOrgCode = astrOrgCode
            lobjSqlPropertyValue.objQueryParams = objQueryParams
            lobjSqlPropertyValue.strMethodName = "GetTransAnalysisCodeMultiOrgTable"

            lobjSqlPropertyValue = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjSqlPropertyValue)
            ValidateResponse(lobjSqlPropertyValue)

            If ClassModule.IsConstructed(lobjSqlPropertyValue) Then
                tblAnalysisCodeTable = lobjSqlPropertyValue.tblReturnDataTable
            Else
                tblAnalysisCodeTable = New System.Data.DataTable()
            End If

            If ClassModule.IsConstructed(tblAnalysisCodeTable) Then
                If Not tblAnalysisCodeTable.Columns.Contains("CODE") Then
                    tblAnalysisCodeTable.Columns.Add("CODE", GetType(String))
                End If
                If Not tblAnalysisCodeTable.Columns.Contains("DISPLAY") Then
                    tblAnalysisCodeTable.Columns.Add("DISPLAY", GetType(String))
                End If
            End If

            If ShouldAddTableToCache(tblAnalysisCodeTable, lobjSqlPropertyValue) Then
                AddIns.AddInManager.SetAddinCache(lstrCacheKey, tblAnalysisCodeTable)
            End If

            Return tblAnalysisCodeTable


        End If
    End Function

    ''' <summary>
    ''' Builds a new table with the source row's schema and one copy of its values, or returns
    ''' Nothing for a null row. Clone copies columns and constraints but no rows, and the new row is
    ''' in the Added state.
    ''' </summary>
    Public Shared Function GetSingleRowTable(ByVal aobjRow As DataRow) As DataTable

        Dim lobjNewRow As DataRow
        Dim lobjNewTable As DataTable

        If ClassModule.IsConstructed(aobjRow) Then

            lobjNewTable = aobjRow.Table.Clone()
            lobjNewRow = lobjNewTable.NewRow()
            lobjNewRow.ItemArray = aobjRow.ItemArray
            lobjNewTable.Rows.Add(lobjNewRow)

            Return lobjNewTable

        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Returns a copy of the users table with changes accepted, so deleted rows are dropped and the
    ''' remaining rows are marked Unchanged. The caller's table is not modified.
    ''' </summary>
    Private Shared Function RemoveDuplicateLoginIDs(ByRef atblUsers As DataTable) As DataTable

        Dim lview As DataView

        RemoveDuplicateLoginIDs = atblUsers.Copy()

        lview = New DataView(atblUsers, "", "MM405_LOGIN_ID", DataViewRowState.CurrentRows)


        RemoveDuplicateLoginIDs.AcceptChanges()

    End Function

    Private Function ShouldGetARTransactionTax(ByVal astrOrgCode As String)

        Return True

    End Function

End Class
