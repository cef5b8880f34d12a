Partial Class wdGLRetrievals
    Inherits USIExcelBaseForm

    Friend WithEvents grpOther As System.Windows.Forms.GroupBox
    Friend WithEvents mltMRC As USIMultiBox
    Friend WithEvents lblManReportCode As System.Windows.Forms.Label
    Friend WithEvents mltFuncType As USIMultiBox
    Friend WithEvents lblFuncType As System.Windows.Forms.Label
    Friend WithEvents lblOrdHdrDept As System.Windows.Forms.Label
    Friend WithEvents mltAccountType As USIMultiBox
    Friend WithEvents lblAccountType As System.Windows.Forms.Label
    Friend WithEvents lblTA6 As System.Windows.Forms.Label
    Friend WithEvents mltTA5 As USIMultiBox
    Friend WithEvents lblTA5 As System.Windows.Forms.Label
    Friend WithEvents mltTA4 As USIMultiBox
    Friend WithEvents mltTA6 As USIMultiBox
    Friend WithEvents lblTA4 As System.Windows.Forms.Label
    Friend WithEvents mltAnalysis12 As USIMultiBox
    Friend WithEvents lblAnalysis12 As System.Windows.Forms.Label
    Friend WithEvents mltAnalysis11 As USIMultiBox
    Friend WithEvents lblAnalysis11 As System.Windows.Forms.Label
    Friend WithEvents mltAnalysis10 As USIMultiBox
    Friend WithEvents lblAnalysis10 As System.Windows.Forms.Label
    Friend WithEvents SelectEvent As SelectEvent
    Friend WithEvents mltDimension02 As USIMultiBox
    Friend WithEvents lblCoreDim02 As System.Windows.Forms.Label
    Friend WithEvents mltDimension01 As USIMultiBox
    Friend WithEvents lblCoreDim01 As System.Windows.Forms.Label
    Friend WithEvents mltMainAccount As USIMultiBox
    Friend WithEvents lblMainAccount As System.Windows.Forms.Label
    Friend WithEvents mltRptCategory As USIMultiBox
    Friend WithEvents lblRptCategory As System.Windows.Forms.Label
    Friend WithEvents mltRptGroup As USIMultiBox
    Friend WithEvents lblRptGroup As System.Windows.Forms.Label
    Friend WithEvents mltBook As USIMultiBox
    Friend WithEvents lblBook As System.Windows.Forms.Label
    Friend WithEvents mnuPopupDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mltGLOrdHdrDept As USIMultiBox
End Class
