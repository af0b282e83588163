''' <summary>
''' Other investments maturing between From and To (template 8).
''' </summary>
Public Class OtherInvestment
    Dim cl As New AgentUtilities

    Private Sub OtherInvestment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens on the rest of the current month.
        dtpfrom.Value = Date.Today
        dtpto.Value = MonthLastDay(Date.Today)
        btnshow_Click(sender, e)
    End Sub

    Private Sub btnshow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnshow.Click
        fromduedate = Format(dtpfrom.Value, "dd/MM/yyyy")
        toduedate = Format(dtpto.Value, "dd/MM/yyyy")
        cl.showlist(DataGridView1, lblrecords, cl.getlistdata(8))
    End Sub
End Class
