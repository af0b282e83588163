''' <summary>
''' Every client of the agent file (template 9), by name.
''' </summary>
Public Class client
    Dim cl As New AgentUtilities

    Private Sub client_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cl.showlist(DataGridView1, lblrecords, cl.getlistdata(9))
    End Sub
End Class
