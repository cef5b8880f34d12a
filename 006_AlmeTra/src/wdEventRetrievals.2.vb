Imports GARSAZA.DTOs.MicrosoftExtensions
Imports Microsoft.Office.Interop

Partial Public Class wdEventRetrievals
    Inherits AlmeTra.USIExcelBaseForm


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Field initializers, including grdDefaults and mstrNameSpace, run after MyBase.New and before
    ''' InitializeComponent, so both already exist while the designer code runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' On an explicit Dispose this clears the tooltip text registered for every control before
        ' the controls themselves are torn down.
        If disposing Then objToolTip.RemoveAll()
        ' Tab pages taken out of tabMain are no longer its children, so disposing the form would
        ' skip them. Putting each one back lets MyBase.Dispose dispose all three pages with the
        ' rest of the controls.
        If disposing AndAlso tabMain.TabPages.Contains(tabGL) = False Then
            tabMain.TabPages.Add(tabGL)
        End If
        If disposing AndAlso tabMain.TabPages.Contains(tabAnalysis) = False Then
            tabMain.TabPages.Add(tabAnalysis)
        End If
        If disposing AndAlso tabMain.TabPages.Contains(tabUtilization) = False Then
            tabMain.TabPages.Add(tabUtilization)
        End If
        ' This must stay last: the base call disposes the child controls, which includes the tab
        ' pages added back above.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents GarsazaPopup1 As ExcelReportingPopup
    ''' <summary>
    ''' This grid is created at declaration, so the field is never Nothing once the constructor has
    ''' run.
    ''' </summary>
    Friend WithEvents grdDefaults As System.Windows.Forms.DataGridView = New System.Windows.Forms.DataGridView

    ''' <summary>
    ''' GetType returns the runtime type, so a form derived in another namespace gets that
    ''' namespace. For this class the value is "AlmeTra.".
    ''' </summary>
    Private mstrNameSpace As String = Me.GetType().Namespace & "."

End Class
