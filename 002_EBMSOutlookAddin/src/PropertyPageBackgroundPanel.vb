Public Class PropertyPageBackgroundPanel
  Inherits Panel

  Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    Dim normalStyle As System.Windows.Forms.VisualStyles.VisualStyleElement
    ' The base background is painted first so the panel still has its normal fill when visual
    ' styles are off. When they are on, the themed tab body is drawn over it.
    MyBase.OnPaintBackground(e)
    'raise the OnPaintBackground event
    If (System.Windows.Forms.VisualStyles.VisualStyleRenderer.IsSupported) Then
      'If themes are on draw the normal style of the Tab.Body 
      normalStyle = System.Windows.Forms.VisualStyles.VisualStyleElement.Tab.Body.Normal
      Dim Renderer As New System.Windows.Forms.VisualStyles.VisualStyleRenderer(normalStyle)
      Renderer.DrawBackground(e.Graphics, Me.ClientRectangle)
    End If
  End Sub

End Class
