''' <summary>
''' Every policy of the agent file with its holder. No template lists policies, so the fields are
''' named here; the query takes no values.
''' </summary>
Public Class policy
    Dim cl As New AgentUtilities

    Private Sub policy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cl.showlist(DataGridView1, lblrecords, cl.gettabledata("policies.policy_no as [Policy No],client.name as [Name of Policy Holder],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured],policies.payment as [Mode],policies.premium as [Premium],policies.NEXTPREM as [Next Due],policies.agcode as [Agency Code]", _
            "policies,client", "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and client.cflag<>'D' order by client.name,policies.policy_no", modedynamic, pwddynamic))
    End Sub
End Class
