' The dialogs share one display and the registry key: run the tests one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class HelpTests
    ''' <summary>
    ''' Opens each Freeware help, follows its three links from a timer on the UI thread and closes
    ''' every dialog with its Close button.
    ''' </summary>
    <Fact>
    Public Sub FreewareHelpLinksOpenModalDialogsThatCloseWithOK()
        For Each help As Form In New Form() {New HelpEnglishFreeware(), New HelpSwedishFreeware()}
            Dim links As New Queue(Of String)({"LinkMoreInfo", "LinkSysReq", "LinkAbout"})
            Dim seen As New List(Of String)
            Dim timer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Owner Is help AndAlso f.Visible)
                    If dialog IsNot Nothing Then
                        Dim modal = dialog.Modal
                        CType(dialog.Controls("ButOK"), Button).PerformClick()
                        seen.Add(dialog.Name & " " & modal & " " & dialog.DialogResult.ToString())
                    ElseIf links.Count > 0 Then
                        ' Raised after this tick returns, so the timer goes on inside the dialog.
                        Dim link As LinkLabel = help.Controls(links.Dequeue())
                        help.BeginInvoke(Sub() RaiseHandler(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0))))
                    Else
                        timer.Stop()
                        CType(help.Controls("ButOK"), Button).PerformClick()
                    End If
                End Sub
            Assert.Equal(DialogResult.OK, help.ShowDialog())
            Assert.Equal({"MoreInfo", "SysReq", "About"}.Select(Function(n) help.Name.Replace("Freeware", n) & " True OK"), seen)
        Next
    End Sub

    ''' <summary>Calls a non-public method, such as a form's event handler, by its name.</summary>
    Friend Shared Sub RaiseHandler(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Sub
End Class
