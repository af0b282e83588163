Imports System.Net
Imports System.Net.Sockets
Imports VALTABEX.My

''' <summary>Data setting, registration, registration update, the toolbar and the check-all
''' header. Each job runs in a process of the program's kind (see Program).</summary>
Public Class SettingsTests

    ''' <summary>Runs action while a timer closes each modal window it opens; returns "Type:text" of each.</summary>
    Private Shared Function Answering(ByVal action As Action) As List(Of String)
        ' The timer ticks on the UI thread while the modal window's own message loop runs, so it
        ' can find and close each modal form. Mono's message box keeps its text in the private
        ' msgbox_text field; other forms give their caption.
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' ToList copies the open forms first, because closing one changes
                               ' the collection being walked.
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

    ''' <summary>A click on a toolbar movie, as the user gives it.</summary>
    Private Shared Sub Click(ByVal c As Control)
        ' These toolbar controls offer no PerformClick, so the protected OnClick is called through
        ' reflection, which raises the same Click handlers.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub DataSettingWritesTheDbPathRowThatConfiguredataReads()
        ' Runs in a process of its own because it changes DbPath and the program's globals.
        RunJob("SettingsTests.DataSetting")
    End Sub

    Public Shared Sub DataSetting()
        ' With no DbPath rows, the first click on Button2 is refused with the data setting
        ' message.
        SetDbPath()
        Dim lic = MakeAgentFile()
        Dim main = MyProject.Forms.frmmain
        main.Show()
        Pump()
        Assert.Equal({"MessageBoxForm:Please Configure Data Setting !"}, Answering(Sub() main.Button2.PerformClick()))
        Click(main.shksend_msg)
        ' The setup form is hosted as the first control of the main window's pnp panel.
        Dim setup = CType(main.pnp.Controls(0), frmmsgsetup)
        setup.txtpath.Text = lic
        setup.cmbds.Text = "Excel"
        setup.txtpwd.Text = "pw1"
        Assert.Equal({"MessageBoxForm:Data Setting Saved !"}, Answering(Sub() setup.btnsave.PerformClick()))

        ' Both gates of the list views now pass.
        Assert.Equal("", New AgentUtilities().configuredata("A"))
        ' path is the global that configuredata sets from the saved row.
        Assert.True(IO.File.Exists(path))
        ' The data source and password chosen on the form come back through modedynamic and
        ' pwddynamic, the values the list forms pass on to their queries.
        Assert.Equal({lic, "Excel", "pw1"}, {path, modedynamic, pwddynamic})

        ' Shown again when opened; an empty path is refused and the row stays.
        Click(main.shksend_msg)
        Dim again = CType(main.pnp.Controls(0), frmmsgsetup)
        Assert.Equal({lic, "Excel", "pw1"}, {again.txtpath.Text, again.cmbds.Text, again.txtpwd.Text})
        again.txtpath.Text = " "
        Assert.Equal({"MessageBoxForm:Please Select Agent Data File !"}, Answering(Sub() again.btnsave.PerformClick()))
        ' Clearing path and calling configuredata again shows the row still holds the file after
        ' the refused save.
        path = ""
        Assert.Equal("", New AgentUtilities().configuredata("A"))
        Assert.Equal(lic, path)

        ' The agency list fills on the next start.
        Dim nextstart As New frmmain
        nextstart.Show()
        Pump()
        ' Select Agency, ALL and the two agencies of the agent file.
        Assert.Equal(4, nextstart.ComboBox1.Items.Count)
    End Sub

    <Fact>
    Public Sub RegistrationIsRefusedByTheLicenceServer()
        RunJob("SettingsTests.Registration")
    End Sub

    Public Shared Sub Registration()
        ' A loopback listener in the place of the licence server stand-in: it answers False.
        Dim server As New TcpListener(IPAddress.Loopback, 0)
        ' Port 0 lets the system choose a free port, read back from LocalEndpoint below.
        server.Start()
        Dim asked As New List(Of String)
        Dim serve = Threading.Tasks.Task.Run(Sub()
                                                 Using c = server.AcceptTcpClient(), s = c.GetStream()
                                                     Dim r As New IO.StreamReader(s)
                                                     ' The request line is kept, and the headers are read
                                                     ' up to the blank line before the answer is written.
                                                     asked.Add(r.ReadLine())
                                                     While r.ReadLine() <> "" : End While
                                                     Dim w As New IO.StreamWriter(s)
                                                     ' Content-Length 5 matches the five characters of
                                                     ' False.
                                                     w.Write("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: 5" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & "False")
                                                     w.Flush()
                                                 End Using
                                             End Sub)
        ' Default-proxied HTTP requests of the program go to the listener, whose request line then
        ' holds the full URL.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(server.LocalEndpoint, IPEndPoint).Port)
        Dim ini = GetAppPath() & "settings.ini"
        ' There is no settings file at the start, so a refused registration can be seen not to
        ' write one.
        IO.File.Delete(ini)
        MyProject.Forms.frmevaluate.Show()
        MyProject.Forms.frmevaluate.btnregister.PerformClick()
        Dim reg = MyProject.Forms.frmregistration
        Assert.True(reg.Visible)
        reg.txtname.Text = "A Agent"
        Assert.Equal({"MessageBoxForm:Please Enter User Code !"}, Answering(Sub() reg.btnregister.PerformClick()))
        ' The missing user code is refused before any request is sent.
        Assert.Empty(asked)

        reg.txtusercode.Text = "AG123"
        Assert.Equal({"MessageBoxForm:User Code is not valid !"}, Answering(Sub() reg.btnregister.PerformClick()))
        ' Waits until the single request has been answered.
        Assert.True(serve.Wait(5000))
        Assert.Contains("IsValidUserCode.aspx?UserCode=AG123,", asked.Single())
        ' Nothing is saved, the registration form stays open and the main window never appears.
        Assert.False(IO.File.Exists(ini))
        Assert.True(reg.Visible)
        Assert.False(MyProject.Forms.frmmain.Visible)
        server.Stop()
    End Sub

    <Fact>
    Public Sub RegistrationUpdateRoundTripsSettingsIni()
        RunJob("SettingsTests.RegistrationUpdate")
    End Sub

    Public Shared Sub RegistrationUpdate()
        ' version is the program's own value. AG123, AG9 and BR7 are what the update form should
        ' then show.
        SaveSettings(version, "A Agent", "1 Road", "", "", "Pune", "411001", "MH", "Female", "05/03/2010", "020", "9800000000", "a@b.in", "AG123", "", "", "W", "D1", "BR7", "AG9")
        Dim main = MyProject.Forms.frmmain
        main.Show()
        Pump()
        Click(main.shkreg_form)
        Dim upd = CType(main.pnp.Controls(0), frmregistrationupdate)
        Assert.Equal({"A Agent", "Pune", "Female", "05/03/2010", "AG123", "AG9", "BR7"},
                     {upd.txtname.Text, upd.txtcity.Text, upd.cmbsex.Text, upd.dtpdol.Text, upd.txtusercode.Text, upd.txtagcode.Text, upd.txtbranch.Text})
        ' The user code cannot be edited on the update form.
        Assert.True(upd.txtusercode.ReadOnly)
        upd.txtcity.Text = "Nashik"
        upd.txtagcode.Text = "AG10"
        Assert.Equal({"MessageBoxForm:Registration Details Updated !"}, Answering(Sub() upd.btnupdate.PerformClick()))

        Dim s = GetSettings()
        ' The changed fields are saved, while the user code and the date are kept.
        Assert.Equal({"A Agent", "Nashik", "AG123", "AG10", "05/03/2010"}, {s.name, s.city, s.usercode, s.agcode, s.dol})
        Dim nextstart As New frmmain
        nextstart.Show()
        Pump()
        ' A new main window builds its title from the saved agency code and branch.
        Assert.EndsWith("DO/AG Code- AG10   Branch- BR7", nextstart.Text)
    End Sub

    <Fact>
    Public Sub ToolbarCommandsFromTheFlashStandIn()
        ' shkexit ends the program, so the job never prints Returned, and the test expects that
        ' absence.
        Assert.DoesNotContain(Returned, RunJob("SettingsTests.Toolbar"))
    End Sub

    Public Shared Sub Toolbar()
        Dim main = MyProject.Forms.frmmain
        main.Show()
        Pump()
        ' Each of these two movies is expected to empty the panel the registration form was opened
        ' into.
        For Each movie In {main.shkschedule, main.shkclose}
            Click(main.shkreg_form)
            Assert.Equal(1, main.pnp.Controls.Count)
            Click(movie)
            Assert.Equal(0, main.pnp.Controls.Count)
        Next
        ' The calendar movie opens frmcalc modally. Answering closes it, and only the form's type
        ' is compared.
        Assert.Equal({"frmcalc"}, Answering(Sub() Click(main.shkcalendar)).Select(Function(x) x.Split(":"c)(0)))
        Click(main.shkexit)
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
        ' Counts repaints of the whole client area, which a click on the box is expected to ask
        ' for.
        AddHandler grid.Invalidated, Sub(s, e) If e.InvalidRect = grid.ClientRectangle Then whole += 1
        ' Mono's grid hands header clicks to no cell, so the click goes to the cell as .NET's grid hands it on.
        Dim clickAt = Sub(x As Integer) GetType(DataGridViewCell).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(header, {New DataGridViewCellMouseEventArgs(0, -1, x, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
        clickAt(5)
        ' A click 5 pixels in, on the check box, turns check-all on and repaints the grid once.
        Assert.Equal({True, 1}, {header.m_checkAll, whole})
        ' A click beside the box (to sort, say) leaves it as it is.
        clickAt(100)
        ' At x 100, still inside the 120-wide column, nothing changes and nothing is repainted.
        Assert.Equal({True, 1}, {header.m_checkAll, whole})
        f.Close()
    End Sub
End Class
