' Closes the form with an OK result when its button is clicked, and opens a web site when its link
' label is clicked.
Namespace ImageResizer
Public Class HelpSwedishAbout

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub LinkWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkWebSite.LinkClicked
        ' Starting a URL instead of a program path depends on the shell opening it in the default
        ' browser.
        System.Diagnostics.Process.Start("http://www.zenvedex.com")
    End Sub
End Class
End Namespace
