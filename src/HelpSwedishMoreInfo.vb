' Dismisses a help dialog with an OK result when its OK button is clicked.
Namespace ImageResizer
Public Class HelpSwedishMoreInfo

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' Setting the result before closing lets a ShowDialog caller receive OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
End Namespace
