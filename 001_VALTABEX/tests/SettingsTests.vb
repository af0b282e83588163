Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit

' Data setting, registration, registration update, the toolbar and the check-all header (issue 6).
Public Class SettingsTests
    Shared Sub New()
        Dim setup = CType(GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppDomain.CurrentDomain), AppDomainSetup)
        setup.ApplicationBase = setup.ApplicationBase.TrimEnd("/"c) & "/"
    End Sub

    ' Runs action while a timer closes each modal window it opens; returns "Type:text" of each.
    Private Shared Function Answering(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal Then
                                       Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                       seen.Add(f.GetType().Name & ":" & If(text Is Nothing, f.Text, text.GetValue(f)))
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        action()
        t.Stop()
        Return seen
    End Function

    Private Shared Function Shown(Of T As {Form, New})() As T
        Dim f As New T
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub DataSettingWritesTheDbPathRowThatConfiguredataReads()
        Dim lic = IO.Path.Combine(IO.Path.GetTempPath(), "LIC.mdb")
        Dim setup = Shown(Of frmmsgsetup)()
        Ctl(setup, "txtpath").Text = lic
        Ctl(setup, "cmbds").Text = "Excel"
        Ctl(setup, "txtpwd").Text = "pw1"
        Assert.Equal({"MessageBoxForm:Data Setting Saved !"}, Answering(Sub() CType(Ctl(setup, "btnsave"), Button).PerformClick()))

        Assert.Equal("", New AgentUtilities().configuredata("A"))
        Assert.Equal(lic, path)
        Assert.Equal("Excel", modedynamic)
        Assert.Equal("pw1", pwddynamic)

        ' Shown again when opened; an empty path is refused and the row stays.
        Dim again = Shown(Of frmmsgsetup)()
        Assert.Equal({lic, "Excel", "pw1"}, {Ctl(again, "txtpath").Text, Ctl(again, "cmbds").Text, Ctl(again, "txtpwd").Text})
        Ctl(again, "txtpath").Text = " "
        Assert.Equal({"MessageBoxForm:Please Select Agent Data File !"}, Answering(Sub() CType(Ctl(again, "btnsave"), Button).PerformClick()))
        path = ""
        Assert.Equal("", New AgentUtilities().configuredata("A"))
        Assert.Equal(lic, path)
    End Sub

    <Fact>
    Public Sub RegistrationIsRefusedByTheLicenceServer()
        ' A loopback listener in the place of the licence server stand-in: it answers False.
        Dim server As New TcpListener(IPAddress.Loopback, 0)
        server.Start()
        Dim asked As New List(Of String)
        Dim serve = Threading.Tasks.Task.Run(Sub()
                                                 Using c = server.AcceptTcpClient(), s = c.GetStream()
                                                     Dim r As New IO.StreamReader(s)
                                                     asked.Add(r.ReadLine())
                                                     While r.ReadLine() <> "" : End While
                                                     Dim w As New IO.StreamWriter(s)
                                                     w.Write("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 5" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & "False")
                                                     w.Flush()
                                                 End Using
                                             End Sub)
        Dim proxy = WebRequest.DefaultWebProxy
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(server.LocalEndpoint, IPEndPoint).Port)
        Dim ini = GetAppPath() & "settings.ini"
        IO.File.Delete(ini)
        Try
            Dim reg = Shown(Of frmregistration)()
            Ctl(reg, "txtname").Text = "A Agent"
            Dim register = CType(Ctl(reg, "btnregister"), Button)
            Assert.Equal({"MessageBoxForm:Please Enter User Code !"}, Answering(Sub() register.PerformClick()))
            Assert.Empty(asked)

            Ctl(reg, "txtusercode").Text = "AG123"
            Assert.Equal({"MessageBoxForm:User Code is not valid !"}, Answering(Sub() register.PerformClick()))
            Assert.True(serve.Wait(5000))
            Assert.Contains("IsValidUserCode.aspx?UserCode=AG123,", asked.Single())
            Assert.False(IO.File.Exists(ini))
            Assert.True(reg.Visible)
        Finally
            WebRequest.DefaultWebProxy = proxy
            server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub RegistrationUpdateRoundTripsSettingsIni()
        SaveSettings(version, "A Agent", "1 Road", "", "", "Pune", "411001", "MH", "Female", "05/03/2010", "020", "9800000000", "a@b.in", "AG123", "", "", "W", "D1", "BR7", "AG9")
        Dim upd = Shown(Of frmregistrationupdate)()
        Assert.Equal({"A Agent", "Pune", "Female", "05/03/2010", "AG123", "AG9", "BR7"},
                     {"txtname", "txtcity", "cmbsex", "dtpdol", "txtusercode", "txtagcode", "txtbranch"}.Select(Function(n) Ctl(upd, n).Text).ToArray())
        Ctl(upd, "txtcity").Text = "Nashik"
        Ctl(upd, "txtagcode").Text = "AG10"
        Assert.Equal({"MessageBoxForm:Registration Details Updated !"}, Answering(Sub() CType(Ctl(upd, "btnupdate"), Button).PerformClick()))

        Dim s = GetSettings()
        Assert.Equal({"A Agent", "Nashik", "AG123", "AG10", "05/03/2010"}, {s.name, s.city, s.usercode, s.agcode, s.dol})
        Assert.Equal("BR7", regis.ReadINI("SETTINGS", "BRANCH", GetAppPath() & "\settings.ini"))
    End Sub

    <Fact>
    Public Sub ToolbarCommandsFromTheFlashStandIn()
        ' The movies frmmain_Load names (its getpath looks beside the test host, not here, and stops it).
        Dim main = Shown(Of frmmain)()
        For Each movie In {"shkschedule:home", "shkclose:button1", "shkcalendar:calender"}
            CType(Ctl(main, movie.Split(":")(0)), AxShockwaveFlashObjects.AxShockwaveFlash).Movie = GetAppPath() & "\images\flash\" & movie.Split(":")(1) & ".swf"
        Next
        Dim pnp = Ctl(main, "pnp")
        For Each button In {"shkschedule", "shkclose"}
            pnp.Controls.Add(New Label)
            Click(Ctl(main, button))
            Assert.Equal(0, pnp.Controls.Count)
        Next
        Assert.Equal({"frmcalc:"}, Answering(Sub() Click(Ctl(main, "shkcalendar"))).Select(Function(x) x.Split(":")(0) & ":").ToArray())
        main.Hide()
    End Sub

    <Fact>
    Public Sub HeaderClickFlipsCheckAllAndRepaintsInTheCheckBox()
        Dim f As New Form
        Dim grid As New DataGridView With {.Dock = DockStyle.Fill}
        Dim header As New datagrid
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderCell = header, .Width = 120})
        f.Controls.Add(grid)
        f.Show()
        Application.DoEvents()
        Dim whole = 0
        AddHandler grid.Invalidated, Sub(s, e) If e.InvalidRect = grid.ClientRectangle Then whole += 1
        ' Mono's grid hands header clicks to no cell, so the click goes to the cell as .NET's grid hands it on.
        Dim clickAt = Sub(x As Integer) GetType(DataGridViewCell).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(header, {New DataGridViewCellMouseEventArgs(0, -1, x, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
        clickAt(5)
        Assert.Equal({True, 1}, {header.m_checkAll, whole})
        clickAt(100)
        Assert.Equal({False, 1}, {header.m_checkAll, whole})
        f.Close()
    End Sub
End Class
