' Backs a dialog: the OK button closes it with an OK result, and clicking the link label starts a
' fixed web address through the system shell.
Namespace ImageResizer
Public Class HelpEnglishAbout
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub LinkWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkWebSite.LinkClicked
        System.Diagnostics.Process.Start("http://www.zenvedex.net")
    End Sub
End Class
End Namespace
