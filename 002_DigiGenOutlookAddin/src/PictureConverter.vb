''' <summary>
''' Converts between .NET Image and COM IPictureDisp. It inherits AxHost to reach AxHost's protected
''' shared conversion helpers, which are only callable from a subclass. The constructor passes a
''' fixed class id because AxHost's constructor requires one.
''' </summary>
Public Class PictureConverter
    Inherits System.Windows.Forms.AxHost

    Public Sub New()
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub

    Public Shared Function ImageToIPicture(ByVal image As System.Drawing.Image) As stdole.IPictureDisp
        Return CType(System.Windows.Forms.AxHost.GetIPictureFromPicture(image), stdole.IPictureDisp)
    End Function
    Public Shared Function IPictureToImage(ByVal picture As stdole.IPictureDisp) As System.Drawing.Image
        Return System.Windows.Forms.AxHost.GetPictureFromIPicture(picture)
    End Function

End Class
