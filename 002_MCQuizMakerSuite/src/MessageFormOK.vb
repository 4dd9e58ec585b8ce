''' <summary>
''' A message with an OK button. The caller sets Label1 before ShowDialog.
''' </summary>
Public Class MessageFormOK

    Private Sub MessageFormOK_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button1.Text = ResourcesManager.GetString("btnMessageOK.Text")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
