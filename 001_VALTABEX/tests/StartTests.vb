Imports VALTABEX.My

''' <summary>Evaluation screen, agreement, main window and agency choice: each runs in the program's own
''' kind of process (see Program).</summary>
Public Class StartTests

    <Fact>
    Public Sub StartsOnTheEvaluationScreen()
        RunJob("StartTests.EvaluationScreen")
    End Sub

    Public Shared Sub EvaluationScreen()
        Dim ev As frmevaluate = MyProject.Forms.frmevaluate
        ev.Show()
        Pump()
        Assert.Equal("ZALROVIA MOBILE AGENT", ev.Text)
        Assert.NotEqual("", ev.Label1.Text)
        Assert.Equal({"Register", "Evaluate", "Exit"}, {ev.btnregister.Text, ev.btnevaluate.Text, ev.btnexit.Text})
        ' Exit closes and disposes the evaluation form.
        ev.btnexit.PerformClick()
        Assert.True(ev.IsDisposed)
    End Sub

    ''' <summary>Accepting uses one trial run: from a fresh trial the main window opens; with no runs
    ''' left the user is told the evaluation is over. The trial state that the job sets, it puts back.</summary>
    <Theory>
    <InlineData("fresh")>
    <InlineData("used up")>
    Public Sub EvaluateShowsTheAgreementAndAcceptRunsTheTrialCheck(ByVal trial As String)
        ' Quoting keeps "used up", which has a space, as one argument to Main.
        RunJob("StartTests.EvaluateAccept", """" & trial & """")
    End Sub

    Public Shared Sub EvaluateAccept(ByVal trial As String)
        ' The trial count is kept in two places, this file and the registry Trial section. Both
        ' are saved here and restored in Finally.
        Dim file As String = GetTheWindowsDirectory() + "\mscomct1"
        Dim title As String = MyProject.Application.Info.Title
        Dim settings As String = "Software\VB and VBA Program Settings\" & title
        ' Whether the program's settings key existed decides whether the whole key is deleted
        ' afterwards.
        Dim hadSettings As Boolean = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(settings) IsNot Nothing
        Dim savedFile() As Byte = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
        Dim savedSettings(,) As String = GetAllSettings(title, "Trial")
        Dim clear = Sub()
                        IO.File.Delete(file)
                        If GetAllSettings(title, "Trial") IsNot Nothing Then DeleteSetting(title, "Trial")
                    End Sub
        Try
            ' Removing both stores gives the fresh trial.
            clear()
            If trial = "used up" Then
                ' Both stores get the XORStr form of 0, so no runs are left.
                readwrite("w", file, XORStr("0"))
                SaveSetting(title, "Trial", "Times", XORStr("0"))
            End If
            ' checktrial loads Times from the stores, giving the count before accepting.
            checktrial()
            Dim before As Integer = Times
            Dim ev As frmevaluate = MyProject.Forms.frmevaluate
            ev.Show()
            ev.btnevaluate.PerformClick()
            Dim eula As frmeula = MyProject.Forms.frmeula
            Assert.False(ev.Visible)
            Assert.True(eula.Visible)
            Assert.Contains("LICENCE AGREEMENT", eula.txtagreement.Text)
            Dim told As String = Nothing
            ' Records the caption, not the body, of the message box shown on accepting, and closes
            ' it.
            Dim closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                            If f.GetType().Name = "MessageBoxForm" Then told = f.Text : f.Close()
                                        Next
                                    End Sub
            closer.Start()
            eula.btnaccept.PerformClick()
            closer.Stop()
            If trial = "fresh" Then
                ' Accepting a fresh trial uses one run and opens the main window without a
                ' message.
                Assert.Equal(before - 1, Times)
                Assert.True(MyProject.Forms.frmmain.Visible)
                Assert.Null(told)
            Else
                ' With no runs left the count stays 0, a box captioned Company is shown and the
                ' evaluation screen returns.
                Assert.Equal(0, Times)
                Assert.Equal(Company, told)
                Assert.True(ev.Visible)
            End If
        Finally
            clear()
            If savedFile IsNot Nothing Then IO.File.WriteAllBytes(file, savedFile)
            ' When nothing was saved the upper bound is -1, so the loop writes nothing.
            For i As Integer = 0 To If(savedSettings Is Nothing, -1, savedSettings.GetUpperBound(0))
                SaveSetting(title, "Trial", savedSettings(i, 0), savedSettings(i, 1))
            Next
            If Not hadSettings Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(settings, False)
        End Try
    End Sub

    <Fact>
    Public Sub DeclineEndsTheProgram()
        ' Declining ends the process before Main can print Returned.
        Assert.DoesNotContain(Returned, RunJob("StartTests.EvaluateDecline"))
    End Sub

    Public Shared Sub EvaluateDecline()
        MyProject.Forms.frmevaluate.Show()
        MyProject.Forms.frmevaluate.btnevaluate.PerformClick()
        MyProject.Forms.frmeula.btndecline.PerformClick()
    End Sub

    <Theory>
    <InlineData("agent file")>
    <InlineData("no agent file")>
    Public Sub MainWindowLoads(ByVal data As String)
        RunJob("StartTests.MainWindow", """" & data & """")
    End Sub

    Public Shared Sub MainWindow(ByVal data As String)
        ' The settings file is rebuilt with only the agency code and branch; CPID is added only in
        ' the agent-file case.
        Dim ini As String = GetAppPath() & "settings.ini"
        IO.File.Delete(ini)
        regis.WriteINI("SETTINGS", "AGCODE", "0123456A", ini)
        regis.WriteINI("SETTINGS", "Branch", "48B", ini)
        If data = "agent file" Then
            regis.WriteINI("SETTINGS", "CPID", "CP-1001", ini)
            ' The agencies come from the id-1 row's file, the one that is checked, whatever follows it.
            SetDbPath({"1", MakeAgentFile(), "A"}, {"2", "/nonexistent/LicDO.mdb", "D"})
        Else
            ' A row pointing at a missing file yields no agencies.
            SetDbPath({"1", "/nonexistent/LIC.mdb", "A"})
        End If
        Dim main As New frmmain
        main.Show()
        Pump()
        Assert.EndsWith("DO/AG Code- 0123456A   Branch- 48B", main.Text)
        ' The clock label shows today's long date.
        Assert.Equal(Date.Today.ToLongDateString(), main.lbltime.Text)
        For Each movie In {main.shkcalc.Movie, main.shkcalendar.Movie, main.shkschedule.Movie, main.shksend_msg.Movie, main.shkreg_form.Movie, main.shkexit.Movie, main.shkimage.Movie, main.shkclose.Movie}
            ' The movie paths hold backslashes; turning them into slashes lets File.Exists find
            ' them on Mono's file system.
            Assert.True(IO.File.Exists(movie.Replace("\", "/")), movie)
        Next
        If data = "agent file" Then
            Assert.Equal("CPID:CP-1001", main.lblcpid.Text)
            ' The codes follow the two fixed entries in ascending order, not in the file's SRNO
            ' order, which puts 0456789B first.
            Assert.Equal({"Select Agency", "ALL", "0123456A", "0456789B"}, main.ComboBox1.Items.Cast(Of String)())
            Assert.Equal("Select Agency", main.ComboBox1.Text)
        Else
            Assert.Equal("", main.lblcpid.Text)
            ' Only the two fixed entries appear, and there is no CPID.
            Assert.Equal({"Select Agency", "ALL"}, main.ComboBox1.Items.Cast(Of String)())
        End If
    End Sub

    <Fact>
    Public Sub MainWindowTellsWhyItCouldNotLoad()
        RunJob("StartTests.MainWindowWithoutItsDatabase")
    End Sub

    Public Shared Sub MainWindowWithoutItsDatabase()
        Dim bma As String = GetAppPath() & "BMA.mdb"
        ' BMA.mdb is moved aside so the main window cannot open it, and it is moved back in
        ' Finally for later jobs.
        IO.File.Move(bma, bma & ".away")
        Try
            Dim main As New frmmain
            Dim shown As List(Of String) = ShownMessages(Sub()
                                                             main.Show()
                                                             Pump()
                                                         End Sub)
            ' Exactly one message is expected, and it names the missing database.
            Assert.Contains("BMA.mdb", Assert.Single(shown))
        Finally
            IO.File.Move(bma & ".away", bma)
        End Try
    End Sub

    <Fact>
    Public Sub ChoosingAnAgencySavesIt()
        RunJob("StartTests.ChooseAgency")
    End Sub

    Public Shared Sub ChooseAgency()
        SetDbPath({"1", MakeAgentFile(), "A"})
        Dim main As New frmmain
        main.Show()
        Pump()
        ' Index 3 is the fourth item, 0456789B, after Select Agency, ALL and 0123456A.
        main.ComboBox1.SelectedIndex = 3
        ' Reload reads the stored settings again, so the check sees what was saved rather than a
        ' value held in memory.
        MySettings.Default.Reload()
        Assert.Equal("0456789B", MySettings.Default.agencycd)
    End Sub
End Class
