Partial Class USIDateMask

  Private components As System.ComponentModel.IContainer

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If components IsNot Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

#Region " Component Designer generated code "
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    ' 
    ' USIDateMask
    ' 
    MaxLength = 8
    Text = "00/00/00"
    TextAlign = System.Windows.Forms.HorizontalAlignment.Center
  End Sub
#End Region

End Class
