Public Class USILabel
    Inherits System.Windows.Forms.Label

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    ' Store the text we are displaying
    Private mstrText As String

#Region "Init / Dispose"

    ''' <summary>
    ''' The value is kept only in mstrText and never passed to the base Label. OnPaint draws from
    ''' this field, and the setter repaints at once. Nothing reads as empty, as a Label's text does
    ''' (Mono cannot create the window of a control whose text is Nothing).
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Text = If(mstrText, String.Empty)
        End Get
        Set(ByVal Value As String)
            mstrText = Value
            Refresh()
        End Set
    End Property

#End Region


    ' Set the back colour of the label to be the same as the quick search panel
    Public Sub SetPanelQuickSearchBackColors()
        Me.BackColor = System.Drawing.Color.FromArgb(CType(153, Byte), CType(204, Byte), CType(255, Byte))
    End Sub

    Public Sub Clear()
        Text = ""
        Refresh()
    End Sub

    ''' <summary>
    ''' Draws the text on one line, vertically centred, with an ellipsis when it is too wide.
    ''' MyBase.OnPaint is not called.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Code taken from the string format help in VS.net
        Dim stringFormat As New StringFormat
        stringFormat.Trimming = StringTrimming.EllipsisCharacter

        ' Only MiddleRight is honoured: right-to-left direction puts the text at the right edge.
        ' Every other alignment draws from the left.
        If (Me.TextAlign = System.Drawing.ContentAlignment.MiddleRight) Then
            stringFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap
        Else
            stringFormat.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap
        End If

        stringFormat.LineAlignment = StringAlignment.Center

        Dim rectF As New RectangleF(0, 0, Me.Width, Me.Height)
        Using textBrush As New SolidBrush(Me.ForeColor)
            e.Graphics.DrawString(mstrText, Font, textBrush, rectF, stringFormat)
        End Using
        stringFormat.Dispose()
    End Sub

End Class
