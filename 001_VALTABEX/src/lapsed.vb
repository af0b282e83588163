''' <summary>
''' Policies unpaid more than 180 days before To and lapsed fewer than Years years (template 5),
''' with the late fee. The template reads the years from lapsedyrs.
''' </summary>
Public Class lapsed
    Dim cl As New AgentUtilities

    Private Sub lapsed_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens on the rest of the current month.
        dtpfrom.Value = Date.Today
        dtpto.Value = MonthLastDay(Date.Today)
        btnshow_Click(sender, e)
    End Sub

    Private Sub btnshow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnshow.Click
        fromduedate = Format(dtpfrom.Value, "dd/MM/yyyy")
        toduedate = Format(dtpto.Value, "dd/MM/yyyy")
        lapsedyrs = nudyears.Value
        cl.showlist(DataGridView1, lblrecords, cl.getlistdata(5))
    End Sub
End Class
