''' <summary>
''' Shows the registration details kept in settings.ini and saves the changes. The user code was
''' confirmed at registration and is shown read-only.
''' </summary>
Public Class frmregistrationupdate
    Dim s As getini

    Private Sub frmregistrationupdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        s = GetSettings()
        txtname.Text = s.name & ""
        txtadd1.Text = s.add1 & ""
        txtadd2.Text = s.add2 & ""
        txtadd3.Text = s.add3 & ""
        txtcity.Text = s.city & ""
        txtpincode.Text = s.pincode & ""
        txtstate.Text = s.state & ""
        cmbsex.Text = s.sex & ""
        If IsDDMMYYYY(s.dol & "") Then dtpdol.Value = ConvertDate(s.dol)
        txtphone.Text = s.phone & ""
        txtmobile.Text = s.mob & ""
        txtemail.Text = s.email & ""
        txtusercode.Text = s.usercode & ""
        txtagcode.Text = s.agcode & ""
        ' SaveSettings also writes these three, which GetSettings does not read.
        txtbranch.Text = regis.ReadINI("SETTINGS", "Branch", GetAppPath() & "\settings.ini")
        txtzone.Text = regis.ReadINI("SETTINGS", "Zone", GetAppPath() & "\settings.ini")
        txtdivision.Text = regis.ReadINI("SETTINGS", "Division", GetAppPath() & "\settings.ini")
    End Sub

    Private Sub btnupdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnupdate.Click
        SaveSettings(s.version & "", txtname.Text, txtadd1.Text, txtadd2.Text, txtadd3.Text, txtcity.Text, txtpincode.Text, txtstate.Text, cmbsex.Text, Format(dtpdol.Value, "dd/MM/yyyy"), txtphone.Text, txtmobile.Text, txtemail.Text, txtusercode.Text, s.regcode & "", s.sid & "", txtzone.Text, txtdivision.Text, txtbranch.Text, txtagcode.Text)
        MsgBox("Registration Details Updated !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")
    End Sub
End Class
