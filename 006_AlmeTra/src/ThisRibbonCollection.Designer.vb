Option Strict On
Option Explicit On


<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0")> _
Partial Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend ReadOnly Property GARSAZAExcelRibbon() As GARSAZAExcelRibbon
        Get
            Return Me.GetRibbon(Of GARSAZAExcelRibbon)()
        End Get
    End Property
End Class
