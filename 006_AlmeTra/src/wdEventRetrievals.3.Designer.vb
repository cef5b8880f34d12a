Partial Class wdEventRetrievals
    Inherits GARSAZAExcelBaseForm

    Friend WithEvents mltAnalysis12 As AlmeTra.USIMultiBox
    Friend WithEvents lblAnalysis12 As System.Windows.Forms.Label
    Friend WithEvents mltAnalysis11 As AlmeTra.USIMultiBox
    Friend WithEvents lblAnalysis11 As System.Windows.Forms.Label
    Friend WithEvents mltAnalysis10 As AlmeTra.USIMultiBox
    Friend WithEvents lblAnalysis10 As System.Windows.Forms.Label
    Friend WithEvents mltTA4 As AlmeTra.USIMultiBox
    Friend WithEvents lblTA5 As System.Windows.Forms.Label
    Friend WithEvents lblTA6 As System.Windows.Forms.Label
    Friend WithEvents mltTA5 As AlmeTra.USIMultiBox
    Friend WithEvents lblTA4 As System.Windows.Forms.Label
    Friend WithEvents mltTA6 As AlmeTra.USIMultiBox
    Friend WithEvents lblItemStatus As System.Windows.Forms.Label
    Friend WithEvents cboItemStatus As AlmeTra.USIComboBox
    Friend WithEvents cboEvents As AlmeTra.SelectEvent
    Friend WithEvents cboEventResources As AlmeTra.USIComboBox
    Friend WithEvents cboCustomers As AlmeTra.USIComboBox
    Friend WithEvents chkLoadCustomers As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustomers2 As System.Windows.Forms.CheckBox
    Friend WithEvents cboCustomers2 As AlmeTra.USIComboBox
    Friend WithEvents chkLoadResources As System.Windows.Forms.CheckBox
    Friend WithEvents mltBook As AlmeTra.USIMultiBox
    Friend WithEvents lblBook As System.Windows.Forms.Label
    Friend WithEvents mltDimension02 As AlmeTra.USIMultiBox
    Friend WithEvents lblCoreDim02 As System.Windows.Forms.Label
    Friend WithEvents mltDimension01 As AlmeTra.USIMultiBox
    Friend WithEvents lblCoreDim01 As System.Windows.Forms.Label
    Friend WithEvents mltMainAccount As AlmeTra.USIMultiBox
    Friend WithEvents lblMainAccount As System.Windows.Forms.Label
    Friend WithEvents mltRptCategory As AlmeTra.USIMultiBox
    Friend WithEvents lblRptCategory As System.Windows.Forms.Label
    Friend WithEvents mltRptGroup As AlmeTra.USIMultiBox
    Friend WithEvents lblRptGroup As System.Windows.Forms.Label
    Friend WithEvents mltOrdHdrDepartment As AlmeTra.USIMultiBox
    Friend WithEvents mnuPopupDelete As MenuItem
End Class
