''' <summary>
''' The date mask under the name the Outlook add-in's search windows use.
''' </summary>
Public Class GARSAZADateMask
    Inherits USIDateMask
End Class

''' <summary>
''' A section caption followed by a horizontal rule, as on the Outlook options page.
''' </summary>
Public Class labelLine
    Inherits Label

    Public Property DisplayValue As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim x As Integer = TextRenderer.MeasureText(Text, Font).Width + 2
        If x < Width Then e.Graphics.DrawLine(SystemPens.ControlDark, x, Height \ 2, Width, Height \ 2)
    End Sub
End Class
