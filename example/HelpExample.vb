Imports System.Drawing
Imports ImageResizer

''' <summary>
''' Opens the English and the Swedish Freeware help, then shows the picture given on the command
''' line in ShowImage (in Swedish when "sv" follows it) and prints its colour model.
''' </summary>
Module HelpExample
    Sub Main(ByVal args() As String)
        Console.WriteLine("English help: " & New HelpEnglishFreeware().ShowDialog().ToString())
        Console.WriteLine("Swedish help: " & New HelpSwedishFreeware().ShowDialog().ToString())
        Dim show As New ShowImage()
        show.PictureBoxX.Image = Image.FromFile(args(0))
        show.ImageWidth = show.PictureBoxX.Image.Width
        show.ImageHeight = show.PictureBoxX.Image.Height
        show.bIsSwedishVersion = args.Length > 1 AndAlso args(1) = "sv"
        Console.WriteLine("Colour model: " & PictureColorModel.ColorModelAsString(show.PictureBoxX))
        Console.WriteLine("Image window: " & show.ShowDialog().ToString())
    End Sub
End Module
