Imports Microsoft.Office.Interop

Partial Public Class wdGLRetrievals
    Inherits AlmeTra.USIExcelBaseForm

    'Required by the Windows Form Designer

    ''' <summary>
    ''' Uses the runtime type, so a subclass in another namespace gets its own namespace here. For
    ''' this class the value is "AlmeTra.", with the trailing dot. This initializer runs before
    ''' InitializeComponent in the constructor.
    ''' </summary>
    Private mstrNameSpace As String = Me.GetType().Namespace & "."

    ''' <summary>
    ''' Every control field below is Nothing until InitializeComponent runs, so no code may touch
    ''' them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer adds no components. It is disposed only on an
        ' explicit Dispose, not on finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs only on an explicit Dispose, where it clears all tooltip text,
        ' and it does so before the base class disposes.
        If disposing Then
            objToolTip.RemoveAll()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
