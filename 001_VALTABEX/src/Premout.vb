''' <summary>
''' Premiums outstanding up to 180 days before To (template 2), with the late fee and its
''' ValidUpto date from NEWLATEFEE.
''' </summary>
Public Class Premout
    Dim cl As New AgentUtilities

    Private Sub Premout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens on the rest of the current month.
        dtpfrom.Value = Date.Today
        dtpto.Value = MonthLastDay(Date.Today)
        btnshow_Click(sender, e)
    End Sub

    Private Sub btnshow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnshow.Click
        fromduedate = Format(dtpfrom.Value, "dd/MM/yyyy")
        toduedate = Format(dtpto.Value, "dd/MM/yyyy")
        cl.showlist(DataGridView1, lblrecords, cl.getlistdata(2))
    End Sub
End Class
