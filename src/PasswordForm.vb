Public Class PasswordForm

    Private Sub OkBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkBut.Click
        ' Only the master PIN of the PIN record loaded by the caller lets it go on.
        If Trim(pinBox.Text) = Trim(pinSetup0.pinMaster0) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub PasswordForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A wrong PIN, Cancel or closing the window sets password to 0, and the caller then ends
        ' the program. The right PIN leaves password as the caller set it.
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then password = 0
        pinBox.Text = ""
    End Sub
End Class
