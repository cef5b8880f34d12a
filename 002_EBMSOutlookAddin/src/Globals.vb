' Holds the add-in's shared singletons for the Office tools runtime. The ThisAddIn instance and
' the Outlook factory are each assigned once. The ribbon and form-region collections are built
' lazily from them the first time they are read.
Option Explicit On
Option Strict On

<System.Diagnostics.DebuggerNonUserCode()>
<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "14.0.0.0")>
Partial Friend NotInheritable Class Globals


    Private Shared _factory As Microsoft.Office.Tools.Outlook.Factory
    Private Shared _ThisAddIn As ThisAddIn
    Private Shared _ThisRibbonCollection As ThisRibbonCollection
    Private Shared _ThisFormRegionCollection As ThisFormRegionCollection

    ''' <summary>
    ''' Private so the class is never instantiated; everything is reached through shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    Friend Overloads Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(Value As ThisAddIn)
            ' Write-once: the first assignment is stored, and any later one throws
            ' NotSupportedException, even if it passes the same instance.
            If _ThisAddIn Is Nothing Then
                _ThisAddIn = Value
            Else
                Throw New NotSupportedException
            End If
        End Set
    End Property

    Friend Overloads Shared Property Factory() As Microsoft.Office.Tools.Outlook.Factory
        Get
            Return _factory
        End Get
        Set(Value As Microsoft.Office.Tools.Outlook.Factory)
            ' Same write-once rule as ThisAddIn.
            If _factory Is Nothing Then
                _factory = Value
            Else
                Throw New NotSupportedException
            End If
        End Set
    End Property


    Friend Overloads Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            ' Built on first read from the factory, so Factory must already be set; otherwise
            ' _factory is Nothing and the call throws NullReferenceException.
            If _ThisRibbonCollection Is Nothing Then
                _ThisRibbonCollection = New ThisRibbonCollection(_factory.GetRibbonFactory())
            End If

            Return _ThisRibbonCollection
        End Get
    End Property

    Friend Overloads Shared ReadOnly Property FormRegions() As ThisFormRegionCollection
        Get
            ' Built on first read, so ThisAddIn must already be assigned or this call fails.
            If _ThisFormRegionCollection Is Nothing Then
                _ThisFormRegionCollection = New ThisFormRegionCollection(ThisAddIn.GetFormRegions())
            End If

            Return _ThisFormRegionCollection
        End Get
    End Property

End Class

<System.Diagnostics.DebuggerNonUserCode()>
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class

<System.Diagnostics.DebuggerNonUserCode()>
Friend NotInheritable Class ThisFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionCollectionBase

    Friend Sub New(ByVal list As System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub
End Class
