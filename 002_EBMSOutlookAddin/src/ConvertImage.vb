''' <summary>
''' Converts between .NET System.Drawing.Image and COM stdole.IPictureDisp objects. It inherits
''' AxHost because GetIPictureFromPicture and GetPictureFromIPicture are protected shared members
''' that only a subclass can call, so neither conversion needs an instance.
''' </summary>
<System.CLSCompliant(False)>
Public Class ConvertImage
    Inherits System.Windows.Forms.AxHost

    Public Sub New()
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub

    Public Shared Function ImageToIPicture(ByVal Image As System.Drawing.Image) As stdole.IPictureDisp
        ImageToIPicture = System.Windows.Forms.AxHost.GetIPictureFromPicture(Image)
    End Function

    Public Shared Function IPictureToImage(ByVal Image As stdole.IPictureDisp) As System.Drawing.Image
        IPictureToImage = System.Windows.Forms.AxHost.GetPictureFromIPicture(Image)
    End Function
End Class
