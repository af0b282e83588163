''' <summary>
''' Lets the user choose how to proceed: the exit button closes the form, while the evaluate and
''' register buttons hide it and show the default instance of frmeula or frmregistration. Hiding
''' rather than closing keeps this instance for reuse. An Enter key press reaching the form is sent
''' on as Tab, moving focus to the next control.
''' </summary>
Public Class frmevaluate

    Private Sub btnexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnexit.Click
        Me.Close()
    End Sub

    Private Sub btnevaluate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnevaluate.Click
        Me.Hide()
        My.Forms.frmeula.Show()
    End Sub

    Private Sub btnregister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnregister.Click
        Me.Hide()
        My.Forms.frmregistration.Show()
    End Sub

    Private Sub frmevaluate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Asc(e.KeyChar) = 13 Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub frmevaluate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
        Catch ex As Exception

        End Try
    End Sub
End Class
