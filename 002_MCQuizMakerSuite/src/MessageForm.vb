''' <summary>
''' A question with Yes and No. The caller sets Label1 and FeedBack = False before ShowDialog;
''' only Yes sets FeedBack to True.
''' </summary>
Public Class MessageForm

    Private Sub MessageForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button1.Text = ResourcesManager.GetString("btnMessageYes.Text")
        Button2.Text = ResourcesManager.GetString("btnMessageNo.Text")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FeedBack = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
