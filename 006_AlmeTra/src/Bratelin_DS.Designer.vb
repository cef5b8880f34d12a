Partial Public Class Bratelin_DS
    Inherits Global.System.Data.DataSet
    
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Public Class GL101_ENTRY_DTLRow
        Inherits Global.System.Data.DataRow
        
        Private tableGL101_ENTRY_DTL As GL101_ENTRY_DTLDataTable
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableGL101_ENTRY_DTL = CType(Me.Table,GL101_ENTRY_DTLDataTable)
        End Sub
        
        Public Property GL101_ORG_CODE() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ORG_CODEColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ORG_CODEColumn) = value
            End Set
        End Property
        
        Public Property GL101_FISCAL_YR() As Integer
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FISCAL_YRColumn),Integer)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FISCAL_YRColumn) = value
            End Set
        End Property
        
        Public Property GL101_FISCAL_PERIOD() As Integer
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FISCAL_PERIODColumn),Integer)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FISCAL_PERIODColumn) = value
            End Set
        End Property
        
        Public Property GL101_SOURCE() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SOURCEColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SOURCEColumn) = value
            End Set
        End Property
        
        Public Property GL101_ENTRY_NBR() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ENTRY_NBRColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ENTRY_NBRColumn) = value
            End Set
        End Property
        
        Public Property GL101_SEQ() As Integer
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SEQColumn),Integer)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_ENTRY_STS() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ENTRY_STSColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ENTRY_STSColumn) = value
            End Set
        End Property
        
        Public Property GL101_TRANS_DATE() As Date
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_DATEColumn),Date)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_DATEColumn) = value
            End Set
        End Property
        
        Public Property GL101_DESC() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_DESCColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_DESCColumn) = value
            End Set
        End Property
        
        Public Property GL101_AMT() As Decimal
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_AMTColumn),Decimal)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_AMTColumn) = value
            End Set
        End Property
        
        Public Property GL101_QTY() As Decimal
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_QTYColumn),Decimal)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_QTYColumn) = value
            End Set
        End Property
        
        Public Property GL101_ACCOUNT() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ACCOUNTColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ACCOUNTColumn) = value
            End Set
        End Property
        
        Public Property GL101_SUB_ACCOUNT() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_ACCOUNTColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_ACCOUNTColumn) = value
            End Set
        End Property
        
        Public Property GL101_REFERENCE() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_REFERENCEColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_REFERENCEColumn) = value
            End Set
        End Property
        
        Public Property GL101_SUSPENSE() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SUSPENSEColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SUSPENSEColumn) = value
            End Set
        End Property
        
        Public Property GL101_ENT_STAMP() As Date
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ENT_STAMPColumn),Date)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ENT_STAMPColumn) = value
            End Set
        End Property
        
        Public Property GL101_ENT_USER_ID() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ENT_USER_IDColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ENT_USER_IDColumn) = value
            End Set
        End Property
        
        Public Property GL101_UPD_STAMP() As Date
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_UPD_STAMPColumn),Date)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_UPD_STAMPColumn) = value
            End Set
        End Property
        
        Public Property GL101_UPD_USER_ID() As String
            Get
                Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_UPD_USER_IDColumn),String)
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_UPD_USER_IDColumn) = value
            End Set
        End Property
        
        Public Property GL101_DEL() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_DELColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_DELColumn) = value
            End Set
        End Property
        
        Public Property GL101_CHG() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_CHGColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_CHGColumn) = value
            End Set
        End Property
        
        Public Property GL101_FOCUS() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FOCUSColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FOCUSColumn) = value
            End Set
        End Property
        
        Public Property GL101_EVENT_ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_EVENT_IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_EVENT_IDColumn) = value
            End Set
        End Property
        
        Public Property GL101_ORDER_NBR() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ORDER_NBRColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ORDER_NBRColumn) = value
            End Set
        End Property
        
        Public Property GL101_ORDER_LINE() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ORDER_LINEColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ORDER_LINEColumn) = value
            End Set
        End Property
        
        Public Property GL101_ACCT_CODE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ACCT_CODEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ACCT_CODEColumn) = value
            End Set
        End Property
        
        Public Property GL101_ARTRANS_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_ORG_CODE_ACCT() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ORG_CODE_ACCTColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ORG_CODE_ACCTColumn) = value
            End Set
        End Property
        
        Public Property GL101_SPACE_CODE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_CODEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_CODEColumn) = value
            End Set
        End Property
        
        Public Property GL101_MESSAGE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_MESSAGEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_MESSAGEColumn) = value
            End Set
        End Property
        
        Public Property GL101_SUB_TYPE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_TYPEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_TYPEColumn) = value
            End Set
        End Property
        
        Public Property GL101_EVT_TYPE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_TYPEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_TYPEColumn) = value
            End Set
        End Property
        
        Public Property GL101_SUB_STS() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_STSColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_STSColumn) = value
            End Set
        End Property
        
        Public Property GL101_EVT_CATEGORY() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_CATEGORYColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_CATEGORYColumn) = value
            End Set
        End Property
        
        Public Property GL101_EVT_CLASS() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_CLASSColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_CLASSColumn) = value
            End Set
        End Property
        
        Public Property GL101_ACCOUNT_MASKED() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ACCOUNT_MASKEDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ACCOUNT_MASKEDColumn) = value
            End Set
        End Property
        
        Public Property GL101_FUNC_TYPE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_TYPEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_TYPEColumn) = value
            End Set
        End Property
        
        Public Property GL101_JOB() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_JOBColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_JOBColumn) = value
            End Set
        End Property
        
        Public Property GL101_NEW_SUB() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_NEW_SUBColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_NEW_SUBColumn) = value
            End Set
        End Property
        
        Public Property GL101_VOUCHER() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_VOUCHERColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_VOUCHERColumn) = value
            End Set
        End Property
        
        Public Property GL101_PAY_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_PAY_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_PAY_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_PO_NBR() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_PO_NBRColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_PO_NBRColumn) = value
            End Set
        End Property
        
        Public Property GL101_PO_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_PO_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_PO_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_RECONCILED() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RECONCILEDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RECONCILEDColumn) = value
            End Set
        End Property
        
        Public Property GL101_RECON_USER_ID() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_USER_IDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_USER_IDColumn) = value
            End Set
        End Property
        
        Public Property GL101_RECON_STAMP() As Date
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_STAMPColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_STAMPColumn) = value
            End Set
        End Property
        
        Public Property GL101_FUNC_ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_IDColumn) = value
            End Set
        End Property
        
        Public Property GL101_TRANS_ANALYSIS_01() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_01Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_01Column) = value
            End Set
        End Property
        
        Public Property GL101_TRANS_ANALYSIS_02() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_02Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_02Column) = value
            End Set
        End Property
        
        Public Property GL101_TRANS_ANALYSIS_03() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_03Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_03Column) = value
            End Set
        End Property
        
        Public Property GL101_RES_TYPE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RES_TYPEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RES_TYPEColumn) = value
            End Set
        End Property
        
        Public Property GL101_RES_CODE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CODEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CODEColumn) = value
            End Set
        End Property
        
        Public Property GL101_SPACE_GL_6X() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_6XColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_6XColumn) = value
            End Set
        End Property
        
        Public Property GL101_SPACE_GL_2X() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_2XColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_2XColumn) = value
            End Set
        End Property
        
        Public Property GL101_DEPT() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_DEPTColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_DEPTColumn) = value
            End Set
        End Property
        
        Public Property GL101_RES_CLASS() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CLASSColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CLASSColumn) = value
            End Set
        End Property
        
        Public Property GL101_BUD_AMT() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_BUD_AMTColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_BUD_AMTColumn) = value
            End Set
        End Property
        
        Public Property GL101_BUD_QTY() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_BUD_QTYColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_BUD_QTYColumn) = value
            End Set
        End Property
        
        Public Property GL101_INVOICE() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_INVOICEColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_INVOICEColumn) = value
            End Set
        End Property
        
        Public Property GL101_PAY_PLAN_ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_PAY_PLAN_IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_PAY_PLAN_IDColumn) = value
            End Set
        End Property
        
        Public Property GL101_RES_CATEGORY() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CATEGORYColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CATEGORYColumn) = value
            End Set
        End Property
        
        Public Property GL101_MGMT_RPT_CODE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_MGMT_RPT_CODEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_MGMT_RPT_CODEColumn) = value
            End Set
        End Property
        
        Public Property GL101_ARTRANS_SOURCE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SOURCEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SOURCEColumn) = value
            End Set
        End Property
        
        Public Property GL101_ARTRANS_TYPE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_TYPEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_TYPEColumn) = value
            End Set
        End Property
        
        Public Property GL101_ARTRANS_METHOD() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_METHODColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_METHODColumn) = value
            End Set
        End Property
        
        Public Property GL101_GL_PLAN_IND() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_GL_PLAN_INDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_GL_PLAN_INDColumn) = value
            End Set
        End Property
        
        Public Property GL101_FYP() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FYPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FYPColumn) = value
            End Set
        End Property
        
        Public Property GL101_GEN() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_GENColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_GENColumn) = value
            End Set
        End Property
        
        Public Property GL101_INV_TRANS_TYPE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_INV_TRANS_TYPEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_INV_TRANS_TYPEColumn) = value
            End Set
        End Property
        
        Public Property GL101_INV_BATCH_SOURCE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SOURCEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SOURCEColumn) = value
            End Set
        End Property
        
        Public Property GL101_INV_BATCH_DATE() As Date
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_DATEColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_DATEColumn) = value
            End Set
        End Property
        
        Public Property GL101_INV_BATCH_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_ORD_DEPT() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ORD_DEPTColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ORD_DEPTColumn) = value
            End Set
        End Property
        
        Public Property GL101_ACCT_SECURITY() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ACCT_SECURITYColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ACCT_SECURITYColumn) = value
            End Set
        End Property
        
        Public Property GL101_ALT_ACCOUNT() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ALT_ACCOUNTColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ALT_ACCOUNTColumn) = value
            End Set
        End Property
        
        Public Property GL101_ALT_SUB() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ALT_SUBColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ALT_SUBColumn) = value
            End Set
        End Property
        
        Public Property GL101_PREPAID_STATUS() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_PREPAID_STATUSColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_PREPAID_STATUSColumn) = value
            End Set
        End Property
        
        Public Property GL101_CONTRACT_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_CONTRACT_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_CONTRACT_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_REV_SPACE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_REV_SPACEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_REV_SPACEColumn) = value
            End Set
        End Property
        
        Public Property GL101_REV_FUNC_TYPE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_REV_FUNC_TYPEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_REV_FUNC_TYPEColumn) = value
            End Set
        End Property
        
        Public Property GL101_REV_DEPT() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_REV_DEPTColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_REV_DEPTColumn) = value
            End Set
        End Property
        
        Public Property GL101_CB_TRANS_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_CB_TRANS_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_CB_TRANS_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_ASSET_CODE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_ASSET_CODEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_ASSET_CODEColumn) = value
            End Set
        End Property
        
        Public Property GL101_FXTRANS_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FXTRANS_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FXTRANS_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_FC_CODE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FC_CODEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FC_CODEColumn) = value
            End Set
        End Property
        
        Public Property GL101_FC_AMT() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FC_AMTColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FC_AMTColumn) = value
            End Set
        End Property
        
        Public Property COMP_GROUP() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.COMP_GROUPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.COMP_GROUPColumn) = value
            End Set
        End Property
        
        Public Property COMP_CLEAR_ASSET() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.COMP_CLEAR_ASSETColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.COMP_CLEAR_ASSETColumn) = value
            End Set
        End Property
        
        Public Property GL101_TRANS_ANALYSIS_04() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_04Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_04Column) = value
            End Set
        End Property
        
        Public Property GL101_TRANS_ANALYSIS_05() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_05Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_05Column) = value
            End Set
        End Property
        
        Public Property GL101_TRANS_ANALYSIS_06() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_06Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_06Column) = value
            End Set
        End Property
        
        Public Property GL101_UNIQUE_ID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_UNIQUE_IDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_UNIQUE_IDColumn) = value
            End Set
        End Property
        
        Public Property GL101_DEST_ORG() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_DEST_ORGColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_DEST_ORGColumn) = value
            End Set
        End Property
        
        Public Property GL101_REF_SEQ() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_REF_SEQColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_REF_SEQColumn) = value
            End Set
        End Property
        
        Public Property GL101_EXP_BILLABLE() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_EXP_BILLABLEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_EXP_BILLABLEColumn) = value
            End Set
        End Property
        
        Public Property GL101_DEF_STS() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_DEF_STSColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_DEF_STSColumn) = value
            End Set
        End Property
        
        Public Property GL101_DIVISION() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_DIVISIONColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_DIVISIONColumn) = value
            End Set
        End Property
        
        Public Property GL101_FUNC_DEPT() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_DEPTColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_DEPTColumn) = value
            End Set
        End Property
        
        Public Property GL101_FUNC_CATEGORY() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_CATEGORYColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_CATEGORYColumn) = value
            End Set
        End Property
        
        Public Property GL101_RECON_FYP() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_FYPColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_FYPColumn) = value
            End Set
        End Property
        
        Public Property GL101_RECON_ID() As String
            Get
                Try 
                    Return CType(Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_IDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_IDColumn) = value
            End Set
        End Property
        
        Public Function IsGL101_DELNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_DELColumn)
        End Function
        
        Public Sub SetGL101_DELNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_DELColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_CHGNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_CHGColumn)
        End Function
        
        Public Sub SetGL101_CHGNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_CHGColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FOCUSNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FOCUSColumn)
        End Function
        
        Public Sub SetGL101_FOCUSNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FOCUSColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_EVENT_IDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_EVENT_IDColumn)
        End Function
        
        Public Sub SetGL101_EVENT_IDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_EVENT_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ORDER_NBRNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ORDER_NBRColumn)
        End Function
        
        Public Sub SetGL101_ORDER_NBRNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ORDER_NBRColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ORDER_LINENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ORDER_LINEColumn)
        End Function
        
        Public Sub SetGL101_ORDER_LINENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ORDER_LINEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ACCT_CODENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ACCT_CODEColumn)
        End Function
        
        Public Sub SetGL101_ACCT_CODENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ACCT_CODEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ARTRANS_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SEQColumn)
        End Function
        
        Public Sub SetGL101_ARTRANS_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ORG_CODE_ACCTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ORG_CODE_ACCTColumn)
        End Function
        
        Public Sub SetGL101_ORG_CODE_ACCTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ORG_CODE_ACCTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_SPACE_CODENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_SPACE_CODEColumn)
        End Function
        
        Public Sub SetGL101_SPACE_CODENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_CODEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_MESSAGENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_MESSAGEColumn)
        End Function
        
        Public Sub SetGL101_MESSAGENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_MESSAGEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_SUB_TYPENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_SUB_TYPEColumn)
        End Function
        
        Public Sub SetGL101_SUB_TYPENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_TYPEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_EVT_TYPENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_EVT_TYPEColumn)
        End Function
        
        Public Sub SetGL101_EVT_TYPENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_TYPEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_SUB_STSNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_SUB_STSColumn)
        End Function
        
        Public Sub SetGL101_SUB_STSNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_SUB_STSColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_EVT_CATEGORYNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_EVT_CATEGORYColumn)
        End Function
        
        Public Sub SetGL101_EVT_CATEGORYNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_CATEGORYColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_EVT_CLASSNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_EVT_CLASSColumn)
        End Function
        
        Public Sub SetGL101_EVT_CLASSNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_EVT_CLASSColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ACCOUNT_MASKEDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ACCOUNT_MASKEDColumn)
        End Function
        
        Public Sub SetGL101_ACCOUNT_MASKEDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ACCOUNT_MASKEDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FUNC_TYPENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FUNC_TYPEColumn)
        End Function
        
        Public Sub SetGL101_FUNC_TYPENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_TYPEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_JOBNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_JOBColumn)
        End Function
        
        Public Sub SetGL101_JOBNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_JOBColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_NEW_SUBNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_NEW_SUBColumn)
        End Function
        
        Public Sub SetGL101_NEW_SUBNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_NEW_SUBColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_VOUCHERNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_VOUCHERColumn)
        End Function
        
        Public Sub SetGL101_VOUCHERNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_VOUCHERColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_PAY_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_PAY_SEQColumn)
        End Function
        
        Public Sub SetGL101_PAY_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_PAY_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_PO_NBRNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_PO_NBRColumn)
        End Function
        
        Public Sub SetGL101_PO_NBRNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_PO_NBRColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_PO_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_PO_SEQColumn)
        End Function
        
        Public Sub SetGL101_PO_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_PO_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RECONCILEDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RECONCILEDColumn)
        End Function
        
        Public Sub SetGL101_RECONCILEDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RECONCILEDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RECON_USER_IDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RECON_USER_IDColumn)
        End Function
        
        Public Sub SetGL101_RECON_USER_IDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_USER_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RECON_STAMPNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RECON_STAMPColumn)
        End Function
        
        Public Sub SetGL101_RECON_STAMPNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_STAMPColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FUNC_IDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FUNC_IDColumn)
        End Function
        
        Public Sub SetGL101_FUNC_IDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_TRANS_ANALYSIS_01Null() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_01Column)
        End Function
        
        Public Sub SetGL101_TRANS_ANALYSIS_01Null()
            Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_01Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_TRANS_ANALYSIS_02Null() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_02Column)
        End Function
        
        Public Sub SetGL101_TRANS_ANALYSIS_02Null()
            Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_02Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_TRANS_ANALYSIS_03Null() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_03Column)
        End Function
        
        Public Sub SetGL101_TRANS_ANALYSIS_03Null()
            Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_03Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RES_TYPENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RES_TYPEColumn)
        End Function
        
        Public Sub SetGL101_RES_TYPENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RES_TYPEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RES_CODENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RES_CODEColumn)
        End Function
        
        Public Sub SetGL101_RES_CODENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CODEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_SPACE_GL_6XNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_6XColumn)
        End Function
        
        Public Sub SetGL101_SPACE_GL_6XNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_6XColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_SPACE_GL_2XNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_2XColumn)
        End Function
        
        Public Sub SetGL101_SPACE_GL_2XNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_SPACE_GL_2XColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_DEPTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_DEPTColumn)
        End Function
        
        Public Sub SetGL101_DEPTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_DEPTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RES_CLASSNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RES_CLASSColumn)
        End Function
        
        Public Sub SetGL101_RES_CLASSNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CLASSColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_BUD_AMTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_BUD_AMTColumn)
        End Function
        
        Public Sub SetGL101_BUD_AMTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_BUD_AMTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_BUD_QTYNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_BUD_QTYColumn)
        End Function
        
        Public Sub SetGL101_BUD_QTYNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_BUD_QTYColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_INVOICENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_INVOICEColumn)
        End Function
        
        Public Sub SetGL101_INVOICENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_INVOICEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_PAY_PLAN_IDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_PAY_PLAN_IDColumn)
        End Function
        
        Public Sub SetGL101_PAY_PLAN_IDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_PAY_PLAN_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RES_CATEGORYNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RES_CATEGORYColumn)
        End Function
        
        Public Sub SetGL101_RES_CATEGORYNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RES_CATEGORYColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_MGMT_RPT_CODENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_MGMT_RPT_CODEColumn)
        End Function
        
        Public Sub SetGL101_MGMT_RPT_CODENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_MGMT_RPT_CODEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ARTRANS_SOURCENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SOURCEColumn)
        End Function
        
        Public Sub SetGL101_ARTRANS_SOURCENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_SOURCEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ARTRANS_TYPENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_TYPEColumn)
        End Function
        
        Public Sub SetGL101_ARTRANS_TYPENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_TYPEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ARTRANS_METHODNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_METHODColumn)
        End Function
        
        Public Sub SetGL101_ARTRANS_METHODNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ARTRANS_METHODColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_GL_PLAN_INDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_GL_PLAN_INDColumn)
        End Function
        
        Public Sub SetGL101_GL_PLAN_INDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_GL_PLAN_INDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FYPNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FYPColumn)
        End Function
        
        Public Sub SetGL101_FYPNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FYPColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_GENNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_GENColumn)
        End Function
        
        Public Sub SetGL101_GENNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_GENColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_INV_TRANS_TYPENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_INV_TRANS_TYPEColumn)
        End Function
        
        Public Sub SetGL101_INV_TRANS_TYPENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_INV_TRANS_TYPEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_INV_BATCH_SOURCENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SOURCEColumn)
        End Function
        
        Public Sub SetGL101_INV_BATCH_SOURCENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SOURCEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_INV_BATCH_DATENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_DATEColumn)
        End Function
        
        Public Sub SetGL101_INV_BATCH_DATENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_DATEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_INV_BATCH_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SEQColumn)
        End Function
        
        Public Sub SetGL101_INV_BATCH_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_INV_BATCH_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ORD_DEPTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ORD_DEPTColumn)
        End Function
        
        Public Sub SetGL101_ORD_DEPTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ORD_DEPTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ACCT_SECURITYNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ACCT_SECURITYColumn)
        End Function
        
        Public Sub SetGL101_ACCT_SECURITYNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ACCT_SECURITYColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ALT_ACCOUNTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ALT_ACCOUNTColumn)
        End Function
        
        Public Sub SetGL101_ALT_ACCOUNTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ALT_ACCOUNTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ALT_SUBNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ALT_SUBColumn)
        End Function
        
        Public Sub SetGL101_ALT_SUBNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ALT_SUBColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_PREPAID_STATUSNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_PREPAID_STATUSColumn)
        End Function
        
        Public Sub SetGL101_PREPAID_STATUSNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_PREPAID_STATUSColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_CONTRACT_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_CONTRACT_SEQColumn)
        End Function
        
        Public Sub SetGL101_CONTRACT_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_CONTRACT_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_REV_SPACENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_REV_SPACEColumn)
        End Function
        
        Public Sub SetGL101_REV_SPACENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_REV_SPACEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_REV_FUNC_TYPENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_REV_FUNC_TYPEColumn)
        End Function
        
        Public Sub SetGL101_REV_FUNC_TYPENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_REV_FUNC_TYPEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_REV_DEPTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_REV_DEPTColumn)
        End Function
        
        Public Sub SetGL101_REV_DEPTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_REV_DEPTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_CB_TRANS_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_CB_TRANS_SEQColumn)
        End Function
        
        Public Sub SetGL101_CB_TRANS_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_CB_TRANS_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_ASSET_CODENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_ASSET_CODEColumn)
        End Function
        
        Public Sub SetGL101_ASSET_CODENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_ASSET_CODEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FXTRANS_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FXTRANS_SEQColumn)
        End Function
        
        Public Sub SetGL101_FXTRANS_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FXTRANS_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FC_CODENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FC_CODEColumn)
        End Function
        
        Public Sub SetGL101_FC_CODENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FC_CODEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FC_AMTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FC_AMTColumn)
        End Function
        
        Public Sub SetGL101_FC_AMTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FC_AMTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsCOMP_GROUPNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.COMP_GROUPColumn)
        End Function
        
        Public Sub SetCOMP_GROUPNull()
            Me(Me.tableGL101_ENTRY_DTL.COMP_GROUPColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsCOMP_CLEAR_ASSETNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.COMP_CLEAR_ASSETColumn)
        End Function
        
        Public Sub SetCOMP_CLEAR_ASSETNull()
            Me(Me.tableGL101_ENTRY_DTL.COMP_CLEAR_ASSETColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_TRANS_ANALYSIS_04Null() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_04Column)
        End Function
        
        Public Sub SetGL101_TRANS_ANALYSIS_04Null()
            Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_04Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_TRANS_ANALYSIS_05Null() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_05Column)
        End Function
        
        Public Sub SetGL101_TRANS_ANALYSIS_05Null()
            Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_05Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_TRANS_ANALYSIS_06Null() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_06Column)
        End Function
        
        Public Sub SetGL101_TRANS_ANALYSIS_06Null()
            Me(Me.tableGL101_ENTRY_DTL.GL101_TRANS_ANALYSIS_06Column) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_UNIQUE_IDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_UNIQUE_IDColumn)
        End Function
        
        Public Sub SetGL101_UNIQUE_IDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_UNIQUE_IDColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_DEST_ORGNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_DEST_ORGColumn)
        End Function
        
        Public Sub SetGL101_DEST_ORGNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_DEST_ORGColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_REF_SEQNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_REF_SEQColumn)
        End Function
        
        Public Sub SetGL101_REF_SEQNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_REF_SEQColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_EXP_BILLABLENull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_EXP_BILLABLEColumn)
        End Function
        
        Public Sub SetGL101_EXP_BILLABLENull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_EXP_BILLABLEColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_DEF_STSNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_DEF_STSColumn)
        End Function
        
        Public Sub SetGL101_DEF_STSNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_DEF_STSColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_DIVISIONNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_DIVISIONColumn)
        End Function
        
        Public Sub SetGL101_DIVISIONNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_DIVISIONColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FUNC_DEPTNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FUNC_DEPTColumn)
        End Function
        
        Public Sub SetGL101_FUNC_DEPTNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_DEPTColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_FUNC_CATEGORYNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_FUNC_CATEGORYColumn)
        End Function
        
        Public Sub SetGL101_FUNC_CATEGORYNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_FUNC_CATEGORYColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RECON_FYPNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RECON_FYPColumn)
        End Function
        
        Public Sub SetGL101_RECON_FYPNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_FYPColumn) = Global.System.Convert.DBNull
        End Sub
        
        Public Function IsGL101_RECON_IDNull() As Boolean
            Return Me.IsNull(Me.tableGL101_ENTRY_DTL.GL101_RECON_IDColumn)
        End Function
        
        Public Sub SetGL101_RECON_IDNull()
            Me(Me.tableGL101_ENTRY_DTL.GL101_RECON_IDColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
End Class
