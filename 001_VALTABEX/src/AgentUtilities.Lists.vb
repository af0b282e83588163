Partial Public Class AgentUtilities
    ''' <summary>
    ''' Runs template id of BMA.mdb through gettemplatedata_preview on the agent file that
    ''' configuredata set (path, modedynamic, pwddynamic), with fromduedate and toduedate as they
    ''' stand.
    ''' </summary>
    Public Function getlistdata(ByVal id As Integer) As DataSet
        Dim ds As DataSet = DSecond("*", "TEMPLATE", "TemplateID=" & id)
        ds.Tables(0).Rows(0)("TemplatePath") = path
        ds.Tables(0).Rows(0)("OptionalPWD") = pwddynamic & ""
        templateid_val = id
        Return gettemplatedata_preview(ds, modedynamic)
    End Function

    ''' <summary>
    ''' Shows the rows in grid and their count in lbl. A list with the column agcol keeps only the
    ''' agency chosen on the main window, unless that is "ALL" or "Select Agency".
    ''' </summary>
    Public Sub showlist(ByRef grid As Object, ByRef lbl As Object, ByVal ds As DataSet, Optional ByVal agcol As String = "Agency Code")
        Dim dt As New DataTable
        Dim agency As String = My.Settings.agencycd
        If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then dt = ds.Tables(0)
        Dim dv As New DataView(dt)
        If agency <> "" And agency <> "ALL" And agency <> "Select Agency" And dt.Columns.Contains(agcol) Then
            dv.RowFilter = "[" & agcol & "] = '" & Replace(agency, "'", "''") & "'"
        End If
        grid.DataSource = dv
        lbl.Text = dv.Count.ToString & " Records"
    End Sub
End Class
