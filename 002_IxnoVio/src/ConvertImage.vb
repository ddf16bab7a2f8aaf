' Image to OLE picture (for CZRender.DrawBitmap2D), through AxHost's protected converter.
' AxHost is not implemented in Mono's WinForms: there Convert throws and PannelloEDO skips the marker.
Friend Class ConvertImage
    Inherits System.Windows.Forms.AxHost

    Private Sub New()
        MyBase.New(Guid.Empty.ToString())
    End Sub

    Public Shared Function Convert(ByVal img As Image) As stdole.IPictureDisp
        Return CType(GetIPictureDispFromPicture(img), stdole.IPictureDisp)
    End Function

End Class
