Imports Microsoft.Win32

''' <summary>
''' ShowImage keeps its window bounds under this key in the registry shared on this machine, so each
''' test starts and ends without it.
''' </summary>
Public Class ShowImageTests
    Implements IDisposable
    ''' <summary>
    ''' Dispose deletes the parent key, so this key and anything else under it go with it.
    ''' </summary>
    Const KeyPath As String = "Software\ZenveDex\Image Resizer"

    Public Sub New()
        ' Removes any key left by an earlier run, so each test starts with no saved bounds.
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing False means an absent key raises no error.
        Registry.CurrentUser.DeleteSubKeyTree("Software\ZenveDex", False)
    End Sub

    <Fact>
    Public Sub ShowsThePictureInSwedishAndRestoresAndSavesItsWindowSize()
        Using key = Registry.CurrentUser.CreateSubKey(KeyPath)
            ' Only a size is stored here, with no left or top values.
            key.SetValue("ImgWin-Width", 500) : key.SetValue("ImgWin-Height", 400)
        End Using
        ' The 900x700 picture is wider than the 500x400 window, so the panel shows a horizontal
        ' scroll bar and the expected string ends in True.
        Dim show As New ShowImage With {.bIsSwedishVersion = True, .ImageWidth = 900, .ImageHeight = 700}
        show.PictureBoxX.Image = New Bitmap(900, 700)
        Dim seen As String = Nothing
        Dim timer As New Timer With {.Interval = 100, .Enabled = True}
        ' The tick runs inside ShowDialog's modal loop; stopping the timer first makes it read the
        ' window only once.
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                seen = String.Join(" ", show.Text, show.ButOK.Text, show.Size, show.PictureBoxX.Size, show.Panel1.HorizontalScroll.Visible)
                show.ButOK.PerformClick()
            End Sub
        Assert.Equal(DialogResult.OK, show.ShowDialog())
        Assert.Equal("Bild Stäng {Width=500, Height=400} {Width=900, Height=700} True", seen)
        Using key = Registry.CurrentUser.OpenSubKey(KeyPath)
            ' After closing, the four saved values match the window's final bounds.
            Assert.Equal(show.Bounds, New Rectangle(key.GetValue("ImgWin-Left"), key.GetValue("ImgWin-Top"), key.GetValue("ImgWin-Width"), key.GetValue("ImgWin-Height")))
        End Using
    End Sub

    <Fact>
    Public Sub RestoresOnlyPositivePositionsAndSizesOver100()
        ' Mono keeps a form at least 110 pixels wide, so the width restored here is 150, not 101.
        For Each saved In {New Rectangle(0, 0, 100, 100), New Rectangle(1, 1, 150, 101)}
            Using key = Registry.CurrentUser.CreateSubKey(KeyPath)
                key.SetValue("ImgWin-Left", saved.X) : key.SetValue("ImgWin-Top", saved.Y)
                key.SetValue("ImgWin-Width", saved.Width) : key.SetValue("ImgWin-Height", saved.Height)
            End Using
            Dim show As New ShowImage With {.Bounds = New Rectangle(30, 40, 300, 200)}
            ' Runs the Load handler by reflection, without showing the form.
            HelpTests.RaiseHandler(show, "ShowImage_Load", show, EventArgs.Empty)
            ' Zero position and size 100 are rejected, leaving the preset bounds; (1,1,150,101) is
            ' applied as saved.
            Assert.Equal(If(saved.X = 0, New Rectangle(30, 40, 300, 200), saved), show.Bounds)
        Next
    End Sub

    <Fact>
    Public Sub WithoutTheKeyNothingIsSaved()
        Dim show As New ShowImage()
        ' With no key present, showing and closing the window must not create one.
        show.Show() : show.Close()
        Assert.Null(Registry.CurrentUser.OpenSubKey(KeyPath))
    End Sub
End Class
