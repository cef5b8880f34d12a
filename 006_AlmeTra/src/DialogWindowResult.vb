' Pairs a dialog's outcome with the USIExcelBaseForm it belongs to, so both can be passed around
' as one value; neither is set until a caller assigns it.
Imports System.Windows.Forms


Public Class DialogWindowResult
    ''' <summary>
    ''' Starts as DialogResult.None, so this value means no outcome has been recorded yet.
    ''' </summary>
    Private menuDialogResult As DialogResult = DialogResult.None
    Private mobjBaseForm As USIExcelBaseForm = Nothing

    Public Property DialogResult() As DialogResult
        Get
            Return menuDialogResult
        End Get
        Set(ByVal Value As DialogResult)
            menuDialogResult = Value
        End Set
    End Property

    Public Property BaseForm() As USIExcelBaseForm
        Get
            Return mobjBaseForm
        End Get
        Set(ByVal Value As USIExcelBaseForm)
            mobjBaseForm = Value
        End Set
    End Property
End Class
