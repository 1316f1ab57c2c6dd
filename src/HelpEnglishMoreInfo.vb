' Closes the form with an OK dialog result when its OK button is clicked.
Namespace ImageResizer
Public Class HelpEnglishMoreInfo

    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' Setting DialogResult first lets a ShowDialog caller read OK after the form closes.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
End Namespace
