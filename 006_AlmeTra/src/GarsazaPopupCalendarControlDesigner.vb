Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design

Public Class GarsazaPopupCalendarControlDesigner : Inherits ControlDesigner

  Overrides ReadOnly Property SnapLines() As IList
    Get
      Dim objSnapLines As ArrayList = CType(MyBase.SnapLines, ArrayList)
      For Each objControl As Control In Control.Controls
        ' The exact type is compared, so subclasses of the mask add no snapline.
        If objControl.GetType Is GetType(GARSAZADateMask) Then
          ' Create a snapline based on the
          ' size of the mask control, not the parent control.
          objSnapLines.Add(New System.Windows.Forms.Design.Behavior.SnapLine(System.Windows.Forms.Design.Behavior.SnapLineType.Baseline, objControl.Size.Height - 5, System.Windows.Forms.Design.Behavior.SnapLinePriority.Always))
        End If
      Next
      ' The baseline sits 5 px above the mask's bottom, so labels align with the mask's text. A 21
      ' px mask gives 16.
      Return objSnapLines
    End Get
  End Property

End Class
