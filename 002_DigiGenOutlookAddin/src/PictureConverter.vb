''' <summary>
''' The class inherits AxHost only to reach its protected shared picture conversion methods.
''' </summary>
Public Class PictureConverter
    Inherits System.Windows.Forms.AxHost

    Public Sub New()
        ' AxHost requires a CLSID string to construct.
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub

    Public Shared Function ImageToIPicture(ByVal image As System.Drawing.Image) As stdole.IPictureDisp
        Dim p As stdole.IPictureDisp = CType(System.Windows.Forms.AxHost.GetIPictureFromPicture(image), stdole.IPictureDisp)
        Return p
    End Function
    Public Shared Function IPictureToImage(ByVal image As stdole.IPictureDisp) As System.Drawing.Image
        Dim p As System.Drawing.Image = System.Windows.Forms.AxHost.GetPictureFromIPicture(image)
        Return p
    End Function

End Class
