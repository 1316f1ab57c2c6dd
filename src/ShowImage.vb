' A dialog that shows an image in a picture box sized to the caller's width and height, with
' Swedish captions when asked. Its last position and size are read from a per-user registry key on
' load and written back on closing. Neither step creates the key, so nothing is restored or saved
' until it exists.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.Win32

Namespace ImageResizer
Public Class ShowImage
    ''' <summary>
    ''' The caller sets these three fields before showing the form, because they are read only in
    ''' the Load handler.
    ''' </summary>
    Public bIsSwedishVersion As Boolean
    Public ImageWidth As Integer
    Public ImageHeight As Integer

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
    End Sub

    Private Sub ShowImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBoxX.Width = ImageWidth : PictureBoxX.Height = ImageHeight

        If bIsSwedishVersion Then
            Me.Text = "Bild"
            ButOK.Text = "Stäng"
        End If

        'Try to read window-size from registry
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\ZenveDex\Image Resizer", False)
        If Not key Is Nothing Then
            Dim nIntVal As Long = 0
            ' A missing value comes back as Nothing, which CLng turns into 0, so the test below
            ' skips it and the designer placement stays.
            nIntVal = CLng(key.GetValue("ImgWin-Left"))
            If nIntVal > 0 Then Me.Left = CInt(nIntVal)
            nIntVal = CLng(key.GetValue("ImgWin-Top"))
            If nIntVal > 0 Then Me.Top = CInt(nIntVal)
            nIntVal = CLng(key.GetValue("ImgWin-Width"))
            ' Stored sizes of 100 or less are ignored; for example, a width of 80 leaves the
            ' designer width in place.
            If nIntVal > 100 Then Me.Width = CInt(nIntVal)
            nIntVal = CLng(key.GetValue("ImgWin-Height"))
            If nIntVal > 100 Then Me.Height = CInt(nIntVal)
            key.Close()
        End If
    End Sub

    Private Sub ShowImage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Try to save window-size in registry
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\ZenveDex\Image Resizer", True)
        If Not key Is Nothing Then
            Dim nIntVal As Long = 0
            nIntVal = Me.Left
            key.SetValue("ImgWin-Left", nIntVal)
            nIntVal = Me.Top
            key.SetValue("ImgWin-Top", nIntVal)
            nIntVal = Me.Width
            key.SetValue("ImgWin-Width", nIntVal)
            nIntVal = Me.Height
            key.SetValue("ImgWin-Height", nIntVal)
            key.Close()
        End If
    End Sub
End Class
End Namespace
