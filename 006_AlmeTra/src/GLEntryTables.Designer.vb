''' <summary>
''' The typed rows and tables of a journal entry (GL100 header, GL101 detail, GL102 tax detail) that
''' the update run fills, with the members it uses.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()>
Public Class GL100_ENTRY_HDRRow
    Inherits Global.System.Data.DataRow

    Private tableGL100_ENTRY_HDR As GL100_ENTRY_HDRDataTable

    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
        MyBase.New(rb)
        Me.tableGL100_ENTRY_HDR = CType(Me.Table, GL100_ENTRY_HDRDataTable)
    End Sub

    Public Property GL100_BEG_BAL() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_BEG_BALColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_BEG_BALColumn) = value
        End Set
    End Property
    Public Property GL100_DESC() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_DESCColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_DESCColumn) = value
        End Set
    End Property
    Public Property GL100_DIFF() As Decimal
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_DIFFColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL100_ENTRY_HDR.GL100_DIFFColumn) = value
        End Set
    End Property
    Public Property GL100_ENTRY_CREDIT() As Decimal
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_CREDITColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_CREDITColumn) = value
        End Set
    End Property
    Public Property GL100_ENTRY_DEBIT() As Decimal
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_DEBITColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_DEBITColumn) = value
        End Set
    End Property
    Public Property GL100_ENTRY_NBR() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_NBRColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_NBRColumn) = value
        End Set
    End Property
    Public Property GL100_ENTRY_STS() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_STSColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_ENTRY_STSColumn) = value
        End Set
    End Property
    Public Property GL100_ENT_STAMP() As Date
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_ENT_STAMPColumn), Date)
        End Get
        Set(value As Date)
            Me(Me.tableGL100_ENTRY_HDR.GL100_ENT_STAMPColumn) = value
        End Set
    End Property
    Public Property GL100_ENT_USER_ID() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_ENT_USER_IDColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_ENT_USER_IDColumn) = value
        End Set
    End Property
    Public Property GL100_EXPORTED() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_EXPORTEDColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_EXPORTEDColumn) = value
        End Set
    End Property
    Public Property GL100_FISCAL_PERIOD() As Integer
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_FISCAL_PERIODColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL100_ENTRY_HDR.GL100_FISCAL_PERIODColumn) = value
        End Set
    End Property
    Public Property GL100_FISCAL_YR() As Integer
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_FISCAL_YRColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL100_ENTRY_HDR.GL100_FISCAL_YRColumn) = value
        End Set
    End Property
    Public Property GL100_FYP() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_FYPColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_FYPColumn) = value
        End Set
    End Property
    Public Property GL100_GEN() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_GENColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_GENColumn) = value
        End Set
    End Property
    Public Property GL100_NBR_ENTRIES() As Integer
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_NBR_ENTRIESColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL100_ENTRY_HDR.GL100_NBR_ENTRIESColumn) = value
        End Set
    End Property
    Public Property GL100_ORG_CODE() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_ORG_CODEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_ORG_CODEColumn) = value
        End Set
    End Property
    Public Property GL100_REVERSAL_MADE() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSAL_MADEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSAL_MADEColumn) = value
        End Set
    End Property
    Public Property GL100_REVERSAL_PERIOD() As Integer
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSAL_PERIODColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSAL_PERIODColumn) = value
        End Set
    End Property
    Public Property GL100_REVERSAL_YR() As Integer
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSAL_YRColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSAL_YRColumn) = value
        End Set
    End Property
    Public Property GL100_REVERSE_ENTRY() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSE_ENTRYColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSE_ENTRYColumn) = value
        End Set
    End Property
    Public Property GL100_REVERSING_ENTRY() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSING_ENTRYColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_REVERSING_ENTRYColumn) = value
        End Set
    End Property
    Public Property GL100_SOURCE() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_SOURCEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_SOURCEColumn) = value
        End Set
    End Property
    Public Property GL100_SPACE() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_SPACEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_SPACEColumn) = value
        End Set
    End Property
    Public Property GL100_TOTAL_CREDIT() As Decimal
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_TOTAL_CREDITColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL100_ENTRY_HDR.GL100_TOTAL_CREDITColumn) = value
        End Set
    End Property
    Public Property GL100_TOTAL_DEBIT() As Decimal
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_TOTAL_DEBITColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL100_ENTRY_HDR.GL100_TOTAL_DEBITColumn) = value
        End Set
    End Property
    Public Property GL100_TRANS_DATE() As Date
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_TRANS_DATEColumn), Date)
        End Get
        Set(value As Date)
            Me(Me.tableGL100_ENTRY_HDR.GL100_TRANS_DATEColumn) = value
        End Set
    End Property
    Public Property GL100_UPD_STAMP() As Date
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_UPD_STAMPColumn), Date)
        End Get
        Set(value As Date)
            Me(Me.tableGL100_ENTRY_HDR.GL100_UPD_STAMPColumn) = value
        End Set
    End Property
    Public Property GL100_UPD_USER_ID() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_UPD_USER_IDColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_UPD_USER_IDColumn) = value
        End Set
    End Property
    Public Property GL100_YEAR_END() As String
        Get
            Return CType(Me(Me.tableGL100_ENTRY_HDR.GL100_YEAR_ENDColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL100_ENTRY_HDR.GL100_YEAR_ENDColumn) = value
        End Set
    End Property

End Class

<System.Diagnostics.DebuggerStepThrough()>
Public Class GL100_ENTRY_HDRRowChangeEvent
    Inherits System.EventArgs

    Public ReadOnly Property Row As GL100_ENTRY_HDRRow
    Public ReadOnly Property Action As System.Data.DataRowAction

    Public Sub New(ByVal row As GL100_ENTRY_HDRRow, ByVal action As System.Data.DataRowAction)
        Me.Row = row
        Me.Action = action
    End Sub
End Class

<System.Diagnostics.DebuggerStepThrough()>
Public Class GL101_ENTRY_DTLDataTable
    Inherits Global.System.Data.DataTable

    Public Sub New()
        MyBase.New("GL101_ENTRY_DTL")
    End Sub

    Friend ReadOnly Property GL101_ORG_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ORG_CODE", GetType(String))
    Friend ReadOnly Property GL101_FISCAL_YRColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FISCAL_YR", GetType(Integer))
    Friend ReadOnly Property GL101_FISCAL_PERIODColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FISCAL_PERIOD", GetType(Integer))
    Friend ReadOnly Property GL101_SOURCEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SOURCE", GetType(String))
    Friend ReadOnly Property GL101_ENTRY_NBRColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ENTRY_NBR", GetType(String))
    Friend ReadOnly Property GL101_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_ENTRY_STSColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ENTRY_STS", GetType(String))
    Friend ReadOnly Property GL101_TRANS_DATEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_TRANS_DATE", GetType(Date))
    Friend ReadOnly Property GL101_DESCColumn As Global.System.Data.DataColumn = Columns.Add("GL101_DESC", GetType(String))
    Friend ReadOnly Property GL101_AMTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_AMT", GetType(Decimal))
    Friend ReadOnly Property GL101_QTYColumn As Global.System.Data.DataColumn = Columns.Add("GL101_QTY", GetType(Decimal))
    Friend ReadOnly Property GL101_ACCOUNTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ACCOUNT", GetType(String))
    Friend ReadOnly Property GL101_SUB_ACCOUNTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SUB_ACCOUNT", GetType(String))
    Friend ReadOnly Property GL101_REFERENCEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_REFERENCE", GetType(String))
    Friend ReadOnly Property GL101_SUSPENSEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SUSPENSE", GetType(String))
    Friend ReadOnly Property GL101_ENT_STAMPColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ENT_STAMP", GetType(Date))
    Friend ReadOnly Property GL101_ENT_USER_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ENT_USER_ID", GetType(String))
    Friend ReadOnly Property GL101_UPD_STAMPColumn As Global.System.Data.DataColumn = Columns.Add("GL101_UPD_STAMP", GetType(Date))
    Friend ReadOnly Property GL101_UPD_USER_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_UPD_USER_ID", GetType(String))
    Friend ReadOnly Property GL101_DELColumn As Global.System.Data.DataColumn = Columns.Add("GL101_DEL", GetType(String))
    Friend ReadOnly Property GL101_CHGColumn As Global.System.Data.DataColumn = Columns.Add("GL101_CHG", GetType(String))
    Friend ReadOnly Property GL101_FOCUSColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FOCUS", GetType(String))
    Friend ReadOnly Property GL101_EVENT_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_EVENT_ID", GetType(Integer))
    Friend ReadOnly Property GL101_ORDER_NBRColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ORDER_NBR", GetType(Integer))
    Friend ReadOnly Property GL101_ORDER_LINEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ORDER_LINE", GetType(Integer))
    Friend ReadOnly Property GL101_ACCT_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ACCT_CODE", GetType(String))
    Friend ReadOnly Property GL101_ARTRANS_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ARTRANS_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_ORG_CODE_ACCTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ORG_CODE_ACCT", GetType(String))
    Friend ReadOnly Property GL101_SPACE_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SPACE_CODE", GetType(String))
    Friend ReadOnly Property GL101_MESSAGEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_MESSAGE", GetType(String))
    Friend ReadOnly Property GL101_SUB_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SUB_TYPE", GetType(String))
    Friend ReadOnly Property GL101_EVT_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_EVT_TYPE", GetType(String))
    Friend ReadOnly Property GL101_SUB_STSColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SUB_STS", GetType(String))
    Friend ReadOnly Property GL101_EVT_CATEGORYColumn As Global.System.Data.DataColumn = Columns.Add("GL101_EVT_CATEGORY", GetType(String))
    Friend ReadOnly Property GL101_EVT_CLASSColumn As Global.System.Data.DataColumn = Columns.Add("GL101_EVT_CLASS", GetType(String))
    Friend ReadOnly Property GL101_ACCOUNT_MASKEDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ACCOUNT_MASKED", GetType(String))
    Friend ReadOnly Property GL101_FUNC_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FUNC_TYPE", GetType(String))
    Friend ReadOnly Property GL101_JOBColumn As Global.System.Data.DataColumn = Columns.Add("GL101_JOB", GetType(String))
    Friend ReadOnly Property GL101_NEW_SUBColumn As Global.System.Data.DataColumn = Columns.Add("GL101_NEW_SUB", GetType(String))
    Friend ReadOnly Property GL101_VOUCHERColumn As Global.System.Data.DataColumn = Columns.Add("GL101_VOUCHER", GetType(Integer))
    Friend ReadOnly Property GL101_PAY_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_PAY_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_PO_NBRColumn As Global.System.Data.DataColumn = Columns.Add("GL101_PO_NBR", GetType(Integer))
    Friend ReadOnly Property GL101_PO_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_PO_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_RECONCILEDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RECONCILED", GetType(String))
    Friend ReadOnly Property GL101_RECON_USER_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RECON_USER_ID", GetType(String))
    Friend ReadOnly Property GL101_RECON_STAMPColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RECON_STAMP", GetType(Date))
    Friend ReadOnly Property GL101_FUNC_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FUNC_ID", GetType(Integer))
    Friend ReadOnly Property GL101_TRANS_ANALYSIS_01Column As Global.System.Data.DataColumn = Columns.Add("GL101_TRANS_ANALYSIS_01", GetType(String))
    Friend ReadOnly Property GL101_TRANS_ANALYSIS_02Column As Global.System.Data.DataColumn = Columns.Add("GL101_TRANS_ANALYSIS_02", GetType(String))
    Friend ReadOnly Property GL101_TRANS_ANALYSIS_03Column As Global.System.Data.DataColumn = Columns.Add("GL101_TRANS_ANALYSIS_03", GetType(String))
    Friend ReadOnly Property GL101_RES_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RES_TYPE", GetType(String))
    Friend ReadOnly Property GL101_RES_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RES_CODE", GetType(String))
    Friend ReadOnly Property GL101_SPACE_GL_6XColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SPACE_GL_6X", GetType(String))
    Friend ReadOnly Property GL101_SPACE_GL_2XColumn As Global.System.Data.DataColumn = Columns.Add("GL101_SPACE_GL_2X", GetType(String))
    Friend ReadOnly Property GL101_DEPTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_DEPT", GetType(String))
    Friend ReadOnly Property GL101_RES_CLASSColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RES_CLASS", GetType(String))
    Friend ReadOnly Property GL101_BUD_AMTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_BUD_AMT", GetType(Integer))
    Friend ReadOnly Property GL101_BUD_QTYColumn As Global.System.Data.DataColumn = Columns.Add("GL101_BUD_QTY", GetType(Integer))
    Friend ReadOnly Property GL101_INVOICEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_INVOICE", GetType(Integer))
    Friend ReadOnly Property GL101_PAY_PLAN_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_PAY_PLAN_ID", GetType(Integer))
    Friend ReadOnly Property GL101_RES_CATEGORYColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RES_CATEGORY", GetType(String))
    Friend ReadOnly Property GL101_MGMT_RPT_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_MGMT_RPT_CODE", GetType(String))
    Friend ReadOnly Property GL101_ARTRANS_SOURCEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ARTRANS_SOURCE", GetType(String))
    Friend ReadOnly Property GL101_ARTRANS_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ARTRANS_TYPE", GetType(String))
    Friend ReadOnly Property GL101_ARTRANS_METHODColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ARTRANS_METHOD", GetType(String))
    Friend ReadOnly Property GL101_GL_PLAN_INDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_GL_PLAN_IND", GetType(String))
    Friend ReadOnly Property GL101_FYPColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FYP", GetType(String))
    Friend ReadOnly Property GL101_GENColumn As Global.System.Data.DataColumn = Columns.Add("GL101_GEN", GetType(String))
    Friend ReadOnly Property GL101_INV_TRANS_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_INV_TRANS_TYPE", GetType(String))
    Friend ReadOnly Property GL101_INV_BATCH_SOURCEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_INV_BATCH_SOURCE", GetType(String))
    Friend ReadOnly Property GL101_INV_BATCH_DATEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_INV_BATCH_DATE", GetType(Date))
    Friend ReadOnly Property GL101_INV_BATCH_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_INV_BATCH_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_ORD_DEPTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ORD_DEPT", GetType(String))
    Friend ReadOnly Property GL101_ACCT_SECURITYColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ACCT_SECURITY", GetType(String))
    Friend ReadOnly Property GL101_ALT_ACCOUNTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ALT_ACCOUNT", GetType(String))
    Friend ReadOnly Property GL101_ALT_SUBColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ALT_SUB", GetType(String))
    Friend ReadOnly Property GL101_PREPAID_STATUSColumn As Global.System.Data.DataColumn = Columns.Add("GL101_PREPAID_STATUS", GetType(String))
    Friend ReadOnly Property GL101_CONTRACT_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_CONTRACT_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_REV_SPACEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_REV_SPACE", GetType(String))
    Friend ReadOnly Property GL101_REV_FUNC_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_REV_FUNC_TYPE", GetType(String))
    Friend ReadOnly Property GL101_REV_DEPTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_REV_DEPT", GetType(String))
    Friend ReadOnly Property GL101_CB_TRANS_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_CB_TRANS_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_ASSET_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_ASSET_CODE", GetType(String))
    Friend ReadOnly Property GL101_FXTRANS_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FXTRANS_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_FC_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FC_CODE", GetType(String))
    Friend ReadOnly Property GL101_FC_AMTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FC_AMT", GetType(Decimal))
    Friend ReadOnly Property GL101_TRANS_ANALYSIS_04Column As Global.System.Data.DataColumn = Columns.Add("GL101_TRANS_ANALYSIS_04", GetType(String))
    Friend ReadOnly Property GL101_TRANS_ANALYSIS_05Column As Global.System.Data.DataColumn = Columns.Add("GL101_TRANS_ANALYSIS_05", GetType(String))
    Friend ReadOnly Property GL101_TRANS_ANALYSIS_06Column As Global.System.Data.DataColumn = Columns.Add("GL101_TRANS_ANALYSIS_06", GetType(String))
    Friend ReadOnly Property GL101_UNIQUE_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_UNIQUE_ID", GetType(Integer))
    Friend ReadOnly Property GL101_DEST_ORGColumn As Global.System.Data.DataColumn = Columns.Add("GL101_DEST_ORG", GetType(String))
    Friend ReadOnly Property GL101_REF_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL101_REF_SEQ", GetType(Integer))
    Friend ReadOnly Property GL101_EXP_BILLABLEColumn As Global.System.Data.DataColumn = Columns.Add("GL101_EXP_BILLABLE", GetType(String))
    Friend ReadOnly Property GL101_DEF_STSColumn As Global.System.Data.DataColumn = Columns.Add("GL101_DEF_STS", GetType(String))
    Friend ReadOnly Property GL101_DIVISIONColumn As Global.System.Data.DataColumn = Columns.Add("GL101_DIVISION", GetType(String))
    Friend ReadOnly Property GL101_FUNC_DEPTColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FUNC_DEPT", GetType(String))
    Friend ReadOnly Property GL101_FUNC_CATEGORYColumn As Global.System.Data.DataColumn = Columns.Add("GL101_FUNC_CATEGORY", GetType(String))
    Friend ReadOnly Property GL101_RECON_FYPColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RECON_FYP", GetType(String))
    Friend ReadOnly Property GL101_RECON_IDColumn As Global.System.Data.DataColumn = Columns.Add("GL101_RECON_ID", GetType(String))
    Friend ReadOnly Property COMP_GROUPColumn As Global.System.Data.DataColumn = Columns.Add("COMP_GROUP", GetType(String))
    Friend ReadOnly Property COMP_CLEAR_ASSETColumn As Global.System.Data.DataColumn = Columns.Add("COMP_CLEAR_ASSET", GetType(String))

    Public Function NewGL101_ENTRY_DTLRow() As GL101_ENTRY_DTLRow
        Return CType(Me.NewRow(), GL101_ENTRY_DTLRow)
    End Function

    Public Sub AddGL101_ENTRY_DTLRow(ByVal row As GL101_ENTRY_DTLRow)
        Me.Rows.Add(row)
    End Sub

    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
        Return New GL101_ENTRY_DTLRow(builder)
    End Function

    Protected Overrides Function GetRowType() As Global.System.Type
        Return GetType(GL101_ENTRY_DTLRow)
    End Function
End Class

<System.Diagnostics.DebuggerStepThrough()>
Public Class GL102_ENTRY_DTL_TAXDataTable
    Inherits Global.System.Data.DataTable

    Public Sub New()
        MyBase.New("GL102_ENTRY_DTL_TAX")
    End Sub

    Friend ReadOnly Property GL102_AMTColumn As Global.System.Data.DataColumn = Columns.Add("GL102_AMT", GetType(Decimal))
    Friend ReadOnly Property GL102_ENTRY_NBRColumn As Global.System.Data.DataColumn = Columns.Add("GL102_ENTRY_NBR", GetType(String))
    Friend ReadOnly Property GL102_FC_AMTColumn As Global.System.Data.DataColumn = Columns.Add("GL102_FC_AMT", GetType(Decimal))
    Friend ReadOnly Property GL102_FC_TAXABLE_AMTColumn As Global.System.Data.DataColumn = Columns.Add("GL102_FC_TAXABLE_AMT", GetType(Decimal))
    Friend ReadOnly Property GL102_FISCAL_PERIODColumn As Global.System.Data.DataColumn = Columns.Add("GL102_FISCAL_PERIOD", GetType(Integer))
    Friend ReadOnly Property GL102_FISCAL_YRColumn As Global.System.Data.DataColumn = Columns.Add("GL102_FISCAL_YR", GetType(Integer))
    Friend ReadOnly Property GL102_FYPColumn As Global.System.Data.DataColumn = Columns.Add("GL102_FYP", GetType(String))
    Friend ReadOnly Property GL102_HDR_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL102_HDR_SEQ", GetType(Integer))
    Friend ReadOnly Property GL102_ORG_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL102_ORG_CODE", GetType(String))
    Friend ReadOnly Property GL102_RES_PER_UNITColumn As Global.System.Data.DataColumn = Columns.Add("GL102_RES_PER_UNIT", GetType(Decimal))
    Friend ReadOnly Property GL102_ROUNDColumn As Global.System.Data.DataColumn = Columns.Add("GL102_ROUND", GetType(String))
    Friend ReadOnly Property GL102_SEQColumn As Global.System.Data.DataColumn = Columns.Add("GL102_SEQ", GetType(Integer))
    Friend ReadOnly Property GL102_SOURCEColumn As Global.System.Data.DataColumn = Columns.Add("GL102_SOURCE", GetType(String))
    Friend ReadOnly Property GL102_TAXABLE_AMTColumn As Global.System.Data.DataColumn = Columns.Add("GL102_TAXABLE_AMT", GetType(Decimal))
    Friend ReadOnly Property GL102_TAX_CODEColumn As Global.System.Data.DataColumn = Columns.Add("GL102_TAX_CODE", GetType(String))
    Friend ReadOnly Property GL102_TAX_EIColumn As Global.System.Data.DataColumn = Columns.Add("GL102_TAX_EI", GetType(String))
    Friend ReadOnly Property GL102_TAX_RATEColumn As Global.System.Data.DataColumn = Columns.Add("GL102_TAX_RATE", GetType(Decimal))
    Friend ReadOnly Property GL102_TAX_TYPEColumn As Global.System.Data.DataColumn = Columns.Add("GL102_TAX_TYPE", GetType(String))

    Public Function NewGL102_ENTRY_DTL_TAXRow() As GL102_ENTRY_DTL_TAXRow
        Return CType(Me.NewRow(), GL102_ENTRY_DTL_TAXRow)
    End Function

    Public Sub AddGL102_ENTRY_DTL_TAXRow(ByVal row As GL102_ENTRY_DTL_TAXRow)
        Me.Rows.Add(row)
    End Sub

    Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
        Return New GL102_ENTRY_DTL_TAXRow(builder)
    End Function

    Protected Overrides Function GetRowType() As Global.System.Type
        Return GetType(GL102_ENTRY_DTL_TAXRow)
    End Function
End Class

<System.Diagnostics.DebuggerStepThrough()>
Public Class GL102_ENTRY_DTL_TAXRow
    Inherits Global.System.Data.DataRow

    Private tableGL102_ENTRY_DTL_TAX As GL102_ENTRY_DTL_TAXDataTable

    Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
        MyBase.New(rb)
        Me.tableGL102_ENTRY_DTL_TAX = CType(Me.Table, GL102_ENTRY_DTL_TAXDataTable)
    End Sub

    Public Property GL102_AMT() As Decimal
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_AMTColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_AMTColumn) = value
        End Set
    End Property
    Public Property GL102_ENTRY_NBR() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_ENTRY_NBRColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_ENTRY_NBRColumn) = value
        End Set
    End Property
    Public Property GL102_FC_AMT() As Decimal
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FC_AMTColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FC_AMTColumn) = value
        End Set
    End Property
    Public Property GL102_FC_TAXABLE_AMT() As Decimal
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FC_TAXABLE_AMTColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FC_TAXABLE_AMTColumn) = value
        End Set
    End Property
    Public Property GL102_FISCAL_PERIOD() As Integer
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FISCAL_PERIODColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FISCAL_PERIODColumn) = value
        End Set
    End Property
    Public Property GL102_FISCAL_YR() As Integer
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FISCAL_YRColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FISCAL_YRColumn) = value
        End Set
    End Property
    Public Property GL102_FYP() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FYPColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_FYPColumn) = value
        End Set
    End Property
    Public Property GL102_HDR_SEQ() As Integer
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_HDR_SEQColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_HDR_SEQColumn) = value
        End Set
    End Property
    Public Property GL102_ORG_CODE() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_ORG_CODEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_ORG_CODEColumn) = value
        End Set
    End Property
    Public Property GL102_RES_PER_UNIT() As Decimal
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_RES_PER_UNITColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_RES_PER_UNITColumn) = value
        End Set
    End Property
    Public Property GL102_ROUND() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_ROUNDColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_ROUNDColumn) = value
        End Set
    End Property
    Public Property GL102_SEQ() As Integer
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_SEQColumn), Integer)
        End Get
        Set(value As Integer)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_SEQColumn) = value
        End Set
    End Property
    Public Property GL102_SOURCE() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_SOURCEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_SOURCEColumn) = value
        End Set
    End Property
    Public Property GL102_TAXABLE_AMT() As Decimal
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAXABLE_AMTColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAXABLE_AMTColumn) = value
        End Set
    End Property
    Public Property GL102_TAX_CODE() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_CODEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_CODEColumn) = value
        End Set
    End Property
    Public Property GL102_TAX_EI() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_EIColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_EIColumn) = value
        End Set
    End Property
    Public Property GL102_TAX_RATE() As Decimal
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_RATEColumn), Decimal)
        End Get
        Set(value As Decimal)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_RATEColumn) = value
        End Set
    End Property
    Public Property GL102_TAX_TYPE() As String
        Get
            Return CType(Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_TYPEColumn), String)
        End Get
        Set(value As String)
            Me(Me.tableGL102_ENTRY_DTL_TAX.GL102_TAX_TYPEColumn) = value
        End Set
    End Property

End Class
