' Shows this form as a modal "sending" window on its own thread while the caller carries on, then
' closes it and optionally leaves a fading confirmation behind. StartCopyToThread creates the
' thread, which runs ShowDialog with the initial message. StopCopyToThread opens a second instance
' that fades out, closes this window on its owning thread, and clears the thread. The paint
' handler draws whichever message is stored.
Imports System.Drawing.Text
Public Class SendingToEbms

#Region " Member Variables "

    Private mstrInitialMessage As String
    Private mstrMessage As String
    Private mobjThread As System.Threading.Thread

#End Region

#Region " Constructors "

    Public Sub New()
        InitializeComponent()
        mstrInitialMessage = USIOutlook.Phrases.LookUp(281)

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByVal astrInitialMessage As String)
        InitializeComponent()
        mstrInitialMessage = astrInitialMessage
    End Sub

#End Region

#Region " Delegates "

    Public Delegate Sub CloseProgressWindow()

#End Region

#Region " Public Procedures "

    Public Sub StartCopyToThread()

        'Start new thread.
        If mobjThread Is Nothing Then
            ' ShowDialog runs on the new thread, so that thread's message loop keeps the window
            ' responsive while the calling thread works.
            mobjThread = New Threading.Thread(AddressOf ShowSendingWindow)
            mobjThread.Start()
        End If

    End Sub

    Public Sub StopCopyToThread(Optional ByVal ablnShowFadingWindow As Boolean = True _
                                   , Optional astrMessage As String = "")
        If astrMessage = String.Empty Then
            astrMessage = USIOutlook.Phrases.LookUp(280)
        End If

        If ablnShowFadingWindow Then
            ' A separate instance is used, so the fade continues after this window closes.
            ShowFadingWindow(astrMessage)
        End If

        ' Invoke runs the close on the thread that owns the window; without a handle there is
        ' nothing to close yet.
        If Me.IsHandleCreated Then
            Me.Invoke(New CloseProgressWindow(AddressOf CloseProgressWindowHandler))
        End If

        If mobjThread IsNot Nothing Then
            If mobjThread.IsAlive Then
                mobjThread.Abort()
            End If
            ' Clearing the reference lets StartCopyToThread run again.
            mobjThread = Nothing
        End If

    End Sub

    Private Sub StartOpacityTimer()
        objOpacityTimer.Start()
    End Sub

#End Region

#Region " Handlers "

    Private Sub objOpacityTimer_Tick(sender As Object, e As EventArgs) Handles objOpacityTimer.Tick

        ' From full opacity the values are 0.85, 0.70, 0.55, 0.40, 0.25 and 0.10, so the form
        ' closes on the sixth tick.
        Opacity -= 0.15

        If Opacity <= 0.15 Then
            Me.Close()
        End If

    End Sub

#End Region

#Region " Private Procedures "

    Private Sub SetMessage(ByVal astrMessage As String)

        mstrMessage = astrMessage

    End Sub

    Private Sub CloseProgressWindowHandler()
        If Me IsNot Nothing Then
            Me.Close()
        End If
    End Sub

    Private Sub ShowSendingWindow()

        SetMessage(mstrInitialMessage)

        Me.ShowDialog()

    End Sub

    Private Sub ShowFadingWindow(ByVal astrMessage As String)

        Dim obj As New SendingToEbms

        obj.Show()
        obj.SetMessage(astrMessage)
        obj.StartOpacityTimer()

    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles pictureBoxMessage.Paint
        Dim objFont As New Font("Calibri", 12, FontStyle.Regular)
        Dim intCenterX As Integer
        Dim intCenterY As Integer

        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' The centre comes from the form's size, not the picture box: a 300 by 100 form draws
        ' around (150, 50).
        intCenterX = CInt(Me.Size.Width / 2)
        intCenterY = CInt(Me.Size.Height / 2)

        e.Graphics.TextRenderingHint = TextRenderingHint.AntiAliasGridFit
        e.Graphics.DrawString(mstrMessage _
                              , objFont _
                              , Brushes.Black _
                              , New PointF(intCenterX, intCenterY) _
                              , sf)

        sf.Dispose()
        objFont.Dispose()
    End Sub

#End Region

End Class
