''' <summary>
''' Error dialog whose exit button stops the application at once with End, while the close button
''' only hides the form.
''' </summary>
Public Class frmError

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        End
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Visible = False
    End Sub
End Class
