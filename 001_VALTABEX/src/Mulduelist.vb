''' <summary>
''' Every premium due date of each policy between From and To (template 31). The template
''' first fills multipledue through fillmultipleduereport.
''' </summary>
Public Class Mulduelist
    Dim cl As New AgentUtilities

    Private Sub Mulduelist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens on the rest of the current month.
        dtpfrom.Value = Date.Today
        dtpto.Value = MonthLastDay(Date.Today)
        btnshow_Click(sender, e)
    End Sub

    Private Sub btnshow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnshow.Click
        fromduedate = Format(dtpfrom.Value, "dd/MM/yyyy")
        toduedate = Format(dtpto.Value, "dd/MM/yyyy")
        cl.showlist(DataGridView1, lblrecords, cl.getlistdata(31), "agcode")
    End Sub
End Class
