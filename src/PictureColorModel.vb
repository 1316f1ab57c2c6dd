' Labels the color space of a PictureBox image by masking one ImageFlags bit per check and
' combining the four checks in a fixed order.
Imports System.Drawing.Imaging

Namespace ImageResizer
Public Class PictureColorModel

    Public Shared Function IsPictureRGB(ByVal pic As PictureBox) As Object
        Dim res As Object = False
        ' The And yields the masked flag value, and any nonzero value converts to True, so the
        ' returned Object holds a Boolean; pic.Image must not be Nothing.
        If (pic.Image.Flags And ImageFlags.ColorSpaceRgb) Then
            res = True
        End If
        Return res
    End Function
    Public Shared Function IsPictureCMYK(ByVal pic As PictureBox) As Object
        Dim res As Object = False
        If (pic.Image.Flags And ImageFlags.ColorSpaceCmyk) Then
            res = True
        End If
        Return res
    End Function
    Public Shared Function IsPictureYCBCR(ByVal pic As PictureBox) As Object
        Dim res As Object = False
        If (pic.Image.Flags And ImageFlags.ColorSpaceYcbcr) Then
            res = True
        End If
        Return res
    End Function
    Public Shared Function IsPictureGRAY(ByVal pic As PictureBox) As Object
        Dim res As Object = False
        If (pic.Image.Flags And ImageFlags.ColorSpaceGray) Then
            res = True
        End If
        Return res
    End Function
    ''' <summary>
    ''' Later matches overwrite earlier ones, so GRAY wins over YCBCR, YCBCR over CMYK, and CMYK
    ''' over RGB; with no color-space bit set the result stays an empty string.
    ''' </summary>
    Public Shared Function ColorModelAsString(ByVal pic As PictureBox) As String
        Dim res As String = ""
        If (IsPictureRGB(pic)) Then res = "RGB"
        If (IsPictureCMYK(pic)) Then res = "CMYK"
        If (IsPictureYCBCR(pic)) Then res = "YCBCR"
        If (IsPictureGRAY(pic)) Then res = "GRAY"
        Return res
    End Function
End Class
End Namespace
