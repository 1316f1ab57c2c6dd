Imports System.IO
Imports System.Drawing.Imaging

Public Class PictureColorModelTests
    Private Shared Function Reload(ByVal bytes As Byte()) As PictureBox
        Return New PictureBox With {.Image = Image.FromStream(New MemoryStream(bytes))}
    End Function

    <Fact>
    Public Sub ReportsRGBForAColourPicture()
        Dim png As New MemoryStream()
        Call New Bitmap(30, 20).Save(png, ImageFormat.Png)
        Assert.Equal("RGB", PictureColorModel.ColorModelAsString(Reload(png.ToArray())))
    End Sub

    ''' <summary>
    ''' The 8x8 grey JPEG was made with ImageMagick (convert -size 8x8 xc:gray50 -type Grayscale);
    ''' Mono's GDI+ sets only its GRAY flag. A new bitmap has no colour-space flag at all.
    ''' </summary>
    <Fact>
    Public Sub ReportsGrayForAGreyPictureAndNothingWithoutAColourSpace()
        Dim grey = Reload(Convert.FromBase64String("/9j/4AAQSkZJRgABAQAAAQABAAD/2wBDAAMCAgICAgMCAgIDAwMDBAYEBAQEBAgGBgUGCQgKCgkICQkKDA8MCgsOCwkJDRENDg8QEBEQCgwSExIQEw8QEBD/wAALCAAIAAgBAREA/8QAFAABAAAAAAAAAAAAAAAAAAAAAv/EABQQAQAAAAAAAAAAAAAAAAAAAAD/2gAIAQEAAD8AD//Z"))
        Assert.Equal("GRAY", PictureColorModel.ColorModelAsString(grey))
        Assert.Equal("", PictureColorModel.ColorModelAsString(New PictureBox With {.Image = New Bitmap(4, 4)}))
    End Sub
End Class
