' A help dialog: its OK button closes it with an OK result, and its link labels open a website or
' show further help forms modally above it.
Namespace ImageResizer
Public Class HelpEnglishFreeware


    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click

        ' Setting DialogResult ends a modal ShowDialog call and hands OK back to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub LinkWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkWebSite.LinkClicked

        ' Process.Start with a URL opens it through the shell's default handler.
        System.Diagnostics.Process.Start("http://www.zenvedex.net")

    End Sub

    Private Sub LinkMoreInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkMoreInfo.LinkClicked

        ' Passing Me makes this dialog the owner, so it stays blocked until the child form closes.
        HelpEnglishMoreInfo.ShowDialog(Me)

    End Sub

    Private Sub LinkSysReq_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkSysReq.LinkClicked

        HelpEnglishSysReq.ShowDialog(Me)

    End Sub

    Private Sub LinkAbout_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkAbout.LinkClicked

        HelpEnglishAbout.ShowDialog(Me)

    End Sub

End Class
End Namespace
