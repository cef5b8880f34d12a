' Extends the schema of six caller-supplied DataTables (workbook, worksheets, columns, rows, cells
' and updates) by appending any named, typed DataColumns they do not already have. The workbook
' type passed in decides whether each table also receives a block of space and booking columns,
' and whether the updates table gains two integer columns. Each addition is guarded by a name
' check, so the single shared helper can run on tables that are empty, partly built or already
' complete, and a repeat call leaves them unchanged. Nothing here reads or writes row data; only
' the column collections are touched.
Imports System.ComponentModel
Imports AddIns
Imports AddIns.Constants
Imports AddIns.DTOs
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.VisualStudio.Tools.Applications.Runtime

Partial Public Class USIWorkbook2
    Implements INotifyPropertyChanged

#Region " Helpers "
    ''' <summary>
    ''' Appends the missing columns to each table's existing Columns collection, so the caller's own
    ''' tables gain them; the method never assigns a new table to any parameter. Nothing is returned
    ''' and no rows are touched. Any table passed as Nothing fails with a NullReferenceException at
    ''' its With block, and tables before it will already have been extended by then. For a table
    ''' that starts with no columns, the final column counts are: workbook 14, worksheets 15,
    ''' columns 18, rows 71, cells 71 and updates 1. For usiSpace or usiBooking these become 25, 26,
    ''' 29, 82, 82, and 3 for usiSpace or 1 for usiBooking.
    ''' </summary>
    Private Shared Sub AddEventColumns(aobjType As WorkbookType,
                                   ByRef atblWorkbook As DataTable, ByRef atblWorksheets As DataTable,
                                   ByRef atblColumns As DataTable, ByRef atblRows As DataTable, ByRef atblCells As DataTable, ByRef atblUpdates As DataTable)
        ' The same fourteen common columns are added, in the same order, to the workbook,
        ' worksheets and columns tables, and to the rows and cells tables among their larger sets.
        ' Keep the names and types consistent across the blocks if one is changed.
        With atblWorkbook.Columns
            'Add the event columns to the workbook tbl if not existing
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(String)))
            ' Integer-typed column. Assigning a value to a row field that cannot be converted to
            ' Int32, such as non-numeric text, throws when the row is set, rather than being
            ' stored as text.
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(Integer)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(Integer)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(String)))
            ' Event and Contract are Integer columns, while the neighbouring descriptive fields
            ' are strings. Code that fills them must supply numeric values or DBNull.
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(Integer)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(String)))
            ' The From/To date pair is typed as Date (System.DateTime), so only convertible date
            ' values or DBNull can be stored in these fields.
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(Date)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(Date)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(Integer)))

            ' The eleven extra columns are added only for usiSpace and usiBooking. Every other
            ' WorkbookType value leaves the workbook table at the fourteen common columns, for
            ' example 14 rather than 25 on an empty table.
            If (aobjType = WorkbookType.usiSpace OrElse aobjType = WorkbookType.usiBooking) Then
                ' Columns are appended in call order. On an empty table this block occupies
                ' ordinals 14 to 24, but if some common columns already existed, the ordinals
                ' shift. Code should look columns up by name rather than by index.
                If Not .Contains("UseUtilization") Then .Add(New DataColumn("UseUtilization", GetType(String)))
                If Not .Contains("BookSpace") Then .Add(New DataColumn("BookSpace", GetType(String)))
                If Not .Contains("RelatedSpace") Then .Add(New DataColumn("RelatedSpace", GetType(String)))
                If Not .Contains("Capacity") Then .Add(New DataColumn("Capacity", GetType(String)))
                If Not .Contains("SpaceType") Then .Add(New DataColumn("SpaceType", GetType(String)))
                If Not .Contains("Usage") Then .Add(New DataColumn("Usage", GetType(String)))
                If Not .Contains("BookType") Then .Add(New DataColumn("BookType", GetType(String)))
                If Not .Contains("BookStatusFrom") Then .Add(New DataColumn("BookStatusFrom", GetType(String)))
                If Not .Contains("BookStatusTo") Then .Add(New DataColumn("BookStatusTo", GetType(String)))
                ' BookDateFrom and BookDateTo are the only Date columns in the space and booking
                ' block. The other nine in that block, including Capacity, are typed as String.
                If Not .Contains("BookDateFrom") Then .Add(New DataColumn("BookDateFrom", GetType(Date)))
                If Not .Contains("BookDateTo") Then .Add(New DataColumn("BookDateTo", GetType(Date)))
            End If
        End With

        'Add the event columns to the worksheets tbl if not existing
        With atblWorksheets.Columns
            ' Worksheets receive the same common list as the workbook table, so values can be
            ' carried between the two tables by matching column names.
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(Integer)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(Integer)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(Integer)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(Date)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(Date)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(Integer)))

            ' Same workbook-type test as for the workbook table. The worksheets table therefore
            ' gains the space and booking block exactly when the workbook table does.
            If (aobjType = WorkbookType.usiSpace OrElse aobjType = WorkbookType.usiBooking) Then
                If Not .Contains("UseUtilization") Then .Add(New DataColumn("UseUtilization", GetType(String)))
                If Not .Contains("BookSpace") Then .Add(New DataColumn("BookSpace", GetType(String)))
                If Not .Contains("RelatedSpace") Then .Add(New DataColumn("RelatedSpace", GetType(String)))
                If Not .Contains("Capacity") Then .Add(New DataColumn("Capacity", GetType(String)))
                If Not .Contains("SpaceType") Then .Add(New DataColumn("SpaceType", GetType(String)))
                If Not .Contains("Usage") Then .Add(New DataColumn("Usage", GetType(String)))
                If Not .Contains("BookType") Then .Add(New DataColumn("BookType", GetType(String)))
                If Not .Contains("BookStatusFrom") Then .Add(New DataColumn("BookStatusFrom", GetType(String)))
                If Not .Contains("BookStatusTo") Then .Add(New DataColumn("BookStatusTo", GetType(String)))
                If Not .Contains("BookDateFrom") Then .Add(New DataColumn("BookDateFrom", GetType(Date)))
                If Not .Contains("BookDateTo") Then .Add(New DataColumn("BookDateTo", GetType(Date)))
            End If

            ' Title is added after the optional block. On an empty worksheets table it lands at
            ' ordinal 14 for most workbook types but at ordinal 25 for usiSpace and usiBooking.
            If Not .Contains("Title") Then .Add(New DataColumn("Title", GetType(String)))

        End With

        'Add the event columns to the columns tbl if not existing
        With atblColumns.Columns
            ' The columns table repeats the fourteen common columns, then the optional block, then
            ' four columns of its own, so its layout follows the worksheets table up to the
            ' optional block.
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(Integer)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(Integer)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(Integer)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(Date)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(Date)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(Integer)))
            ' Unlike the other blocks, this check has no blank line before it but behaves the
            ' same. It adds the eleven space and booking columns only for usiSpace or usiBooking.
            If (aobjType = WorkbookType.usiSpace OrElse aobjType = WorkbookType.usiBooking) Then
                If Not .Contains("UseUtilization") Then .Add(New DataColumn("UseUtilization", GetType(String)))
                If Not .Contains("BookSpace") Then .Add(New DataColumn("BookSpace", GetType(String)))
                If Not .Contains("RelatedSpace") Then .Add(New DataColumn("RelatedSpace", GetType(String)))
                If Not .Contains("Capacity") Then .Add(New DataColumn("Capacity", GetType(String)))
                If Not .Contains("SpaceType") Then .Add(New DataColumn("SpaceType", GetType(String)))
                If Not .Contains("Usage") Then .Add(New DataColumn("Usage", GetType(String)))
                If Not .Contains("BookType") Then .Add(New DataColumn("BookType", GetType(String)))
                If Not .Contains("BookStatusFrom") Then .Add(New DataColumn("BookStatusFrom", GetType(String)))
                If Not .Contains("BookStatusTo") Then .Add(New DataColumn("BookStatusTo", GetType(String)))
                If Not .Contains("BookDateFrom") Then .Add(New DataColumn("BookDateFrom", GetType(Date)))
                If Not .Contains("BookDateTo") Then .Add(New DataColumn("BookDateTo", GetType(Date)))
            End If
            ' Title, Source, Currency and ContainsRowDesc are appended last. They therefore follow
            ' the space and booking block whenever that block is present.
            If Not .Contains("Title") Then .Add(New DataColumn("Title", GetType(String)))
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(String)))
            If Not .Contains("Currency") Then .Add(New DataColumn("Currency", GetType(String)))
            ' This is the only Boolean column added anywhere in this method. Existing rows hold
            ' DBNull in it until a value is set, so readers must handle a null as well as True and
            ' False.
            If Not .Contains("ContainsRowDesc") Then .Add(New DataColumn("ContainsRowDesc", GetType(Boolean)))
        End With

        'Add the event columns to the rows tbl if not existing
        With atblRows.Columns
            ' The rows and cells tables receive the longest list. It starts with UseSource, Source
            ' and Currency, so on an empty table these take ordinals 0 to 2, ahead of the fiscal
            ' columns that come first in the other tables.
            If Not .Contains("UseSource") Then .Add(New DataColumn("UseSource", GetType(String)))
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(String)))
            If Not .Contains("Currency") Then .Add(New DataColumn("Currency", GetType(String)))
            ' In this table the common fiscal columns come after the source columns, not first.
            ' Any code that relies on the same ordinal meaning the same field in different tables
            ' will not line up with the workbook and worksheet layouts.
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(Integer)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(Integer)))
            ' BegAcct/EndAcct and BegSubAcct/EndSubAcct are paired string columns, with Summary
            ' placed between the two pairs. All four pair members are strings, so any ordering or
            ' comparison of their values is textual.
            If Not .Contains("BegAcct") Then .Add(New DataColumn("BegAcct", GetType(String)))
            If Not .Contains("EndAcct") Then .Add(New DataColumn("EndAcct", GetType(String)))
            ' Adding a column to a table that already holds rows gives each existing row DBNull in
            ' the new column, because no default value is set on any DataColumn created here.
            If Not .Contains("Summary") Then .Add(New DataColumn("Summary", GetType(String)))
            If Not .Contains("BegSubAcct") Then .Add(New DataColumn("BegSubAcct", GetType(String)))
            If Not .Contains("EndSubAcct") Then .Add(New DataColumn("EndSubAcct", GetType(String)))
            If Not .Contains("GLAcctType") Then .Add(New DataColumn("GLAcctType", GetType(String)))
            If Not .Contains("MainAccount") Then .Add(New DataColumn("MainAccount", GetType(String)))
            If Not .Contains("GLRptGroup") Then .Add(New DataColumn("GLRptGroup", GetType(String)))
            If Not .Contains("GLRptCategory") Then .Add(New DataColumn("GLRptCategory", GetType(String)))
            ' Dimension01 and Dimension02 use zero-padded two-digit suffixes, while the analysis
            ' columns below use plain numbers such as GLAcctAnalysis1 through GLAcctAnalysis12.
            ' Lookups by constructed name must follow each pattern exactly.
            If Not .Contains("Dimension01") Then .Add(New DataColumn("Dimension01", GetType(String)))
            If Not .Contains("Dimension02") Then .Add(New DataColumn("Dimension02", GetType(String)))
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(String)))
            ' Twelve numbered GLAcctAnalysis string columns are added in ascending order. On an
            ' empty table the first one lands at ordinal 19, after the three source columns and
            ' the sixteen fiscal, account and dimension columns.
            If Not .Contains("GLAcctAnalysis1") Then .Add(New DataColumn("GLAcctAnalysis1", GetType(String)))
            If Not .Contains("GLAcctAnalysis2") Then .Add(New DataColumn("GLAcctAnalysis2", GetType(String)))
            If Not .Contains("GLAcctAnalysis3") Then .Add(New DataColumn("GLAcctAnalysis3", GetType(String)))
            If Not .Contains("GLAcctAnalysis4") Then .Add(New DataColumn("GLAcctAnalysis4", GetType(String)))
            If Not .Contains("GLAcctAnalysis5") Then .Add(New DataColumn("GLAcctAnalysis5", GetType(String)))
            If Not .Contains("GLAcctAnalysis6") Then .Add(New DataColumn("GLAcctAnalysis6", GetType(String)))
            If Not .Contains("GLAcctAnalysis7") Then .Add(New DataColumn("GLAcctAnalysis7", GetType(String)))
            If Not .Contains("GLAcctAnalysis8") Then .Add(New DataColumn("GLAcctAnalysis8", GetType(String)))
            If Not .Contains("GLAcctAnalysis9") Then .Add(New DataColumn("GLAcctAnalysis9", GetType(String)))
            If Not .Contains("GLAcctAnalysis10") Then .Add(New DataColumn("GLAcctAnalysis10", GetType(String)))
            If Not .Contains("GLAcctAnalysis11") Then .Add(New DataColumn("GLAcctAnalysis11", GetType(String)))
            If Not .Contains("GLAcctAnalysis12") Then .Add(New DataColumn("GLAcctAnalysis12", GetType(String)))
            ' Six numbered TransAnalysis string columns follow the twelve GL analysis columns, in
            ' ascending order from 1 to 6.
            If Not .Contains("TransAnalysis1") Then .Add(New DataColumn("TransAnalysis1", GetType(String)))
            If Not .Contains("TransAnalysis2") Then .Add(New DataColumn("TransAnalysis2", GetType(String)))
            If Not .Contains("TransAnalysis3") Then .Add(New DataColumn("TransAnalysis3", GetType(String)))
            If Not .Contains("TransAnalysis4") Then .Add(New DataColumn("TransAnalysis4", GetType(String)))
            If Not .Contains("TransAnalysis5") Then .Add(New DataColumn("TransAnalysis5", GetType(String)))
            If Not .Contains("TransAnalysis6") Then .Add(New DataColumn("TransAnalysis6", GetType(String)))
            ' From here the rows table repeats the common event columns (UseTransInfo through
            ' EndDateTo), but Function is inserted before Contract. On an empty table Contract
            ' therefore sits directly after Function.
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(Integer)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(Date)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(Date)))
            ' Function, Contract and Multiplier are all Integer columns. A Multiplier row value
            ' left unset is DBNull, not zero, so arithmetic that reads it must test for null
            ' first.
            If Not .Contains("Function") Then .Add(New DataColumn("Function", GetType(Integer)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(Integer)))
            If Not .Contains("Multiplier") Then .Add(New DataColumn("Multiplier", GetType(Integer)))
            ' The order and customer string columns begin here. In this rows table OrdHdrDept is
            ' added before OrdDept, while the cells table adds them the other way round, so their
            ' ordinals differ between the two tables when both start empty.
            If Not .Contains("OrdCustType") Then .Add(New DataColumn("OrdCustType", GetType(String)))
            If Not .Contains("OrdCust") Then .Add(New DataColumn("OrdCust", GetType(String)))
            If Not .Contains("OrdHdrDept") Then .Add(New DataColumn("OrdHdrDept", GetType(String)))
            If Not .Contains("OrdDept") Then .Add(New DataColumn("OrdDept", GetType(String)))
            If Not .Contains("Billable") Then .Add(New DataColumn("Billable", GetType(String)))
            If Not .Contains("ItemStatus") Then .Add(New DataColumn("ItemStatus", GetType(String)))
            ' ResSeq is an Integer, while ResType and ResCode are strings. The group therefore
            ' mixes a numeric sequence with text codes.
            If Not .Contains("ResSeq") Then .Add(New DataColumn("ResSeq", GetType(Integer)))
            If Not .Contains("ResType") Then .Add(New DataColumn("ResType", GetType(String)))
            If Not .Contains("ResCode") Then .Add(New DataColumn("ResCode", GetType(String)))
            ' FuncType, FuncClass and MRC are plain string columns. They carry no constraints,
            ' unique keys or defaults, so any text or DBNull is accepted.
            If Not .Contains("FuncType") Then .Add(New DataColumn("FuncType", GetType(String)))
            If Not .Contains("FuncClass") Then .Add(New DataColumn("FuncClass", GetType(String)))
            If Not .Contains("MRC") Then .Add(New DataColumn("MRC", GetType(String)))
            ' TransType, TransMethod, TransSource and ARCust are strings, followed by the
            ' TransDateFrom/TransDateTo pair, which is typed as Date.
            If Not .Contains("TransType") Then .Add(New DataColumn("TransType", GetType(String)))
            If Not .Contains("TransMethod") Then .Add(New DataColumn("TransMethod", GetType(String)))
            If Not .Contains("TransSource") Then .Add(New DataColumn("TransSource", GetType(String)))
            If Not .Contains("ARCust") Then .Add(New DataColumn("ARCust", GetType(String)))
            If Not .Contains("TransDateFrom") Then .Add(New DataColumn("TransDateFrom", GetType(Date)))
            If Not .Contains("TransDateTo") Then .Add(New DataColumn("TransDateTo", GetType(Date)))

            ' The space and booking block is appended after all the transaction columns. On an
            ' empty rows table it occupies ordinals 67 to 77 when the type is usiSpace or
            ' usiBooking.
            If (aobjType = WorkbookType.usiSpace OrElse aobjType = WorkbookType.usiBooking) Then
                If Not .Contains("UseUtilization") Then .Add(New DataColumn("UseUtilization", GetType(String)))
                If Not .Contains("BookSpace") Then .Add(New DataColumn("BookSpace", GetType(String)))
                If Not .Contains("RelatedSpace") Then .Add(New DataColumn("RelatedSpace", GetType(String)))
                If Not .Contains("Capacity") Then .Add(New DataColumn("Capacity", GetType(String)))
                If Not .Contains("SpaceType") Then .Add(New DataColumn("SpaceType", GetType(String)))
                If Not .Contains("Usage") Then .Add(New DataColumn("Usage", GetType(String)))
                If Not .Contains("BookType") Then .Add(New DataColumn("BookType", GetType(String)))
                If Not .Contains("BookStatusFrom") Then .Add(New DataColumn("BookStatusFrom", GetType(String)))
                If Not .Contains("BookStatusTo") Then .Add(New DataColumn("BookStatusTo", GetType(String)))
                If Not .Contains("BookDateFrom") Then .Add(New DataColumn("BookDateFrom", GetType(Date)))
                If Not .Contains("BookDateTo") Then .Add(New DataColumn("BookDateTo", GetType(Date)))
            End If

            ' The four Issue columns are always added, whatever the workbook type. Their ordinals
            ' therefore differ by eleven depending on whether the block above was added: 67 to 70
            ' without it, 78 to 81 with it.
            If Not .Contains("IssueClass") Then .Add(New DataColumn("IssueClass", GetType(String)))
            If Not .Contains("IssueType") Then .Add(New DataColumn("IssueType", GetType(String)))
            ' IssueSeq is the only Integer among the Issue columns, in the same way that ResSeq is
            ' the only Integer among the resource columns.
            If Not .Contains("IssueSeq") Then .Add(New DataColumn("IssueSeq", GetType(Integer)))
            If Not .Contains("IssueField") Then .Add(New DataColumn("IssueField", GetType(String)))
        End With

        'Add the event columns to the Cells tbl if not existing
        With atblCells.Columns
            ' The cells table receives the same sixty-seven common columns as the rows table, with
            ' the same types, so a row's field values can be copied to a cell by matching column
            ' names.
            If Not .Contains("UseSource") Then .Add(New DataColumn("UseSource", GetType(String)))
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(String)))
            If Not .Contains("Currency") Then .Add(New DataColumn("Currency", GetType(String)))
            If Not .Contains("BegFYP") Then .Add(New DataColumn("BegFYP", GetType(String)))
            If Not .Contains("EndFYP") Then .Add(New DataColumn("EndFYP", GetType(String)))
            If Not .Contains("FiscalYrDifference") Then .Add(New DataColumn("FiscalYrDifference", GetType(Integer)))
            If Not .Contains("FiscalPeriodDifference") Then .Add(New DataColumn("FiscalPeriodDifference", GetType(Integer)))
            If Not .Contains("BegAcct") Then .Add(New DataColumn("BegAcct", GetType(String)))
            If Not .Contains("EndAcct") Then .Add(New DataColumn("EndAcct", GetType(String)))
            If Not .Contains("Summary") Then .Add(New DataColumn("Summary", GetType(String)))
            If Not .Contains("BegSubAcct") Then .Add(New DataColumn("BegSubAcct", GetType(String)))
            If Not .Contains("EndSubAcct") Then .Add(New DataColumn("EndSubAcct", GetType(String)))
            If Not .Contains("GLAcctType") Then .Add(New DataColumn("GLAcctType", GetType(String)))
            If Not .Contains("MainAccount") Then .Add(New DataColumn("MainAccount", GetType(String)))
            If Not .Contains("GLRptGroup") Then .Add(New DataColumn("GLRptGroup", GetType(String)))
            If Not .Contains("GLRptCategory") Then .Add(New DataColumn("GLRptCategory", GetType(String)))
            If Not .Contains("Dimension01") Then .Add(New DataColumn("Dimension01", GetType(String)))
            If Not .Contains("Dimension02") Then .Add(New DataColumn("Dimension02", GetType(String)))
            If Not .Contains("Book") Then .Add(New DataColumn("Book", GetType(String)))
            If Not .Contains("GLAcctAnalysis1") Then .Add(New DataColumn("GLAcctAnalysis1", GetType(String)))
            If Not .Contains("GLAcctAnalysis2") Then .Add(New DataColumn("GLAcctAnalysis2", GetType(String)))
            If Not .Contains("GLAcctAnalysis3") Then .Add(New DataColumn("GLAcctAnalysis3", GetType(String)))
            If Not .Contains("GLAcctAnalysis4") Then .Add(New DataColumn("GLAcctAnalysis4", GetType(String)))
            If Not .Contains("GLAcctAnalysis5") Then .Add(New DataColumn("GLAcctAnalysis5", GetType(String)))
            If Not .Contains("GLAcctAnalysis6") Then .Add(New DataColumn("GLAcctAnalysis6", GetType(String)))
            If Not .Contains("GLAcctAnalysis7") Then .Add(New DataColumn("GLAcctAnalysis7", GetType(String)))
            If Not .Contains("GLAcctAnalysis8") Then .Add(New DataColumn("GLAcctAnalysis8", GetType(String)))
            If Not .Contains("GLAcctAnalysis9") Then .Add(New DataColumn("GLAcctAnalysis9", GetType(String)))
            If Not .Contains("GLAcctAnalysis10") Then .Add(New DataColumn("GLAcctAnalysis10", GetType(String)))
            If Not .Contains("GLAcctAnalysis11") Then .Add(New DataColumn("GLAcctAnalysis11", GetType(String)))
            If Not .Contains("GLAcctAnalysis12") Then .Add(New DataColumn("GLAcctAnalysis12", GetType(String)))
            If Not .Contains("TransAnalysis1") Then .Add(New DataColumn("TransAnalysis1", GetType(String)))
            If Not .Contains("TransAnalysis2") Then .Add(New DataColumn("TransAnalysis2", GetType(String)))
            If Not .Contains("TransAnalysis3") Then .Add(New DataColumn("TransAnalysis3", GetType(String)))
            If Not .Contains("TransAnalysis4") Then .Add(New DataColumn("TransAnalysis4", GetType(String)))
            If Not .Contains("TransAnalysis5") Then .Add(New DataColumn("TransAnalysis5", GetType(String)))
            If Not .Contains("TransAnalysis6") Then .Add(New DataColumn("TransAnalysis6", GetType(String)))
            If Not .Contains("UseTransInfo") Then .Add(New DataColumn("UseTransInfo", GetType(String)))
            If Not .Contains("Event") Then .Add(New DataColumn("Event", GetType(Integer)))
            If Not .Contains("EventType") Then .Add(New DataColumn("EventType", GetType(String)))
            If Not .Contains("Category") Then .Add(New DataColumn("Category", GetType(String)))
            If Not .Contains("Class") Then .Add(New DataColumn("Class", GetType(String)))
            If Not .Contains("StatusFrom") Then .Add(New DataColumn("StatusFrom", GetType(String)))
            If Not .Contains("StatusTo") Then .Add(New DataColumn("StatusTo", GetType(String)))
            If Not .Contains("EndDateFrom") Then .Add(New DataColumn("EndDateFrom", GetType(Date)))
            If Not .Contains("EndDateTo") Then .Add(New DataColumn("EndDateTo", GetType(Date)))
            ' As in the rows table, Function is placed before Contract and Multiplier, and all
            ' three are Integer columns.
            If Not .Contains("Function") Then .Add(New DataColumn("Function", GetType(Integer)))
            If Not .Contains("Contract") Then .Add(New DataColumn("Contract", GetType(Integer)))
            If Not .Contains("Multiplier") Then .Add(New DataColumn("Multiplier", GetType(Integer)))
            If Not .Contains("OrdCustType") Then .Add(New DataColumn("OrdCustType", GetType(String)))
            If Not .Contains("OrdCust") Then .Add(New DataColumn("OrdCust", GetType(String)))
            ' In this table OrdDept is added before OrdHdrDept, the reverse of the rows table.
            ' Name-based access is unaffected, but ordinal-based copying between the two tables
            ' would swap these two fields.
            If Not .Contains("OrdDept") Then .Add(New DataColumn("OrdDept", GetType(String)))
            If Not .Contains("OrdHdrDept") Then .Add(New DataColumn("OrdHdrDept", GetType(String)))
            If Not .Contains("Billable") Then .Add(New DataColumn("Billable", GetType(String)))
            If Not .Contains("ItemStatus") Then .Add(New DataColumn("ItemStatus", GetType(String)))
            If Not .Contains("ResSeq") Then .Add(New DataColumn("ResSeq", GetType(Integer)))
            If Not .Contains("ResType") Then .Add(New DataColumn("ResType", GetType(String)))
            If Not .Contains("ResCode") Then .Add(New DataColumn("ResCode", GetType(String)))
            If Not .Contains("FuncType") Then .Add(New DataColumn("FuncType", GetType(String)))
            If Not .Contains("FuncClass") Then .Add(New DataColumn("FuncClass", GetType(String)))
            If Not .Contains("MRC") Then .Add(New DataColumn("MRC", GetType(String)))
            If Not .Contains("TransType") Then .Add(New DataColumn("TransType", GetType(String)))
            If Not .Contains("TransMethod") Then .Add(New DataColumn("TransMethod", GetType(String)))
            If Not .Contains("TransSource") Then .Add(New DataColumn("TransSource", GetType(String)))
            If Not .Contains("ARCust") Then .Add(New DataColumn("ARCust", GetType(String)))
            If Not .Contains("TransDateFrom") Then .Add(New DataColumn("TransDateFrom", GetType(Date)))
            If Not .Contains("TransDateTo") Then .Add(New DataColumn("TransDateTo", GetType(Date)))

            ' The same workbook-type test appends the eleven space and booking columns to cells,
            ' keeping the cells schema parallel to the rows schema for usiSpace and usiBooking.
            If (aobjType = WorkbookType.usiSpace OrElse aobjType = WorkbookType.usiBooking) Then
                If Not .Contains("UseUtilization") Then .Add(New DataColumn("UseUtilization", GetType(String)))
                If Not .Contains("BookSpace") Then .Add(New DataColumn("BookSpace", GetType(String)))
                If Not .Contains("RelatedSpace") Then .Add(New DataColumn("RelatedSpace", GetType(String)))
                If Not .Contains("Capacity") Then .Add(New DataColumn("Capacity", GetType(String)))
                If Not .Contains("SpaceType") Then .Add(New DataColumn("SpaceType", GetType(String)))
                If Not .Contains("Usage") Then .Add(New DataColumn("Usage", GetType(String)))
                If Not .Contains("BookType") Then .Add(New DataColumn("BookType", GetType(String)))
                If Not .Contains("BookStatusFrom") Then .Add(New DataColumn("BookStatusFrom", GetType(String)))
                If Not .Contains("BookStatusTo") Then .Add(New DataColumn("BookStatusTo", GetType(String)))
                If Not .Contains("BookDateFrom") Then .Add(New DataColumn("BookDateFrom", GetType(Date)))
                If Not .Contains("BookDateTo") Then .Add(New DataColumn("BookDateTo", GetType(Date)))
            End If

            ' The Issue columns close the cells schema for every workbook type, which mirrors the
            ' end of the rows table.
            If Not .Contains("IssueClass") Then .Add(New DataColumn("IssueClass", GetType(String)))
            If Not .Contains("IssueType") Then .Add(New DataColumn("IssueType", GetType(String)))
            If Not .Contains("IssueSeq") Then .Add(New DataColumn("IssueSeq", GetType(Integer)))
            If Not .Contains("IssueField") Then .Add(New DataColumn("IssueField", GetType(String)))
        End With

        'Add the event columns to the updates tbl if not existing
        With atblUpdates.Columns
            ' Source is the only column the updates table receives for workbook types other than
            ' usiSpace. This applies to usiBooking as well, which otherwise shares the space and
            ' booking columns in every other table.
            If Not .Contains("Source") Then .Add(New DataColumn("Source", GetType(String)))
            ' This test covers usiSpace alone, unlike the other blocks, which also accept
            ' usiBooking. A booking workbook's updates table therefore never gains FirstRow or
            ' LastRow from this method.
            If aobjType = WorkbookType.usiSpace Then
                ' FirstRow and LastRow are Integer columns. Rows already present in the updates
                ' table hold DBNull in both until they are assigned.
                If Not .Contains("FirstRow") Then .Add(New DataColumn("FirstRow", GetType(Integer)))
                If Not .Contains("LastRow") Then .Add(New DataColumn("LastRow", GetType(Integer)))
            End If
        End With

    End Sub

#End Region

End Class
