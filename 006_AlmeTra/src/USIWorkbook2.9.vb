' Builds up the schema of six DataTables that describe a workbook, its worksheets, its columns,
' rows and cells, and its pending updates, by appending the named, typed columns that a financial
' or a tax workbook needs. AddFinancialColumns and AddTaxColumns follow one pattern: for each
' table they test the column collection by name and add a new DataColumn only when that name is
' absent. Existing columns, their types and their data are left as they are, so either routine can
' run again on the same tables without error. The two lists overlap on names such as Book, Source,
' Currency, the account and analysis columns and Multiplier. Every shared name gets the same type
' in both, so running both against one set of tables yields the union of the two schemas. The
' tables must already exist; nothing here creates, clears or fills them.
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class USIWorkbook2

#Region " Private Methods "

    ''' <summary>
    ''' Extends the six tables with the financial schema. New columns go at the end of each table,
    ''' in the order listed, after whatever is already there. A name that is already present is
    ''' skipped even if its existing type differs from the one given here. All six tables must be
    ''' non-Nothing, because each With block reads .Columns at once. Rows already in a table get
    ''' DBNull in each new column, since no DefaultValue is set.
    ''' </summary>
    Private Shared Sub AddFinancialColumns(ByVal aobjType As AddIns.Constants.WorkbookType,
                                           ByRef atblWorkbook As DataTable, ByRef atblWorksheets As DataTable,
                                           ByRef atblColumns As DataTable, ByRef atblRows As DataTable,
                                           ByRef atblCells As DataTable, ByRef atblUpdates As DataTable)

        ' The workbook table holds the full set of selection fields at its level. AdjustFYP
        ' appears only here, not in the worksheet, column, row or cell lists below.
        With atblWorkbook.Columns
            ' The Contains guard is what makes the call repeatable. DataColumnCollection.Add
            ' throws DuplicateNameException when a column with that name already exists, so a
            ' second call would fail without the guard.
            If Not .Contains("Org") Then .Add(New DataColumn("Org", GetType(System.String)))
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(System.String)))
            If Not .Contains("AdjustFYP") Then .Add(New DataColumn("AdjustFYP", GetType(System.String)))
            ' BegFYP and EndFYP are typed as String rather than as a number or a date, so values
            ' placed in them are kept as text.
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(System.String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(System.String)))
            ' Both difference columns are Int32. AllowDBNull is left at its default, so a row may
            ' leave them as DBNull rather than 0.
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(System.Int32)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(System.Int32)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(System.String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(System.Int32)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(System.String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(System.String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(System.String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(System.String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(System.String)))
            ' EndDateFrom and EndDateTo are DateTime, unlike the String columns around them.
            ' Assigning a value that cannot convert to DateTime raises an exception.
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(System.DateTime)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(System.DateTime)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(System.Int32)))
        End With

        ' The worksheet table repeats the workbook fields except AdjustFYP and adds Title, so each
        ' worksheet can carry its own copy of every selection value.
        With atblWorksheets.Columns
            If Not .Contains("Org") Then .Add(New DataColumn("Org", GetType(System.String)))
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(System.String)))
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(System.String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(System.String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(System.Int32)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(System.Int32)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(System.String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(System.Int32)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(System.String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(System.String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(System.String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(System.String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(System.String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(System.DateTime)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(System.DateTime)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(System.Int32)))
            ' Title is added here and again on the column table, as String both times.
            If Not .Contains("Title") Then .Add(New DataColumn("Title", GetType(System.String)))
        End With

        ' The column table takes the worksheet set and adds Source, Currency and ContainsRowDesc.
        ' ContainsRowDesc is the only Boolean column this method creates.
        With atblColumns.Columns
            If Not .Contains("Org") Then .Add(New DataColumn("Org", GetType(System.String)))
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(System.String)))
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(System.String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(System.String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(System.Int32)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(System.Int32)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(System.String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(System.Int32)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(System.String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(System.String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(System.String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(System.String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(System.String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(System.DateTime)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(System.DateTime)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(System.Int32)))
            If Not .Contains("Title") Then .Add(New DataColumn("Title", GetType(System.String)))
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(System.String)))
            If Not .Contains("Currency") Then .Add(New DataColumn("Currency", GetType(System.String)))
            ' Because ContainsRowDesc is Boolean, it holds True, False or DBNull. Any row that
            ' existed before this column was added reads DBNull, not False.
            If Not .Contains("ContainsRowDesc") Then .Add(New DataColumn("ContainsRowDesc", GetType(System.Boolean)))
        End With

        ' The row table drops Title and ContainsRowDesc and adds UseSource, Function, and the
        ' account, dimension, analysis, department and Multiplier fields, 54 names in all. The
        ' cell block below adds exactly the same names and types in the same order.
        With atblRows.Columns
            If Not .Contains("Org") Then .Add(New DataColumn("Org", GetType(System.String)))
            ' UseSource and Source are separate String columns. UseSource first appears at row
            ' level, while Source is also on the column table.
            If Not .Contains("UseSource") Then .Add(New DataColumn("UseSource", GetType(System.String)))
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(System.String)))
            If Not .Contains("Currency") Then .Add(New DataColumn("Currency", GetType(System.String)))
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(System.String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(System.String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(System.Int32)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(System.Int32)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(System.String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(System.Int32)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(System.String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(System.String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(System.String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(System.String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(System.String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(System.DateTime)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(System.DateTime)))
            ' Function is Int32, while FuncType further down is String. They are distinct columns
            ' and both are added.
            If Not .Contains("Function") Then .Add(New DataColumn("Function", GetType(System.Int32)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(System.Int32)))
            ' Account bounds are held as a Beg/End pair of String columns, as are the subaccount
            ' bounds below, so each range is two text values per row.
            If Not .Contains("BegAcct") Then .Add(New DataColumn("BegAcct", GetType(System.String)))
            If Not .Contains("EndAcct") Then .Add(New DataColumn("EndAcct", GetType(System.String)))
            If Not .Contains("Summary") Then .Add(New DataColumn("Summary", GetType(System.String)))
            If Not .Contains("BegSubAcct") Then .Add(New DataColumn("BegSubAcct", GetType(System.String)))
            If Not .Contains("EndSubAcct") Then .Add(New DataColumn("EndSubAcct", GetType(System.String)))
            If Not .Contains("GLAcctType") Then .Add(New DataColumn("GLAcctType", GetType(System.String)))
            If Not .Contains("MainAccount") Then .Add(New DataColumn("MainAccount", GetType(System.String)))
            If Not .Contains("GLRptGroup") Then .Add(New DataColumn("GLRptGroup", GetType(System.String)))
            If Not .Contains("GLRptCategory") Then .Add(New DataColumn("GLRptCategory", GetType(System.String)))
            ' Dimension01 and Dimension02 use two-digit suffixes, unlike GLAcctAnalysis1..12 and
            ' TransAnalysis1..6. Lookups by name must use the same spelling shown here.
            If Not .Contains("Dimension01") Then .Add(New DataColumn("Dimension01", GetType(System.String)))
            If Not .Contains("Dimension02") Then .Add(New DataColumn("Dimension02", GetType(System.String)))
            ' Book sits after Dimension02 in this list. On a fresh table its ordinal therefore
            ' differs from the workbook, worksheet and column tables, where Book is the second
            ' column added.
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(System.String)))
            ' Twelve GLAcctAnalysis columns, numbered 1 to 12 with no zero padding, are added one
            ' by one. Widening that range means adding matching lines here, in the cell block and
            ' in the tax method.
            If Not .Contains("GLAcctAnalysis1") Then .Add(New DataColumn("GLAcctAnalysis1", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis2") Then .Add(New DataColumn("GLAcctAnalysis2", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis3") Then .Add(New DataColumn("GLAcctAnalysis3", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis4") Then .Add(New DataColumn("GLAcctAnalysis4", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis5") Then .Add(New DataColumn("GLAcctAnalysis5", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis6") Then .Add(New DataColumn("GLAcctAnalysis6", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis7") Then .Add(New DataColumn("GLAcctAnalysis7", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis8") Then .Add(New DataColumn("GLAcctAnalysis8", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis9") Then .Add(New DataColumn("GLAcctAnalysis9", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis10") Then .Add(New DataColumn("GLAcctAnalysis10", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis11") Then .Add(New DataColumn("GLAcctAnalysis11", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis12") Then .Add(New DataColumn("GLAcctAnalysis12", GetType(System.String)))
            ' OrdHdrDept, OrdDept, MRC and FuncType are all String and appear on the row and cell
            ' tables only.
            If Not .Contains("OrdHdrDept") Then .Add(New DataColumn("OrdHdrDept", GetType(System.String)))
            If Not .Contains("OrdDept") Then .Add(New DataColumn("OrdDept", GetType(System.String)))
            If Not .Contains("MRC") Then .Add(New DataColumn("MRC", GetType(System.String)))
            If Not .Contains("FuncType") Then .Add(New DataColumn("FuncType", GetType(System.String)))
            ' Six TransAnalysis columns follow the same pattern, numbered 1 to 6.
            If Not .Contains("TransAnalysis1") Then .Add(New DataColumn("TransAnalysis1", GetType(System.String)))
            If Not .Contains("TransAnalysis2") Then .Add(New DataColumn("TransAnalysis2", GetType(System.String)))
            If Not .Contains("TransAnalysis3") Then .Add(New DataColumn("TransAnalysis3", GetType(System.String)))
            If Not .Contains("TransAnalysis4") Then .Add(New DataColumn("TransAnalysis4", GetType(System.String)))
            If Not .Contains("TransAnalysis5") Then .Add(New DataColumn("TransAnalysis5", GetType(System.String)))
            If Not .Contains("TransAnalysis6") Then .Add(New DataColumn("TransAnalysis6", GetType(System.String)))
            ' Multiplier is the only Int32 among the trailing fields. A row created before this
            ' call reads DBNull here, not 0.
            If Not .Contains("Multiplier") Then .Add(New DataColumn("Multiplier", GetType(System.Int32)))
        End With

        ' The cell table receives the same 54 names as the row table, in the same order and with
        ' the same types. A value can therefore be copied from a row column to the cell column of
        ' the same name without a type change.
        With atblCells.Columns
            If Not .Contains("Org") Then .Add(New DataColumn("Org", GetType(System.String)))
            If Not .Contains("UseSource") Then .Add(New DataColumn("UseSource", GetType(System.String)))
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(System.String)))
            If Not .Contains("Currency") Then .Add(New DataColumn("Currency", GetType(System.String)))
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(System.String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(System.String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(System.Int32)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(System.Int32)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(System.String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(System.Int32)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(System.String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(System.String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(System.String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(System.String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(System.String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(System.DateTime)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(System.DateTime)))
            If Not .Contains("Function") Then .Add(New DataColumn("Function", GetType(System.Int32)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(System.Int32)))
            If Not .Contains("BegAcct") Then .Add(New DataColumn("BegAcct", GetType(System.String)))
            If Not .Contains("EndAcct") Then .Add(New DataColumn("EndAcct", GetType(System.String)))
            If Not .Contains("Summary") Then .Add(New DataColumn("Summary", GetType(System.String)))
            If Not .Contains("BegSubAcct") Then .Add(New DataColumn("BegSubAcct", GetType(System.String)))
            If Not .Contains("EndSubAcct") Then .Add(New DataColumn("EndSubAcct", GetType(System.String)))
            If Not .Contains("GLAcctType") Then .Add(New DataColumn("GLAcctType", GetType(System.String)))
            If Not .Contains("MainAccount") Then .Add(New DataColumn("MainAccount", GetType(System.String)))
            If Not .Contains("GLRptGroup") Then .Add(New DataColumn("GLRptGroup", GetType(System.String)))
            If Not .Contains("GLRptCategory") Then .Add(New DataColumn("GLRptCategory", GetType(System.String)))
            If Not .Contains("Dimension01") Then .Add(New DataColumn("Dimension01", GetType(System.String)))
            If Not .Contains("Dimension02") Then .Add(New DataColumn("Dimension02", GetType(System.String)))
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis1") Then .Add(New DataColumn("GLAcctAnalysis1", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis2") Then .Add(New DataColumn("GLAcctAnalysis2", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis3") Then .Add(New DataColumn("GLAcctAnalysis3", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis4") Then .Add(New DataColumn("GLAcctAnalysis4", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis5") Then .Add(New DataColumn("GLAcctAnalysis5", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis6") Then .Add(New DataColumn("GLAcctAnalysis6", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis7") Then .Add(New DataColumn("GLAcctAnalysis7", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis8") Then .Add(New DataColumn("GLAcctAnalysis8", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis9") Then .Add(New DataColumn("GLAcctAnalysis9", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis10") Then .Add(New DataColumn("GLAcctAnalysis10", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis11") Then .Add(New DataColumn("GLAcctAnalysis11", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis12") Then .Add(New DataColumn("GLAcctAnalysis12", GetType(System.String)))
            If Not .Contains("OrdHdrDept") Then .Add(New DataColumn("OrdHdrDept", GetType(System.String)))
            If Not .Contains("OrdDept") Then .Add(New DataColumn("OrdDept", GetType(System.String)))
            If Not .Contains("MRC") Then .Add(New DataColumn("MRC", GetType(System.String)))
            If Not .Contains("FuncType") Then .Add(New DataColumn("FuncType", GetType(System.String)))
            If Not .Contains("TransAnalysis1") Then .Add(New DataColumn("TransAnalysis1", GetType(System.String)))
            If Not .Contains("TransAnalysis2") Then .Add(New DataColumn("TransAnalysis2", GetType(System.String)))
            If Not .Contains("TransAnalysis3") Then .Add(New DataColumn("TransAnalysis3", GetType(System.String)))
            If Not .Contains("TransAnalysis4") Then .Add(New DataColumn("TransAnalysis4", GetType(System.String)))
            If Not .Contains("TransAnalysis5") Then .Add(New DataColumn("TransAnalysis5", GetType(System.String)))
            If Not .Contains("TransAnalysis6") Then .Add(New DataColumn("TransAnalysis6", GetType(System.String)))
            If Not .Contains("Multiplier") Then .Add(New DataColumn("Multiplier", GetType(System.Int32)))
        End With

        ' The updates table needs only the Int32 pair FirstRow and LastRow. The tax method adds
        ' the identical pair, so this table has the same schema on either path.
        With atblUpdates.Columns
            If Not .Contains("FirstRow") Then .Add(New DataColumn("FirstRow", GetType(System.Int32)))
            If Not .Contains("LastRow") Then .Add(New DataColumn("LastRow", GetType(System.Int32)))
        End With

    End Sub

    ''' <summary>
    ''' Tax counterpart of AddFinancialColumns, with the same rules: tables are changed in place and
    ''' only missing names are appended. None of the six tables may be Nothing.
    ''' </summary>
    Private Shared Sub AddTaxColumns(ByVal aobjType As AddIns.Constants.WorkbookType,
                                     ByRef atblWorkbook As DataTable, ByRef atblWorksheets As DataTable,
                                     ByRef atblColumns As DataTable, ByRef atblRows As DataTable,
                                     ByRef atblCells As DataTable, ByRef atblUpdates As DataTable)

        ' The tax workbook table carries Book plus a BegDate/EndDate pair typed DateTime, in place
        ' of the String FYP pair used on the financial path. This method adds no Org column to it.
        With atblWorkbook.Columns
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(System.String)))
            ' These DateTime bounds have different names from BegFYP and EndFYP. On a table that
            ' also ran the financial method, both pairs would exist side by side as distinct
            ' columns.
            If Not .Contains("BegDate") Then .Add(New DataColumn("BegDate", GetType(System.DateTime)))
            If Not .Contains("EndDate") Then .Add(New DataColumn("EndDate", GetType(System.DateTime)))
        End With

        ' Org, Book and Title get the same String type as in the financial method, so those three
        ' coincide if both methods run on one table. The DateTime date pair is added after them.
        With atblWorksheets.Columns
            If Not .Contains("Org") Then .Add(New DataColumn("Org", GetType(System.String)))
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(System.String)))
            If Not .Contains("Title") Then .Add(New DataColumn("Title", GetType(System.String)))
            If Not .Contains("BegDate") Then .Add(New DataColumn("BegDate", GetType(System.DateTime)))
            If Not .Contains("EndDate") Then .Add(New DataColumn("EndDate", GetType(System.DateTime)))
        End With

        ' The retrievals list (GetRowDesc) and the source conversion read these, as on the financial path.
        With atblColumns.Columns
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(System.String)))
            If Not .Contains("ContainsRowDesc") Then .Add(New DataColumn("ContainsRowDesc", GetType(System.Boolean)))
        End With
        ' Rows get only Source on this path. The account and analysis fields that the financial
        ' path puts on rows are added only to the cell table here.
        With atblRows.Columns
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(System.String)))
        End With

        ' The cell table carries most of the tax schema: date range, account and subaccount
        ' bounds, GL analysis 1 to 12, transaction analysis 1 to 6, Multiplier and the Res fields,
        ' 34 names in all. It gets no Org, Book, MainAccount or dimension columns from this
        ' method.
        With atblCells.Columns
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(System.String)))
            If Not .Contains("Currency") Then .Add(New DataColumn("Currency", GetType(System.String)))
            ' UserCode exists only on the tax cell table; the financial method never adds it.
            If Not .Contains("UserCode") Then .Add(New DataColumn("UserCode", GetType(System.String)))
            If Not .Contains("BegDate") Then .Add(New DataColumn("BegDate", GetType(System.DateTime)))
            If Not .Contains("EndDate") Then .Add(New DataColumn("EndDate", GetType(System.DateTime)))
            If Not .Contains("BegAcct") Then .Add(New DataColumn("BegAcct", GetType(System.String)))
            If Not .Contains("EndAcct") Then .Add(New DataColumn("EndAcct", GetType(System.String)))
            If Not .Contains("Summary") Then .Add(New DataColumn("Summary", GetType(System.String)))
            If Not .Contains("BegSubAcct") Then .Add(New DataColumn("BegSubAcct", GetType(System.String)))
            If Not .Contains("EndSubAcct") Then .Add(New DataColumn("EndSubAcct", GetType(System.String)))
            If Not .Contains("GLAcctType") Then .Add(New DataColumn("GLAcctType", GetType(System.String)))
            ' Name and type match the financial cell block exactly. A table that passes through
            ' both methods ends with one String column for each, whichever method runs first.
            If Not .Contains("GLAcctAnalysis1") Then .Add(New DataColumn("GLAcctAnalysis1", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis2") Then .Add(New DataColumn("GLAcctAnalysis2", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis3") Then .Add(New DataColumn("GLAcctAnalysis3", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis4") Then .Add(New DataColumn("GLAcctAnalysis4", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis5") Then .Add(New DataColumn("GLAcctAnalysis5", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis6") Then .Add(New DataColumn("GLAcctAnalysis6", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis7") Then .Add(New DataColumn("GLAcctAnalysis7", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis8") Then .Add(New DataColumn("GLAcctAnalysis8", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis9") Then .Add(New DataColumn("GLAcctAnalysis9", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis10") Then .Add(New DataColumn("GLAcctAnalysis10", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis11") Then .Add(New DataColumn("GLAcctAnalysis11", GetType(System.String)))
            If Not .Contains("GLAcctAnalysis12") Then .Add(New DataColumn("GLAcctAnalysis12", GetType(System.String)))
            If Not .Contains("TransAnalysis1") Then .Add(New DataColumn("TransAnalysis1", GetType(System.String)))
            If Not .Contains("TransAnalysis2") Then .Add(New DataColumn("TransAnalysis2", GetType(System.String)))
            If Not .Contains("TransAnalysis3") Then .Add(New DataColumn("TransAnalysis3", GetType(System.String)))
            If Not .Contains("TransAnalysis4") Then .Add(New DataColumn("TransAnalysis4", GetType(System.String)))
            If Not .Contains("TransAnalysis5") Then .Add(New DataColumn("TransAnalysis5", GetType(System.String)))
            If Not .Contains("TransAnalysis6") Then .Add(New DataColumn("TransAnalysis6", GetType(System.String)))
            If Not .Contains("Multiplier") Then .Add(New DataColumn("Multiplier", GetType(System.Int32)))
            ' ResSeq is Int32, while ResType and ResCode are String.
            If Not .Contains("ResSeq") Then .Add(New DataColumn("ResSeq", GetType(System.Int32)))
            If Not .Contains("ResType") Then .Add(New DataColumn("ResType", GetType(System.String)))
            If Not .Contains("ResCode") Then .Add(New DataColumn("ResCode", GetType(System.String)))
            ' IncludeNoTax is String, so a flag stored in it is text rather than Boolean.
            If Not .Contains("IncludeNoTax") Then .Add(New DataColumn("IncludeNoTax", GetType(System.String)))
        End With

        ' This is the same FirstRow/LastRow pair as the financial path, so the updates schema does
        ' not depend on which method ran. If both run, the second call adds nothing here.
        With atblUpdates.Columns
            If Not .Contains("FirstRow") Then .Add(New DataColumn("FirstRow", GetType(System.Int32)))
            If Not .Contains("LastRow") Then .Add(New DataColumn("LastRow", GetType(System.Int32)))
        End With

    End Sub

#End Region

End Class
