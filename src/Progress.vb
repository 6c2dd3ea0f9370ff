''' <summary>
''' Small cancelable progress window with translated captions. userCanceled becomes True on Cancel
''' and on any close, so callers polling it see True however the form was closed.
''' </summary>
Public Class Progress

    Public userCanceled As Boolean = False

    Private Sub Progress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = Translation.GetString("Progress_Header")
        Me.Icon = My.Resources.crm_now

        bCancel.Text = Translation.GetString("Progress_bCancel")

    End Sub

    Private Sub bCancel_Click(sender As Object, e As System.EventArgs) Handles bCancel.Click
        userCanceled = True
        Me.Close()
    End Sub

    Private Sub Progress_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        userCanceled = True
    End Sub
End Class
