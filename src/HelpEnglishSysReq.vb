' Closes the dialog with an OK result when its OK button is clicked.
Namespace ImageResizer
Public Class HelpEnglishSysReq
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
End Namespace
