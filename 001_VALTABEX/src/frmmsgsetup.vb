Imports System.Data.OleDb
''' <summary>
''' Data setting: the agent data file (LIC.mdb) with its kind and optional password, kept as the
''' DbPath row (TemplateId "1", Flag "A") of BMA.mdb that configuredata, getpath and chkdbpath read.
''' </summary>
Public Class frmmsgsetup
    Dim cl As New AgentUtilities

    Private Sub frmmsgsetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first kind is a default, so the combo still shows a choice when no DbPath row exists
        ' or its TemplateDS is empty.
        cmbds.SelectedIndex = 0
        ' Any failure reading BMA.mdb is swallowed, and the form opens with an empty path and the
        ' default kind.
        Try
            Using con As New OleDbConnection(cl.constr)
                con.Open()
                Dim cmd As New OleDbCommand("SELECT TemplatePath, TemplateDS, OptionalPwd FROM DbPath WHERE TemplateId = ?", con)
                ' OleDb binds "?" placeholders by position and ignores the parameter name, so only
                ' the order of Add calls matters.
                cmd.Parameters.AddWithValue("@TemplateId", "1")
                Using dr As OleDbDataReader = cmd.ExecuteReader
                    ' Each row read overwrites the fields, so if several rows have TemplateId "1",
                    ' the last one read is shown.
                    While dr.Read
                        txtpath.Text = dr("TemplatePath").ToString
                        If dr("TemplateDS").ToString <> "" Then cmbds.Text = dr("TemplateDS").ToString
                        txtpwd.Text = dr("OptionalPwd").ToString
                    End While
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnbrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbrowse.Click
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            txtpath.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsave.Click
        ' Only the path is required; the kind and password are saved as they stand, even when
        ' empty.
        If Trim(txtpath.Text) = "" Then
            MsgBox("Please Select Agent Data File !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")
            Exit Sub
        End If
        Try
            Using con As New OleDbConnection(cl.constr)
                con.Open()
                ' One row for the agent data: the old one goes before the new one is written.
                Dim del As New OleDbCommand("DELETE FROM DbPath WHERE TemplateId = ?", con)
                del.Parameters.AddWithValue("@TemplateId", "1")
                del.ExecuteNonQuery()
                Dim ins As New OleDbCommand("INSERT INTO DbPath (TemplateId, TemplatePath, TemplateDS, OptionalPwd, Flag) VALUES (?, ?, ?, ?, ?)", con)
                ' These five values are bound in the order of the VALUES list, so adding a column
                ' means adding its parameter at the matching place.
                ins.Parameters.AddWithValue("@TemplateId", "1")
                ins.Parameters.AddWithValue("@TemplatePath", Trim(txtpath.Text))
                ins.Parameters.AddWithValue("@TemplateDS", cmbds.Text)
                ins.Parameters.AddWithValue("@OptionalPwd", txtpwd.Text)
                ins.Parameters.AddWithValue("@Flag", "A")
                ins.ExecuteNonQuery()
            End Using
            ' Reached only when both the delete and the insert succeed; any exception shows its
            ' message instead.
            MsgBox("Data Setting Saved !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "BLISS MOBILE AGENT")
        End Try
    End Sub
End Class
