' Handles the controls of a help dialog: OK closes it with an OK result, one link opens a web
' address through the system's default handler, and the other links open further help forms
' modally, owned by this one.
Namespace ImageResizer
Public Class HelpSwedishFreeware

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' Setting DialogResult before Close lets a caller of ShowDialog read OK as the outcome.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub LinkWebSite_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkWebSite.LinkClicked
        System.Diagnostics.Process.Start("http://www.zenvedex.com")
    End Sub

    Private Sub LinkSysReq_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkSysReq.LinkClicked
        ' Passing Me as owner keeps the child dialog above this one until it closes.
        HelpSwedishSysReq.ShowDialog(Me)
    End Sub

    Private Sub LinkMoreInfo_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkMoreInfo.LinkClicked
        HelpSwedishMoreInfo.ShowDialog(Me)
    End Sub

    Private Sub LinkAbout_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkAbout.LinkClicked
        HelpSwedishAbout.ShowDialog(Me)
    End Sub

End Class
End Namespace
