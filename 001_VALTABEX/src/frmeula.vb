Public Class frmeula

    ''' <summary>
    ''' Accepting uses up one trial run. The main window opens while runs remain; otherwise the
    ''' user is told the evaluation is over and goes back to the evaluation screen.
    ''' </summary>
    Private Sub btnaccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnaccept.Click
        checktrial(True)
        If Times > 0 Then
            Me.Hide()
            frmmain.Show()
        Else
            MsgBox("Your evaluation period is over." & vbCrLf & "Please register to continue using the software.", MsgBoxStyle.Information, Company)
            Me.Close()
            frmevaluate.Show()
        End If
    End Sub

    Private Sub btndecline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndecline.Click
        End
    End Sub
End Class
