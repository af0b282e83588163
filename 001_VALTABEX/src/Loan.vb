Imports System.Data.OleDb

''' <summary>
''' Loan interest falling due between From and To, one row per policy. No template lists loans,
''' so the query is written here with the dates as parameters.
''' </summary>
Public Class Loan
    Dim cl As New AgentUtilities

    Private Sub Loan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens on the rest of the current month.
        dtpfrom.Value = Date.Today
        dtpto.Value = MonthLastDay(Date.Today)
        btnshow_Click(sender, e)
    End Sub

    Private Sub btnshow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnshow.Click
        Dim ds As New DataSet
        Try
            cl.excelaccesscon(path, modedynamic, pwddynamic)
            Dim da As New OleDbDataAdapter("select policies.policy_no as [Policy No],client.name as [Name of Policy Holder],client.mobileno as [MobileNo],loan.loanamt as [Loan Amount],loan.intduedt as [Interest DueDate],loan.intamt as [Interest Amount],policies.agcode as [Agency Code] from policies,client,loan where client.perscode=policies.perscode and policies.familycode=client.familycode and policies.policy_no=loan.policy_no and policies.pflag<>'D' and client.cflag<>'D' and loan.intduedt >= ? and loan.intduedt <= ? order by loan.intduedt,policies.policy_no", exlaccesscon)
            da.SelectCommand.Parameters.AddWithValue("?", dtpfrom.Value.Date)
            da.SelectCommand.Parameters.AddWithValue("?", dtpto.Value.Date)
            da.Fill(ds)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "BLISS MOBILE AGENT")
        Finally
            exlaccesscon.Close()
        End Try
        cl.showlist(DataGridView1, lblrecords, ds)
    End Sub
End Class
