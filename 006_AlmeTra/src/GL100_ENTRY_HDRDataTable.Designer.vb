Option Strict Off
Option Explicit On

'''<summary>
'''Represents the strongly named DataTable class.
'''</summary>
<System.Diagnostics.DebuggerStepThrough()>
Public Class GL100_ENTRY_HDRDataTable
    Inherits Global.System.Data.DataTable
    Implements Global.System.Collections.IEnumerable

    Private columnGL100_ORG_CODE As Global.System.Data.DataColumn

    Private columnGL100_FISCAL_YR As Global.System.Data.DataColumn

    Private columnGL100_FISCAL_PERIOD As Global.System.Data.DataColumn

    Private columnGL100_SOURCE As Global.System.Data.DataColumn

    Private columnGL100_ENTRY_NBR As Global.System.Data.DataColumn

    Private columnGL100_ENTRY_STS As Global.System.Data.DataColumn

    Private columnGL100_DESC As Global.System.Data.DataColumn

    Private columnGL100_TRANS_DATE As Global.System.Data.DataColumn

    Private columnGL100_TOTAL_DEBIT As Global.System.Data.DataColumn

    Private columnGL100_TOTAL_CREDIT As Global.System.Data.DataColumn

    Private columnGL100_POSTED_DATE As Global.System.Data.DataColumn

    Private columnGL100_BEG_BAL As Global.System.Data.DataColumn

    Private columnGL100_YEAR_END As Global.System.Data.DataColumn

    Private columnGL100_REVERSE_ENTRY As Global.System.Data.DataColumn

    Private columnGL100_REVERSAL_YR As Global.System.Data.DataColumn

    Private columnGL100_REVERSAL_PERIOD As Global.System.Data.DataColumn

    Private columnGL100_REVERSAL_MADE As Global.System.Data.DataColumn

    Private columnGL100_ENT_STAMP As Global.System.Data.DataColumn

    Private columnGL100_ENT_USER_ID As Global.System.Data.DataColumn

    Private columnGL100_UPD_STAMP As Global.System.Data.DataColumn

    Private columnGL100_UPD_USER_ID As Global.System.Data.DataColumn

    Private columnGL100_DEL As Global.System.Data.DataColumn

    Private columnGL100_CHG As Global.System.Data.DataColumn

    Private columnGL100_COST_REVENUE As Global.System.Data.DataColumn

    Private columnGL100_CLOSED_ORDERS As Global.System.Data.DataColumn

    Private columnGL100_ORDER_TYPE As Global.System.Data.DataColumn

    Private columnGL100_ACT_PLAN_FORE As Global.System.Data.DataColumn

    Private columnGL100_EVENT_ID As Global.System.Data.DataColumn

    Private columnGL100_INVOICED As Global.System.Data.DataColumn

    Private columnGL100_ORDER_FROM As Global.System.Data.DataColumn

    Private columnGL100_ORDER_TO As Global.System.Data.DataColumn

    Private columnGL100_AR_TRANS_CLASS As Global.System.Data.DataColumn

    Private columnGL100_TRAN_DATE_FROM As Global.System.Data.DataColumn

    Private columnGL100_TRAN_DATE_TO As Global.System.Data.DataColumn

    Private columnGL100_EVENT_STATUS As Global.System.Data.DataColumn

    Private columnGL100_AR_TRANS_SOURCE As Global.System.Data.DataColumn

    Private columnGL100_AR_TRANS_TYPE As Global.System.Data.DataColumn

    Private columnGL100_NBR_ENTRIES As Global.System.Data.DataColumn

    Private columnGL100_REVERSING_ENTRY As Global.System.Data.DataColumn

    Private columnGL100_EVENT_DATE_FROM As Global.System.Data.DataColumn

    Private columnGL100_EVENT_DATE_TO As Global.System.Data.DataColumn

    Private columnGL100_EVENT_DATE_IND As Global.System.Data.DataColumn

    Private columnGL100_ENTRY_DEBIT As Global.System.Data.DataColumn

    Private columnGL100_ENTRY_CREDIT As Global.System.Data.DataColumn

    Private columnGL100_MESSAGE As Global.System.Data.DataColumn

    Private columnGL100_LOCKED As Global.System.Data.DataColumn

    Private columnGL100_LOCKED_USER_ID As Global.System.Data.DataColumn

    Private columnGL100_DIFF As Global.System.Data.DataColumn

    Private columnGL100_APPROVED_USER_ID As Global.System.Data.DataColumn

    Private columnGL100_APPROVED_DATE As Global.System.Data.DataColumn

    Private columnGL100_POSTED_USER_ID As Global.System.Data.DataColumn

    Private columnGL100_INT_BATCH_ID As Global.System.Data.DataColumn

    Private columnGL100_INVOICE As Global.System.Data.DataColumn

    Private columnGL100_INVOICE_DATE As Global.System.Data.DataColumn

    Private columnGL100_FYP As Global.System.Data.DataColumn

    Private columnGL100_GEN As Global.System.Data.DataColumn

    Private columnGL100_INV_TRANS_TYPE As Global.System.Data.DataColumn

    Private columnGL100_SPACE As Global.System.Data.DataColumn

    Private columnGL100_AR_CONTROL As Global.System.Data.DataColumn

    Private columnGL100_ORD_DEPT As Global.System.Data.DataColumn

    Private columnGL100_EXPORTED As Global.System.Data.DataColumn

    Private columnGL100_AUTO_POST As Global.System.Data.DataColumn

    Private columnGL100_BOOK_CONTROL As Global.System.Data.DataColumn

    Private columnGL100_FC_CODE As Global.System.Data.DataColumn

    Private columnGL100_UNIQUE_ID As Global.System.Data.DataColumn

    Public Sub New()
        MyBase.New("GL100_ENTRY_HDR")
        Me.InitClass()
        Me.SetDefaults()
        AddHandler Me.TableNewRow, AddressOf Me.StampNewRow
    End Sub

    Private Sub StampNewRow(ByVal sender As Object, ByVal e As Global.System.Data.DataTableNewRowEventArgs)
        Dim stamp As Date = Date.Now
        e.Row(Me.columnGL100_ENT_STAMP) = stamp
        e.Row(Me.columnGL100_UPD_STAMP) = stamp
    End Sub

    Private Sub SetDefaults()
        Me.columnGL100_ORG_CODE.AllowDBNull = False
        Me.columnGL100_FISCAL_YR.AllowDBNull = False
        Me.columnGL100_FISCAL_PERIOD.AllowDBNull = False
        Me.columnGL100_SOURCE.AllowDBNull = False
        Me.columnGL100_ENTRY_NBR.AllowDBNull = False
        Me.columnGL100_ACT_PLAN_FORE.DefaultValue = "A"
        Me.columnGL100_BEG_BAL.DefaultValue = "N"
        Me.columnGL100_CLOSED_ORDERS.DefaultValue = "Y"
        Me.columnGL100_COST_REVENUE.DefaultValue = "R"
        Me.columnGL100_ENTRY_STS.DefaultValue = "N"
        Me.columnGL100_EVENT_DATE_IND.DefaultValue = "O"
        Me.columnGL100_INVOICED.DefaultValue = "Y"
        Me.columnGL100_LOCKED.DefaultValue = "N"
        Me.columnGL100_REVERSE_ENTRY.DefaultValue = "N"
        Me.columnGL100_REVERSAL_MADE.DefaultValue = "N"
        Me.columnGL100_AR_TRANS_CLASS.DefaultValue = "X"
        Me.columnGL100_GEN.DefaultValue = "N"
        Me.columnGL100_EXPORTED.DefaultValue = "N"
        Me.columnGL100_AUTO_POST.DefaultValue = "N"
        Me.columnGL100_NBR_ENTRIES.DefaultValue = 0
        Me.columnGL100_DIFF.DefaultValue = 0
        Me.columnGL100_TOTAL_CREDIT.DefaultValue = 0
        Me.columnGL100_TOTAL_DEBIT.DefaultValue = 0
        Me.columnGL100_ENTRY_CREDIT.DefaultValue = 0
        Me.columnGL100_ENTRY_DEBIT.DefaultValue = 0
        Me.columnGL100_REVERSAL_PERIOD.DefaultValue = 0
        Me.columnGL100_REVERSAL_YR.DefaultValue = 0
        Me.columnGL100_ORDER_FROM.DefaultValue = 0
        Me.columnGL100_ORDER_TO.DefaultValue = 0
        Me.columnGL100_EVENT_ID.DefaultValue = 0
        Me.columnGL100_ENT_STAMP.DefaultValue = Date.Now
        Me.columnGL100_UPD_STAMP.DefaultValue = Date.Now
        Me.columnGL100_UPD_USER_ID.DefaultValue = "NONE"
        Me.columnGL100_ENT_USER_ID.DefaultValue = "NONE"
    End Sub

    Friend Sub New(ByVal table As Global.System.Data.DataTable)
        MyBase.New(table.TableName)
        If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
            Me.CaseSensitive = table.CaseSensitive
        End If
        If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
            Me.Locale = table.Locale
        End If
        If (table.Namespace <> table.DataSet.Namespace) Then
            Me.Namespace = table.Namespace
        End If
        Me.Prefix = table.Prefix
        Me.MinimumCapacity = table.MinimumCapacity
        Me.DisplayExpression = table.DisplayExpression
    End Sub

    <Global.System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Count() As Integer
        Get
            Return Me.Rows.Count
        End Get
    End Property

    Friend ReadOnly Property GL100_ORG_CODEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ORG_CODE
        End Get
    End Property

    Friend ReadOnly Property GL100_FISCAL_YRColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_FISCAL_YR
        End Get
    End Property

    Friend ReadOnly Property GL100_FISCAL_PERIODColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_FISCAL_PERIOD
        End Get
    End Property

    Friend ReadOnly Property GL100_SOURCEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_SOURCE
        End Get
    End Property

    Friend ReadOnly Property GL100_ENTRY_NBRColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ENTRY_NBR
        End Get
    End Property

    Friend ReadOnly Property GL100_ENTRY_STSColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ENTRY_STS
        End Get
    End Property

    Friend ReadOnly Property GL100_DESCColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_DESC
        End Get
    End Property

    Friend ReadOnly Property GL100_TRANS_DATEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_TRANS_DATE
        End Get
    End Property

    Friend ReadOnly Property GL100_TOTAL_DEBITColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_TOTAL_DEBIT
        End Get
    End Property

    Friend ReadOnly Property GL100_TOTAL_CREDITColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_TOTAL_CREDIT
        End Get
    End Property

    Friend ReadOnly Property GL100_POSTED_DATEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_POSTED_DATE
        End Get
    End Property

    Friend ReadOnly Property GL100_BEG_BALColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_BEG_BAL
        End Get
    End Property

    Friend ReadOnly Property GL100_YEAR_ENDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_YEAR_END
        End Get
    End Property

    Friend ReadOnly Property GL100_REVERSE_ENTRYColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_REVERSE_ENTRY
        End Get
    End Property

    Friend ReadOnly Property GL100_REVERSAL_YRColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_REVERSAL_YR
        End Get
    End Property

    Friend ReadOnly Property GL100_REVERSAL_PERIODColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_REVERSAL_PERIOD
        End Get
    End Property

    Friend ReadOnly Property GL100_REVERSAL_MADEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_REVERSAL_MADE
        End Get
    End Property

    Friend ReadOnly Property GL100_ENT_STAMPColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ENT_STAMP
        End Get
    End Property

    Friend ReadOnly Property GL100_ENT_USER_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ENT_USER_ID
        End Get
    End Property

    Friend ReadOnly Property GL100_UPD_STAMPColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_UPD_STAMP
        End Get
    End Property

    Friend ReadOnly Property GL100_UPD_USER_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_UPD_USER_ID
        End Get
    End Property

    Friend ReadOnly Property GL100_DELColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_DEL
        End Get
    End Property

    Friend ReadOnly Property GL100_CHGColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_CHG
        End Get
    End Property

    Friend ReadOnly Property GL100_COST_REVENUEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_COST_REVENUE
        End Get
    End Property

    Friend ReadOnly Property GL100_CLOSED_ORDERSColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_CLOSED_ORDERS
        End Get
    End Property

    Friend ReadOnly Property GL100_ORDER_TYPEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ORDER_TYPE
        End Get
    End Property

    Friend ReadOnly Property GL100_ACT_PLAN_FOREColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ACT_PLAN_FORE
        End Get
    End Property

    Friend ReadOnly Property GL100_EVENT_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_EVENT_ID
        End Get
    End Property

    Friend ReadOnly Property GL100_INVOICEDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_INVOICED
        End Get
    End Property

    Friend ReadOnly Property GL100_ORDER_FROMColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ORDER_FROM
        End Get
    End Property

    Friend ReadOnly Property GL100_ORDER_TOColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ORDER_TO
        End Get
    End Property

    Friend ReadOnly Property GL100_AR_TRANS_CLASSColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_AR_TRANS_CLASS
        End Get
    End Property

    Friend ReadOnly Property GL100_TRAN_DATE_FROMColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_TRAN_DATE_FROM
        End Get
    End Property

    Friend ReadOnly Property GL100_TRAN_DATE_TOColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_TRAN_DATE_TO
        End Get
    End Property

    Friend ReadOnly Property GL100_EVENT_STATUSColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_EVENT_STATUS
        End Get
    End Property

    Friend ReadOnly Property GL100_AR_TRANS_SOURCEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_AR_TRANS_SOURCE
        End Get
    End Property

    Friend ReadOnly Property GL100_AR_TRANS_TYPEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_AR_TRANS_TYPE
        End Get
    End Property

    Friend ReadOnly Property GL100_NBR_ENTRIESColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_NBR_ENTRIES
        End Get
    End Property

    Friend ReadOnly Property GL100_REVERSING_ENTRYColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_REVERSING_ENTRY
        End Get
    End Property

    Friend ReadOnly Property GL100_EVENT_DATE_FROMColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_EVENT_DATE_FROM
        End Get
    End Property

    Friend ReadOnly Property GL100_EVENT_DATE_TOColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_EVENT_DATE_TO
        End Get
    End Property

    Friend ReadOnly Property GL100_EVENT_DATE_INDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_EVENT_DATE_IND
        End Get
    End Property

    Friend ReadOnly Property GL100_ENTRY_DEBITColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ENTRY_DEBIT
        End Get
    End Property

    Friend ReadOnly Property GL100_ENTRY_CREDITColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ENTRY_CREDIT
        End Get
    End Property

    Friend ReadOnly Property GL100_MESSAGEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_MESSAGE
        End Get
    End Property

    Friend ReadOnly Property GL100_LOCKEDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_LOCKED
        End Get
    End Property

    Friend ReadOnly Property GL100_LOCKED_USER_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_LOCKED_USER_ID
        End Get
    End Property

    Friend ReadOnly Property GL100_DIFFColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_DIFF
        End Get
    End Property

    Friend ReadOnly Property GL100_APPROVED_USER_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_APPROVED_USER_ID
        End Get
    End Property

    Friend ReadOnly Property GL100_APPROVED_DATEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_APPROVED_DATE
        End Get
    End Property

    Friend ReadOnly Property GL100_POSTED_USER_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_POSTED_USER_ID
        End Get
    End Property

    Friend ReadOnly Property GL100_INT_BATCH_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_INT_BATCH_ID
        End Get
    End Property

    Friend ReadOnly Property GL100_INVOICEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_INVOICE
        End Get
    End Property

    Friend ReadOnly Property GL100_INVOICE_DATEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_INVOICE_DATE
        End Get
    End Property

    Friend ReadOnly Property GL100_FYPColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_FYP
        End Get
    End Property

    Friend ReadOnly Property GL100_GENColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_GEN
        End Get
    End Property

    Friend ReadOnly Property GL100_INV_TRANS_TYPEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_INV_TRANS_TYPE
        End Get
    End Property

    Friend ReadOnly Property GL100_SPACEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_SPACE
        End Get
    End Property

    Friend ReadOnly Property GL100_AR_CONTROLColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_AR_CONTROL
        End Get
    End Property

    Friend ReadOnly Property GL100_ORD_DEPTColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_ORD_DEPT
        End Get
    End Property

    Friend ReadOnly Property GL100_EXPORTEDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_EXPORTED
        End Get
    End Property

    Friend ReadOnly Property GL100_AUTO_POSTColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_AUTO_POST
        End Get
    End Property

    Friend ReadOnly Property GL100_BOOK_CONTROLColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_BOOK_CONTROL
        End Get
    End Property

    Friend ReadOnly Property GL100_FC_CODEColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_FC_CODE
        End Get
    End Property

    Friend ReadOnly Property GL100_UNIQUE_IDColumn() As Global.System.Data.DataColumn
        Get
            Return Me.columnGL100_UNIQUE_ID
        End Get
    End Property

    Public Default ReadOnly Property Item(ByVal index As Integer) As GL100_ENTRY_HDRRow
        Get
            Return CType(Me.Rows(index), GL100_ENTRY_HDRRow)
        End Get
    End Property

    Public Event GL100_ENTRY_HDRRowChanged As GL100_ENTRY_HDRRowChangeEventHandler

    Public Event GL100_ENTRY_HDRRowChanging As GL100_ENTRY_HDRRowChangeEventHandler

    Public Event GL100_ENTRY_HDRRowDeleted As GL100_ENTRY_HDRRowChangeEventHandler

    Public Event GL100_ENTRY_HDRRowDeleting As GL100_ENTRY_HDRRowChangeEventHandler

    Public Overloads Sub AddGL100_ENTRY_HDRRow(ByVal row As GL100_ENTRY_HDRRow)
        Me.Rows.Add(row)
    End Sub

    Public Overloads Function AddGL100_ENTRY_HDRRow(ByVal GL100_ORG_CODE As String, ByVal GL100_FISCAL_YR As Integer, ByVal GL100_FISCAL_PERIOD As Integer, ByVal GL100_SOURCE As String, ByVal GL100_ENTRY_NBR As String, ByVal GL100_ENTRY_STS As String, ByVal GL100_DESC As String, ByVal GL100_TRANS_DATE As Date, ByVal GL100_TOTAL_DEBIT As Decimal, ByVal GL100_TOTAL_CREDIT As Decimal, ByVal GL100_POSTED_DATE As Date, ByVal GL100_BEG_BAL As String, ByVal GL100_YEAR_END As String, ByVal GL100_REVERSE_ENTRY As String, ByVal GL100_REVERSAL_YR As Integer, ByVal GL100_REVERSAL_PERIOD As Integer, ByVal GL100_REVERSAL_MADE As String, ByVal GL100_ENT_STAMP As Date, ByVal GL100_ENT_USER_ID As String, ByVal GL100_UPD_STAMP As Date, ByVal GL100_UPD_USER_ID As String, ByVal GL100_DEL As String, ByVal GL100_CHG As String, ByVal GL100_COST_REVENUE As String, ByVal GL100_CLOSED_ORDERS As String, ByVal GL100_ORDER_TYPE As String, ByVal GL100_ACT_PLAN_FORE As String, ByVal GL100_EVENT_ID As Integer, ByVal GL100_INVOICED As String, ByVal GL100_ORDER_FROM As Integer, ByVal GL100_ORDER_TO As Integer, ByVal GL100_AR_TRANS_CLASS As String, ByVal GL100_TRAN_DATE_FROM As Date, ByVal GL100_TRAN_DATE_TO As Date, ByVal GL100_EVENT_STATUS As String, ByVal GL100_AR_TRANS_SOURCE As String, ByVal GL100_AR_TRANS_TYPE As String, ByVal GL100_NBR_ENTRIES As Integer, ByVal GL100_REVERSING_ENTRY As String, ByVal GL100_EVENT_DATE_FROM As Date, ByVal GL100_EVENT_DATE_TO As Date, ByVal GL100_EVENT_DATE_IND As String, ByVal GL100_ENTRY_DEBIT As Decimal, ByVal GL100_ENTRY_CREDIT As Decimal, ByVal GL100_MESSAGE As String, ByVal GL100_LOCKED As String, ByVal GL100_LOCKED_USER_ID As String, ByVal GL100_DIFF As Decimal, ByVal GL100_APPROVED_USER_ID As String, ByVal GL100_APPROVED_DATE As Date, ByVal GL100_POSTED_USER_ID As String, ByVal GL100_INT_BATCH_ID As String, ByVal GL100_INVOICE As Integer, ByVal GL100_INVOICE_DATE As Date, ByVal GL100_FYP As String, ByVal GL100_GEN As String, ByVal GL100_INV_TRANS_TYPE As String, ByVal GL100_SPACE As String, ByVal GL100_AR_CONTROL As String, ByVal GL100_ORD_DEPT As String, ByVal GL100_EXPORTED As String, ByVal GL100_AUTO_POST As String, ByVal GL100_BOOK_CONTROL As String, ByVal GL100_FC_CODE As String, ByVal GL100_UNIQUE_ID As Integer) As GL100_ENTRY_HDRRow
        Dim rowGL100_ENTRY_HDRRow As GL100_ENTRY_HDRRow = CType(Me.NewRow(), GL100_ENTRY_HDRRow)
        Dim columnValuesArray() As Object = New Object() {GL100_ORG_CODE, GL100_FISCAL_YR, GL100_FISCAL_PERIOD, GL100_SOURCE, GL100_ENTRY_NBR, GL100_ENTRY_STS, GL100_DESC, GL100_TRANS_DATE, GL100_TOTAL_DEBIT, GL100_TOTAL_CREDIT, GL100_POSTED_DATE, GL100_BEG_BAL, GL100_YEAR_END, GL100_REVERSE_ENTRY, GL100_REVERSAL_YR, GL100_REVERSAL_PERIOD, GL100_REVERSAL_MADE, GL100_ENT_STAMP, GL100_ENT_USER_ID, GL100_UPD_STAMP, GL100_UPD_USER_ID, GL100_DEL, GL100_CHG, GL100_COST_REVENUE, GL100_CLOSED_ORDERS, GL100_ORDER_TYPE, GL100_ACT_PLAN_FORE, GL100_EVENT_ID, GL100_INVOICED, GL100_ORDER_FROM, GL100_ORDER_TO, GL100_AR_TRANS_CLASS, GL100_TRAN_DATE_FROM, GL100_TRAN_DATE_TO, GL100_EVENT_STATUS, GL100_AR_TRANS_SOURCE, GL100_AR_TRANS_TYPE, GL100_NBR_ENTRIES, GL100_REVERSING_ENTRY, GL100_EVENT_DATE_FROM, GL100_EVENT_DATE_TO, GL100_EVENT_DATE_IND, GL100_ENTRY_DEBIT, GL100_ENTRY_CREDIT, GL100_MESSAGE, GL100_LOCKED, GL100_LOCKED_USER_ID, GL100_DIFF, GL100_APPROVED_USER_ID, GL100_APPROVED_DATE, GL100_POSTED_USER_ID, GL100_INT_BATCH_ID, GL100_INVOICE, GL100_INVOICE_DATE, GL100_FYP, GL100_GEN, GL100_INV_TRANS_TYPE, GL100_SPACE, GL100_AR_CONTROL, GL100_ORD_DEPT, GL100_EXPORTED, GL100_AUTO_POST, GL100_BOOK_CONTROL, GL100_FC_CODE, GL100_UNIQUE_ID}
        rowGL100_ENTRY_HDRRow.ItemArray = columnValuesArray
        Me.Rows.Add(rowGL100_ENTRY_HDRRow)
        Return rowGL100_ENTRY_HDRRow
    End Function

    Public Function FindByGL100_ORG_CODEGL100_FISCAL_YRGL100_FISCAL_PERIODGL100_SOURCEGL100_ENTRY_NBR(ByVal GL100_ORG_CODE As String, ByVal GL100_FISCAL_YR As Integer, ByVal GL100_FISCAL_PERIOD As Integer, ByVal GL100_SOURCE As String, ByVal GL100_ENTRY_NBR As String) As GL100_ENTRY_HDRRow
        Return CType(Me.Rows.Find(New Object() {GL100_ORG_CODE, GL100_FISCAL_YR, GL100_FISCAL_PERIOD, GL100_SOURCE, GL100_ENTRY_NBR}), GL100_ENTRY_HDRRow)
    End Function

    Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
        Return Me.Rows.GetEnumerator
    End Function

    Public Overrides Function Clone() As Global.System.Data.DataTable
        Dim cln As GL100_ENTRY_HDRDataTable = CType(MyBase.Clone, GL100_ENTRY_HDRDataTable)
        cln.InitVars()
        Return cln
    End Function

    Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
        Return New GL100_ENTRY_HDRDataTable
    End Function

    Friend Sub InitVars()
        Me.columnGL100_ORG_CODE = MyBase.Columns("GL100_ORG_CODE")
        Me.columnGL100_FISCAL_YR = MyBase.Columns("GL100_FISCAL_YR")
        Me.columnGL100_FISCAL_PERIOD = MyBase.Columns("GL100_FISCAL_PERIOD")
        Me.columnGL100_SOURCE = MyBase.Columns("GL100_SOURCE")
        Me.columnGL100_ENTRY_NBR = MyBase.Columns("GL100_ENTRY_NBR")
        Me.columnGL100_ENTRY_STS = MyBase.Columns("GL100_ENTRY_STS")
        Me.columnGL100_DESC = MyBase.Columns("GL100_DESC")
        Me.columnGL100_TRANS_DATE = MyBase.Columns("GL100_TRANS_DATE")
        Me.columnGL100_TOTAL_DEBIT = MyBase.Columns("GL100_TOTAL_DEBIT")
        Me.columnGL100_TOTAL_CREDIT = MyBase.Columns("GL100_TOTAL_CREDIT")
        Me.columnGL100_POSTED_DATE = MyBase.Columns("GL100_POSTED_DATE")
        Me.columnGL100_BEG_BAL = MyBase.Columns("GL100_BEG_BAL")
        Me.columnGL100_YEAR_END = MyBase.Columns("GL100_YEAR_END")
        Me.columnGL100_REVERSE_ENTRY = MyBase.Columns("GL100_REVERSE_ENTRY")
        Me.columnGL100_REVERSAL_YR = MyBase.Columns("GL100_REVERSAL_YR")
        Me.columnGL100_REVERSAL_PERIOD = MyBase.Columns("GL100_REVERSAL_PERIOD")
        Me.columnGL100_REVERSAL_MADE = MyBase.Columns("GL100_REVERSAL_MADE")
        Me.columnGL100_ENT_STAMP = MyBase.Columns("GL100_ENT_STAMP")
        Me.columnGL100_ENT_USER_ID = MyBase.Columns("GL100_ENT_USER_ID")
        Me.columnGL100_UPD_STAMP = MyBase.Columns("GL100_UPD_STAMP")
        Me.columnGL100_UPD_USER_ID = MyBase.Columns("GL100_UPD_USER_ID")
        Me.columnGL100_DEL = MyBase.Columns("GL100_DEL")
        Me.columnGL100_CHG = MyBase.Columns("GL100_CHG")
        Me.columnGL100_COST_REVENUE = MyBase.Columns("GL100_COST_REVENUE")
        Me.columnGL100_CLOSED_ORDERS = MyBase.Columns("GL100_CLOSED_ORDERS")
        Me.columnGL100_ORDER_TYPE = MyBase.Columns("GL100_ORDER_TYPE")
        Me.columnGL100_ACT_PLAN_FORE = MyBase.Columns("GL100_ACT_PLAN_FORE")
        Me.columnGL100_EVENT_ID = MyBase.Columns("GL100_EVENT_ID")
        Me.columnGL100_INVOICED = MyBase.Columns("GL100_INVOICED")
        Me.columnGL100_ORDER_FROM = MyBase.Columns("GL100_ORDER_FROM")
        Me.columnGL100_ORDER_TO = MyBase.Columns("GL100_ORDER_TO")
        Me.columnGL100_AR_TRANS_CLASS = MyBase.Columns("GL100_AR_TRANS_CLASS")
        Me.columnGL100_TRAN_DATE_FROM = MyBase.Columns("GL100_TRAN_DATE_FROM")
        Me.columnGL100_TRAN_DATE_TO = MyBase.Columns("GL100_TRAN_DATE_TO")
        Me.columnGL100_EVENT_STATUS = MyBase.Columns("GL100_EVENT_STATUS")
        Me.columnGL100_AR_TRANS_SOURCE = MyBase.Columns("GL100_AR_TRANS_SOURCE")
        Me.columnGL100_AR_TRANS_TYPE = MyBase.Columns("GL100_AR_TRANS_TYPE")
        Me.columnGL100_NBR_ENTRIES = MyBase.Columns("GL100_NBR_ENTRIES")
        Me.columnGL100_REVERSING_ENTRY = MyBase.Columns("GL100_REVERSING_ENTRY")
        Me.columnGL100_EVENT_DATE_FROM = MyBase.Columns("GL100_EVENT_DATE_FROM")
        Me.columnGL100_EVENT_DATE_TO = MyBase.Columns("GL100_EVENT_DATE_TO")
        Me.columnGL100_EVENT_DATE_IND = MyBase.Columns("GL100_EVENT_DATE_IND")
        Me.columnGL100_ENTRY_DEBIT = MyBase.Columns("GL100_ENTRY_DEBIT")
        Me.columnGL100_ENTRY_CREDIT = MyBase.Columns("GL100_ENTRY_CREDIT")
        Me.columnGL100_MESSAGE = MyBase.Columns("GL100_MESSAGE")
        Me.columnGL100_LOCKED = MyBase.Columns("GL100_LOCKED")
        Me.columnGL100_LOCKED_USER_ID = MyBase.Columns("GL100_LOCKED_USER_ID")
        Me.columnGL100_DIFF = MyBase.Columns("GL100_DIFF")
        Me.columnGL100_APPROVED_USER_ID = MyBase.Columns("GL100_APPROVED_USER_ID")
        Me.columnGL100_APPROVED_DATE = MyBase.Columns("GL100_APPROVED_DATE")
        Me.columnGL100_POSTED_USER_ID = MyBase.Columns("GL100_POSTED_USER_ID")
        Me.columnGL100_INT_BATCH_ID = MyBase.Columns("GL100_INT_BATCH_ID")
        Me.columnGL100_INVOICE = MyBase.Columns("GL100_INVOICE")
        Me.columnGL100_INVOICE_DATE = MyBase.Columns("GL100_INVOICE_DATE")
        Me.columnGL100_FYP = MyBase.Columns("GL100_FYP")
        Me.columnGL100_GEN = MyBase.Columns("GL100_GEN")
        Me.columnGL100_INV_TRANS_TYPE = MyBase.Columns("GL100_INV_TRANS_TYPE")
        Me.columnGL100_SPACE = MyBase.Columns("GL100_SPACE")
        Me.columnGL100_AR_CONTROL = MyBase.Columns("GL100_AR_CONTROL")
        Me.columnGL100_ORD_DEPT = MyBase.Columns("GL100_ORD_DEPT")
        Me.columnGL100_EXPORTED = MyBase.Columns("GL100_EXPORTED")
        Me.columnGL100_AUTO_POST = MyBase.Columns("GL100_AUTO_POST")
        Me.columnGL100_BOOK_CONTROL = MyBase.Columns("GL100_BOOK_CONTROL")
        Me.columnGL100_FC_CODE = MyBase.Columns("GL100_FC_CODE")
        Me.columnGL100_UNIQUE_ID = MyBase.Columns("GL100_UNIQUE_ID")
    End Sub

    Private Sub InitClass()
        Me.columnGL100_ORG_CODE = New Global.System.Data.DataColumn("GL100_ORG_CODE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ORG_CODE)
        Me.columnGL100_FISCAL_YR = New Global.System.Data.DataColumn("GL100_FISCAL_YR", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_FISCAL_YR)
        Me.columnGL100_FISCAL_PERIOD = New Global.System.Data.DataColumn("GL100_FISCAL_PERIOD", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_FISCAL_PERIOD)
        Me.columnGL100_SOURCE = New Global.System.Data.DataColumn("GL100_SOURCE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_SOURCE)
        Me.columnGL100_ENTRY_NBR = New Global.System.Data.DataColumn("GL100_ENTRY_NBR", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ENTRY_NBR)
        Me.columnGL100_ENTRY_STS = New Global.System.Data.DataColumn("GL100_ENTRY_STS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ENTRY_STS)
        Me.columnGL100_DESC = New Global.System.Data.DataColumn("GL100_DESC", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_DESC)
        Me.columnGL100_TRANS_DATE = New Global.System.Data.DataColumn("GL100_TRANS_DATE", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_TRANS_DATE)
        Me.columnGL100_TOTAL_DEBIT = New Global.System.Data.DataColumn("GL100_TOTAL_DEBIT", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_TOTAL_DEBIT)
        Me.columnGL100_TOTAL_CREDIT = New Global.System.Data.DataColumn("GL100_TOTAL_CREDIT", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_TOTAL_CREDIT)
        Me.columnGL100_POSTED_DATE = New Global.System.Data.DataColumn("GL100_POSTED_DATE", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_POSTED_DATE)
        Me.columnGL100_BEG_BAL = New Global.System.Data.DataColumn("GL100_BEG_BAL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_BEG_BAL)
        Me.columnGL100_YEAR_END = New Global.System.Data.DataColumn("GL100_YEAR_END", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_YEAR_END)
        Me.columnGL100_REVERSE_ENTRY = New Global.System.Data.DataColumn("GL100_REVERSE_ENTRY", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_REVERSE_ENTRY)
        Me.columnGL100_REVERSAL_YR = New Global.System.Data.DataColumn("GL100_REVERSAL_YR", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_REVERSAL_YR)
        Me.columnGL100_REVERSAL_PERIOD = New Global.System.Data.DataColumn("GL100_REVERSAL_PERIOD", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_REVERSAL_PERIOD)
        Me.columnGL100_REVERSAL_MADE = New Global.System.Data.DataColumn("GL100_REVERSAL_MADE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_REVERSAL_MADE)
        Me.columnGL100_ENT_STAMP = New Global.System.Data.DataColumn("GL100_ENT_STAMP", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ENT_STAMP)
        Me.columnGL100_ENT_USER_ID = New Global.System.Data.DataColumn("GL100_ENT_USER_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ENT_USER_ID)
        Me.columnGL100_UPD_STAMP = New Global.System.Data.DataColumn("GL100_UPD_STAMP", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_UPD_STAMP)
        Me.columnGL100_UPD_USER_ID = New Global.System.Data.DataColumn("GL100_UPD_USER_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_UPD_USER_ID)
        Me.columnGL100_DEL = New Global.System.Data.DataColumn("GL100_DEL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_DEL)
        Me.columnGL100_CHG = New Global.System.Data.DataColumn("GL100_CHG", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_CHG)
        Me.columnGL100_COST_REVENUE = New Global.System.Data.DataColumn("GL100_COST_REVENUE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_COST_REVENUE)
        Me.columnGL100_CLOSED_ORDERS = New Global.System.Data.DataColumn("GL100_CLOSED_ORDERS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_CLOSED_ORDERS)
        Me.columnGL100_ORDER_TYPE = New Global.System.Data.DataColumn("GL100_ORDER_TYPE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ORDER_TYPE)
        Me.columnGL100_ACT_PLAN_FORE = New Global.System.Data.DataColumn("GL100_ACT_PLAN_FORE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ACT_PLAN_FORE)
        Me.columnGL100_EVENT_ID = New Global.System.Data.DataColumn("GL100_EVENT_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_EVENT_ID)
        Me.columnGL100_INVOICED = New Global.System.Data.DataColumn("GL100_INVOICED", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_INVOICED)
        Me.columnGL100_ORDER_FROM = New Global.System.Data.DataColumn("GL100_ORDER_FROM", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ORDER_FROM)
        Me.columnGL100_ORDER_TO = New Global.System.Data.DataColumn("GL100_ORDER_TO", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ORDER_TO)
        Me.columnGL100_AR_TRANS_CLASS = New Global.System.Data.DataColumn("GL100_AR_TRANS_CLASS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_AR_TRANS_CLASS)
        Me.columnGL100_TRAN_DATE_FROM = New Global.System.Data.DataColumn("GL100_TRAN_DATE_FROM", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_TRAN_DATE_FROM)
        Me.columnGL100_TRAN_DATE_TO = New Global.System.Data.DataColumn("GL100_TRAN_DATE_TO", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_TRAN_DATE_TO)
        Me.columnGL100_EVENT_STATUS = New Global.System.Data.DataColumn("GL100_EVENT_STATUS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_EVENT_STATUS)
        Me.columnGL100_AR_TRANS_SOURCE = New Global.System.Data.DataColumn("GL100_AR_TRANS_SOURCE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_AR_TRANS_SOURCE)
        Me.columnGL100_AR_TRANS_TYPE = New Global.System.Data.DataColumn("GL100_AR_TRANS_TYPE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_AR_TRANS_TYPE)
        Me.columnGL100_NBR_ENTRIES = New Global.System.Data.DataColumn("GL100_NBR_ENTRIES", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_NBR_ENTRIES)
        Me.columnGL100_REVERSING_ENTRY = New Global.System.Data.DataColumn("GL100_REVERSING_ENTRY", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_REVERSING_ENTRY)
        Me.columnGL100_EVENT_DATE_FROM = New Global.System.Data.DataColumn("GL100_EVENT_DATE_FROM", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_EVENT_DATE_FROM)
        Me.columnGL100_EVENT_DATE_TO = New Global.System.Data.DataColumn("GL100_EVENT_DATE_TO", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_EVENT_DATE_TO)
        Me.columnGL100_EVENT_DATE_IND = New Global.System.Data.DataColumn("GL100_EVENT_DATE_IND", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_EVENT_DATE_IND)
        Me.columnGL100_ENTRY_DEBIT = New Global.System.Data.DataColumn("GL100_ENTRY_DEBIT", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ENTRY_DEBIT)
        Me.columnGL100_ENTRY_CREDIT = New Global.System.Data.DataColumn("GL100_ENTRY_CREDIT", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ENTRY_CREDIT)
        Me.columnGL100_MESSAGE = New Global.System.Data.DataColumn("GL100_MESSAGE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_MESSAGE)
        Me.columnGL100_LOCKED = New Global.System.Data.DataColumn("GL100_LOCKED", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_LOCKED)
        Me.columnGL100_LOCKED_USER_ID = New Global.System.Data.DataColumn("GL100_LOCKED_USER_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_LOCKED_USER_ID)
        Me.columnGL100_DIFF = New Global.System.Data.DataColumn("GL100_DIFF", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_DIFF)
        Me.columnGL100_APPROVED_USER_ID = New Global.System.Data.DataColumn("GL100_APPROVED_USER_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_APPROVED_USER_ID)
        Me.columnGL100_APPROVED_DATE = New Global.System.Data.DataColumn("GL100_APPROVED_DATE", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_APPROVED_DATE)
        Me.columnGL100_POSTED_USER_ID = New Global.System.Data.DataColumn("GL100_POSTED_USER_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_POSTED_USER_ID)
        Me.columnGL100_INT_BATCH_ID = New Global.System.Data.DataColumn("GL100_INT_BATCH_ID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_INT_BATCH_ID)
        Me.columnGL100_INVOICE = New Global.System.Data.DataColumn("GL100_INVOICE", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_INVOICE)
        Me.columnGL100_INVOICE_DATE = New Global.System.Data.DataColumn("GL100_INVOICE_DATE", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_INVOICE_DATE)
        Me.columnGL100_FYP = New Global.System.Data.DataColumn("GL100_FYP", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_FYP)
        Me.columnGL100_GEN = New Global.System.Data.DataColumn("GL100_GEN", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_GEN)
        Me.columnGL100_INV_TRANS_TYPE = New Global.System.Data.DataColumn("GL100_INV_TRANS_TYPE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_INV_TRANS_TYPE)
        Me.columnGL100_SPACE = New Global.System.Data.DataColumn("GL100_SPACE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_SPACE)
        Me.columnGL100_AR_CONTROL = New Global.System.Data.DataColumn("GL100_AR_CONTROL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_AR_CONTROL)
        Me.columnGL100_ORD_DEPT = New Global.System.Data.DataColumn("GL100_ORD_DEPT", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_ORD_DEPT)
        Me.columnGL100_EXPORTED = New Global.System.Data.DataColumn("GL100_EXPORTED", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_EXPORTED)
        Me.columnGL100_AUTO_POST = New Global.System.Data.DataColumn("GL100_AUTO_POST", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_AUTO_POST)
        Me.columnGL100_BOOK_CONTROL = New Global.System.Data.DataColumn("GL100_BOOK_CONTROL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_BOOK_CONTROL)
        Me.columnGL100_FC_CODE = New Global.System.Data.DataColumn("GL100_FC_CODE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_FC_CODE)
        Me.columnGL100_UNIQUE_ID = New Global.System.Data.DataColumn("GL100_UNIQUE_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
        MyBase.Columns.Add(Me.columnGL100_UNIQUE_ID)
        Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnGL100_ORG_CODE, Me.columnGL100_FISCAL_YR, Me.columnGL100_FISCAL_PERIOD, Me.columnGL100_SOURCE, Me.columnGL100_ENTRY_NBR}, True))
        Me.columnGL100_ORG_CODE.AllowDBNull = False
        Me.columnGL100_FISCAL_YR.AllowDBNull = False
        Me.columnGL100_FISCAL_PERIOD.AllowDBNull = False
        Me.columnGL100_SOURCE.AllowDBNull = False
        Me.columnGL100_ENTRY_NBR.AllowDBNull = False
        Me.columnGL100_ENTRY_STS.AllowDBNull = False
        Me.columnGL100_DESC.AllowDBNull = False
        Me.columnGL100_TRANS_DATE.AllowDBNull = False
        Me.columnGL100_TOTAL_DEBIT.AllowDBNull = False
        Me.columnGL100_TOTAL_CREDIT.AllowDBNull = False
        Me.columnGL100_BEG_BAL.AllowDBNull = False
        Me.columnGL100_YEAR_END.AllowDBNull = False
        Me.columnGL100_REVERSE_ENTRY.AllowDBNull = False
        Me.columnGL100_REVERSAL_YR.AllowDBNull = False
        Me.columnGL100_REVERSAL_PERIOD.AllowDBNull = False
        Me.columnGL100_REVERSAL_MADE.AllowDBNull = False
        Me.columnGL100_ENT_STAMP.AllowDBNull = False
        Me.columnGL100_ENT_USER_ID.AllowDBNull = False
        Me.columnGL100_UPD_STAMP.AllowDBNull = False
        Me.columnGL100_UPD_USER_ID.AllowDBNull = False
    End Sub

    Public Function NewGL100_ENTRY_HDRRow() As GL100_ENTRY_HDRRow
        Return CType(Me.NewRow, GL100_ENTRY_HDRRow)
    End Function

    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
        Return New GL100_ENTRY_HDRRow(builder)
    End Function

    Protected Overrides Function GetRowType() As Global.System.Type
        Return GetType(GL100_ENTRY_HDRRow)
    End Function

    Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        MyBase.OnRowChanged(e)
        If (Not (Me.GL100_ENTRY_HDRRowChangedEvent) Is Nothing) Then
            RaiseEvent GL100_ENTRY_HDRRowChanged(Me, New GL100_ENTRY_HDRRowChangeEvent(CType(e.Row, GL100_ENTRY_HDRRow), e.Action))
        End If
    End Sub

    Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        MyBase.OnRowChanging(e)
        If (Not (Me.GL100_ENTRY_HDRRowChangingEvent) Is Nothing) Then
            RaiseEvent GL100_ENTRY_HDRRowChanging(Me, New GL100_ENTRY_HDRRowChangeEvent(CType(e.Row, GL100_ENTRY_HDRRow), e.Action))
        End If
    End Sub

    Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        MyBase.OnRowDeleted(e)
        If (Not (Me.GL100_ENTRY_HDRRowDeletedEvent) Is Nothing) Then
            RaiseEvent GL100_ENTRY_HDRRowDeleted(Me, New GL100_ENTRY_HDRRowChangeEvent(CType(e.Row, GL100_ENTRY_HDRRow), e.Action))
        End If
    End Sub

    Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
        MyBase.OnRowDeleting(e)
        If (Not (Me.GL100_ENTRY_HDRRowDeletingEvent) Is Nothing) Then
            RaiseEvent GL100_ENTRY_HDRRowDeleting(Me, New GL100_ENTRY_HDRRowChangeEvent(CType(e.Row, GL100_ENTRY_HDRRow), e.Action))
        End If
    End Sub

    Public Sub RemoveGL100_ENTRY_HDRRow(ByVal row As GL100_ENTRY_HDRRow)
        Me.Rows.Remove(row)
    End Sub

    Public Delegate Sub GL100_ENTRY_HDRRowChangeEventHandler(ByVal sender As Object, ByVal e As GL100_ENTRY_HDRRowChangeEvent)

End Class
