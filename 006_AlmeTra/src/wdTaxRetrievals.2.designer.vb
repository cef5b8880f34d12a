Partial Class wdTaxRetrievals
    Inherits GARSAZAExcelBaseForm

    Friend WithEvents objSplitter As System.Windows.Forms.Splitter
    Friend WithEvents lblRetrieval As System.Windows.Forms.Label
    Friend WithEvents cboSource As GARSAZAComboBox
    Friend WithEvents cboGroup As GARSAZAComboBox
    Friend WithEvents cboTaxCodes As GARSAZAComboBox
    Friend WithEvents chkIncludeNoTax As System.Windows.Forms.CheckBox
    Friend WithEvents mltAnalysis12 As GARSAZAMultiBox
    Friend WithEvents lblAnalysis12 As System.Windows.Forms.Label
    Friend WithEvents mltAnalysis11 As GARSAZAMultiBox
    Friend WithEvents lblAnalysis11 As System.Windows.Forms.Label
    Friend WithEvents mltAnalysis10 As GARSAZAMultiBox
    Friend WithEvents lblAnalysis10 As System.Windows.Forms.Label
    Friend WithEvents mltTA4 As GARSAZAMultiBox
    Friend WithEvents lblTA5 As System.Windows.Forms.Label
    Friend WithEvents lblTA6 As System.Windows.Forms.Label
    Friend WithEvents mltTA5 As GARSAZAMultiBox
    Friend WithEvents lblTA4 As System.Windows.Forms.Label
    Friend WithEvents mltTA6 As GARSAZAMultiBox
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents mnuPopupDelete As System.Windows.Forms.MenuItem
End Class
