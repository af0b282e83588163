' Builds the main window and routes every request to open a view through one shared launch
' sequence. Load reads CPID, agent code and branch from settings.ini, points the Flash controls at
' their movies, reads database paths from BMA.mdb with getpath, and ends with chkdbpath, which
' fills ComboBox1 from the agent database. Each Flash FSCommand handler and numbered button
' creates a view and asks cl.configuredata, keyed by blissmobag_mainfalg, for a blocking message.
' It then checks that the file at path exists, and only then resets pnp's position and passes the
' view to cl.addforms. The home and close handlers dispose every view held by pnp. getpath must
' run before chkdbpath, because the agency query connects through the agentdbpath that getpath
' sets.
Imports System.IO

Imports System.Timers

Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports BlissLicense
Imports System.IO.Ports
Imports BlissRegistration
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class frmmain
    ''' <summary>
    ''' This one instance is shared by every launcher: each one asks it for a blocking message
    ''' through configuredata and gives it the new view through addforms.
    ''' </summary>
    Dim cl As New AgentUtilities
    ''' <summary>
    ''' Set by chkdbpath: True only when the file named by dbpath exists on disk, and False when it
    ''' does not.
    ''' </summary>
    Dim dbpathfound As Boolean = False
    Private mSpk As AgentObjects.IAgentCtlCharacter
    ''' <summary>
    ''' Filled by getpath from BMA.mdb and used as the Data Source in GetAgency_ComboBox, which does
    ''' not check that the file exists.
    ''' </summary>
    Dim agentdbpath As String
#Region "client"


    ''' <summary>
    ''' Holds the agency last copied from ComboBox1 by GetAgencyFromCombo, and is Nothing until that
    ''' runs.
    ''' </summary>
    Dim agnc As String
#End Region

    ''' <summary>
    ''' Set by chkdbpath from the DbPath row whose TemplateId is "1", as getpath sets agentdbpath.
    ''' </summary>
    Dim dbpath As String

    ''' <summary>
    ''' Launch sequence for the client view. A non-empty message from cl.configuredata is shown and
    ''' stops the launch, and a missing file at path also stops it. Only the command "client" with
    ''' args "close_win" moves pnp and passes the view on. The client instance is built before these
    ''' checks, so its constructor runs even when a check turns the request away.
    ''' </summary>
    Private Sub shkclient_FSCommand(ByVal sender As System.Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim clientfrm As New client
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        ' Command and argument must both match exactly, and any other pair from the movie leaves
        ' the new view unused.
        If e.command = "client" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(clientfrm)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same two checks and hand-off as the client handler, opening a policy view on the command
    ''' "policy".
    ''' </summary>
    Private Sub shkpolicy_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim policy As New policy
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "policy" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(policy)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same launch sequence, building a Premdue view.
    ''' </summary>
    Private Sub shkpremdue_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim premdue As New Premdue
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        ' The comparison is exact, so the movie must send "premiumdue" with its trailing space for
        ' the view to open.
        If e.command = "premiumdue " Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(premdue)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Public, unlike the handlers around it, and opens Premout on "prem_out" after the same two
    ''' checks.
    ''' </summary>
    Public Sub shkpremout_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim premout As New Premout
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "prem_out" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(premout)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a lapsed view on "lapsed", after the configuredata message check and the path check.
    ''' </summary>
    Private Sub shklapsed_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim lapsed As New lapsed
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "lapsed" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(lapsed)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens an sb view on the command "sb_list", after the same two checks.
    ''' </summary>
    Private Sub shksb_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim sb As New sb
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "sb_list" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(sb)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a maturity view on "maturity", with the same order of checks: message first, then
    ''' path.
    ''' </summary>
    Private Sub shkmaturity_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim maturity As New maturity
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "maturity" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(maturity)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a Loan view on "loan" after both checks pass.
    ''' </summary>
    Private Sub shkloan_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim loan As New Loan
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "loan" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(loan)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The command checked is "other", not the class name OtherInvestment that it opens.
    ''' </summary>
    Private Sub shkother_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim OtherInvestment As New OtherInvestment
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "other" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(OtherInvestment)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens a Birthday view on "birthday" once both checks pass.
    ''' </summary>
    Private Sub shkbirthday_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim Birthday As New Birthday
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "birthday" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(Birthday)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The command checked is "anniversary", spelled differently from the Anniversery class it
    ''' creates.
    ''' </summary>
    Private Sub shkanniversery_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent)

        Dim Anniversery As New Anniversery
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If e.command = "anniversary" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(Anniversery)
            End If
        End If
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, so closing this form ends the application instead of
    ''' returning control to any other open form.
    ''' </summary>
    Private Sub frmmain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        End
    End Sub


    Public Sub frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception skips the remaining steps and is shown. If getpath cannot open BMA.mdb,
        ' the flag below is never set and chkdbpath never fills the agency list.
        Try
            ' Must come first: GetAgency_ComboBox, reached through chkdbpath at the end of Load,
            ' connects to the agentdbpath that getpath sets.
            getpath()

            Dim val As String
            Dim ts As Double
            ts = 600000 'milliseconds(10 MINUTES = 600000 milliseconds )
            setbackcolor(Me)
            ' Mono stacks the MDI client area over the controls placed before it; raising them
            ' again in their own order keeps them visible.
            Dim ctls(Controls.Count - 1) As Control
            Controls.CopyTo(ctls, 0)
            ' Walking from the last index to the first brings index 0 to the front last. With
            ' controls A, B and C the calls go C, B, A, which leaves A on top, then B, then C: the
            ' collection's own z-order. The MdiClient is skipped, so it stays behind them.
            For i As Integer = ctls.Length - 1 To 0 Step -1
                If Not TypeOf ctls(i) Is MdiClient Then ctls(i).BringToFront()
            Next

            ' An empty CPID value clears the label rather than showing the bare "CPID:" prefix.
            val = regis.ReadINI("SETTINGS", "CPID", GetAppPath() & "\settings.ini")
            If val <> "" Then
                lblcpid.Text = "CPID:" + val
            Else
                lblcpid.Text = ""
            End If

            ' Agent code and branch are appended to the designer's title as ReadINI returns them,
            ' with no check for empty values.
            Me.Text = Me.Text & "       DO/AG Code- " & regis.ReadINI("SETTINGS", "AGCODE", GetAppPath() & "\settings.ini") & "   Branch- " & regis.ReadINI("SETTINGS", "BRANCH", GetAppPath() & "\settings.ini")

            ' Each Flash control plays a movie from images\flash under the application folder. The
            ' FSCommand events these movies raise drive the handlers below, which act only when
            ' args is "close_win".
            shkcalc.Movie = GetAppPath() & "\images\flash\calculator.swf"
            shkcalendar.Movie = GetAppPath() & "\images\flash\calender.swf"
            shkschedule.Movie = GetAppPath() & "\images\flash\home.swf"
            shksend_msg.Movie = GetAppPath() & "\images\flash\setting.swf"
            shkreg_form.Movie = GetAppPath() & "\images\flash\reg.swf"
            shkexit.Movie = GetAppPath() & "\images\flash\exit.swf"
            shkimage.Movie = GetAppPath() & "\images\flash\picture.swf"
            shkclose.Movie = GetAppPath() & "\images\flash\button1.swf"


            ' Shows today's date once at load, in the long date format of the current culture.
            lbltime.Text = Date.Today.ToLongDateString
            tm.Enabled = False



            pgbar.Visible = False

            ' The launchers pass this value to cl.configuredata, so it is assigned here, before
            ' chkdbpath runs.
            blissmobag_mainfalg = "A"



            ' Runs last, so the agency list is filled only after the paths, title and movies are
            ' set up.
            chkdbpath()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "BLISS MOBILE AGENT")
        End Try
    End Sub

    ''' <summary>
    ''' Ends the process only for the command "exit" with args "close_win", bypassing FormClosing as
    ''' a route out.
    ''' </summary>
    Private Sub shkexit_FSCommand(ByVal sender As System.Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles shkexit.FSCommand
        If e.command = "exit" Then
            If e.args = "close_win" Then
                End
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empties pnp on the command "close" with args "close_win", and the home handler below does
    ''' the same on "home".
    ''' </summary>
    Private Sub shkclose_FSCommand(ByVal sender As System.Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles shkclose.FSCommand
        If e.command = "close" Then
            If e.args = "close_win" Then

                ' The hosted views are disposed, which removes them from the panel.
                While pnp.Controls.Count > 0
                    ' Taking index 0 on each pass works because the count drops by one per
                    ' Dispose, so a panel holding three views is empty after three passes.
                    pnp.Controls.Item(0).Dispose()

                End While
            End If
        End If
    End Sub
    Private Sub shkcalc_FSCommand(ByVal sender As System.Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles shkcalc.FSCommand

        If e.command = "calc" Then
            If e.args = "close_win" Then

                ' With Wait set to False, Shell starts calc.exe with focus and returns at once, so
                ' the main window is not blocked while the calculator is open.
                Call Shell("calc.exe", AppWinStyle.NormalFocus, False)

            End If
        End If
    End Sub
    Private Sub shkcalendar_FSCommand(ByVal sender As System.Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles shkcalendar.FSCommand

        If e.command = "calender" Then
            If e.args = "close_win" Then
                ' ShowDialog opens frmcalc modally through its default instance, so this handler
                ' does not return until that dialog closes.
                frmcalc.ShowDialog()

            End If
        End If
    End Sub
    Private Sub shkschedule_FSCommand(ByVal sender As System.Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles shkschedule.FSCommand

        If e.command = "home" Then
            If e.args = "close_win" Then
                ' Same emptying loop, triggered by "home". The count falls by one per Dispose, and
                ' the loop stops once the panel holds nothing.
                While pnp.Controls.Count > 0
                    pnp.Controls.Item(0).Dispose()

                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens frmmsgsetup on "setting" without the configuredata and path checks, so it opens even
    ''' when those checks would stop the data views.
    ''' </summary>
    Public Sub shksend_msg_FSCommand(ByVal sender As Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles shksend_msg.FSCommand

        Dim setup As New frmmsgsetup
        If e.command = "setting" Then
            If e.args = "close_win" Then
                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(setup)

            End If
        End If
    End Sub




    ''' <summary>
    ''' Opens frmregistrationupdate on "reg", also without the configuredata and path checks.
    ''' </summary>
    Private Sub shkreg_form_FSCommand(ByVal sender As System.Object, ByVal e As AxShockwaveFlashObjects._IShockwaveFlashEvents_FSCommandEvent) Handles shkreg_form.FSCommand

        Dim rg As New frmregistrationupdate
        If e.command = "reg" Then
            If e.args = "close_win" Then

                pnp.Location = New Point(apporgxloc, apporgyloc)
                cl.addforms(rg)
            End If
        End If
    End Sub

#Region "client"
    ''' <summary>
    ''' Opens the agent database named by agentdbpath and adds the second column (index 1) of every
    ''' AGMAST row to ComboBox1, in AGENCY_CD order. Exceptions pass up to the Try in chkdbpath.
    ''' </summary>
    Public Sub GetAgency_ComboBox()
        Dim dbConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & agentdbpath & "; " & "Persist Security Info=True;" + "Jet OLEDB:Database Password=YOUR_AGENT_DB_PASSWORD;")
        dbConnection.Open()
        Dim Command As OleDbCommand
        Command = New OleDbCommand("select * from AGMAST ORDER BY AGENCY_CD", dbConnection)
        Dim dr As OleDbDataReader = Command.ExecuteReader
        While dr.Read
            ' Items are added without clearing the list first, so a second call lists every agency
            ' twice.
            ComboBox1.Items.Add(dr(1).ToString)
        End While
        dr.Close()
        dbConnection.Close()
    End Sub
#End Region
    ''' <summary>
    ''' Reads BMA.mdb in the startup folder: the DbPath row whose TemplateId is "1", the one that
    ''' chkdbpath checks. With none, agentdbpath keeps its earlier value.
    ''' </summary>
    Public Sub getpath()

        ' Finds BMA.mdb beside the executable through Application.StartupPath, while chkdbpath
        ' builds its path from GetAppPath().
        Dim dbConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & Application.StartupPath() & "\BMA.mdb; " & "Persist Security Info=True;" + "Jet OLEDB:Database Password=YOUR_APP_DB_PASSWORD;")
        dbConnection.Open()
        Dim Command As OleDbCommand
        Command = New OleDbCommand("select * from DbPath WHERE (TemplateId LIKE ?)", dbConnection)
        ' OLE DB parameters are positional: the name given here is ignored, and the value binds to
        ' the single ? in the query.
        Command.Parameters.AddWithValue("@TemplateId", "1")

        Dim dr As OleDbDataReader = Command.ExecuteReader
        While dr.Read

            ' When several rows match, each one overwrites the one before, so the last row read
            ' sets agentdbpath.
            agentdbpath = dr("TemplatePath").ToString
        End While
        dr.Close()
        dbConnection.Close()
    End Sub

    Private Sub shkclient_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The selected item is stored in the agencycd user setting and written to disk at once
        ' with Save, not only when the application exits.
        My.Settings.agencycd = ComboBox1.SelectedItem
        My.Settings.Save()
    End Sub

    Public Sub GetAgencyFromCombo()
        ' Copies the current selection into agnc, and agnc becomes Nothing when no item is
        ' selected.
        agnc = ComboBox1.SelectedItem
    End Sub



    Private Sub shkpremdue_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub



    Private Sub shksend_msg_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shksend_msg.Enter
    End Sub

    Private Sub shkpolicy_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Opens Mulduelist after the same configuredata and path checks as the Flash launchers, with
    ''' no command to match because this is a button click.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim muldue As New Mulduelist
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(muldue)
    End Sub
    ''' <summary>
    ''' Reads dbpath with the same DbPath query as getpath, and fills the agency list only when that
    ''' file exists.
    ''' </summary>
    Public Sub chkdbpath()
        ' A failure is shown, and leaves dbpath, dbpathfound and the combo box as far as they got.
        Try


            Dim dbconn As New OleDbConnection("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetAppPath() & "BMA.mdb;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_APP_DB_PASSWORD")

            ' Selects only TemplatePath, the one column read below, and binds the value "1"
            ' positionally to the ?.
            Dim Command As New OleDbCommand("SELECT TemplatePath FROM DbPath WHERE (TemplateId LIKE ?)", dbconn)
            Command.Parameters.AddWithValue("@TemplateId", "1")

            dbconn.Open()

            Dim cmd As New OleDbCommand


            Using rea As OleDbDataReader = Command.ExecuteReader


                ' As in getpath, a later matching row overwrites dbpath, so the last row read
                ' decides the existence test below.
                While rea.Read

                    dbpath = rea("TemplatePath").ToString
                End While
            End Using
            ' The test is on dbpath, while GetAgency_ComboBox opens agentdbpath. Each is read from
            ' a DbPath row whose TemplateId is "1".
            If File.Exists(dbpath) Then
                dbpathfound = True
                GetAgency_ComboBox()
                ' Shows the first agency in AGENCY_CD order. With an empty AGMAST table, Items(0)
                ' throws and the message box in the Catch reports it.
                ComboBox1.Text = ComboBox1.Items(0)
            Else
                dbpathfound = False

            End If

            ' The reader is already closed by its Using block, so only the connection remains to
            ' close here.
            dbconn.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "BLISS MOBILE AGENT")
        End Try
    End Sub


    ''' <summary>
    ''' Button form of the client launch: the configuredata message check, then the path check, then
    ''' the reposition and hand-off.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim clientfrm As New client
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(clientfrm)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The wait cursor is set before the policy view is built and is restored on each of the
        ' three ways out of this handler.
        Me.Cursor = Cursors.WaitCursor
        Dim policy As New policy
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(policy)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens Premdue after the message check and the path check, with no command string involved.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim premdue As New Premdue
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(premdue)

    End Sub

    ''' <summary>
    ''' Opens Premout through the same two checks, from the button rather than the Flash movie.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim premout As New Premout
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(premout)

    End Sub

    ''' <summary>
    ''' Opens an sb view through the same two checks.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim sb As New sb
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(sb)

    End Sub

    ''' <summary>
    ''' Opens a lapsed view once both checks pass.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim lapsed As New lapsed
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(lapsed)
    End Sub

    ''' <summary>
    ''' Opens a maturity view once both checks pass.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim maturity As New maturity
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(maturity)

    End Sub

    ''' <summary>
    ''' Opens a Loan view, stopping at whichever check fails first.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim loan As New Loan
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(loan)

    End Sub

    ''' <summary>
    ''' Opens OtherInvestment through the same sequence.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim OtherInvestment As New OtherInvestment
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(OtherInvestment)

    End Sub

    ''' <summary>
    ''' Opens Anniversery through the same sequence.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim Anniversery As New Anniversery
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(Anniversery)

    End Sub

    ''' <summary>
    ''' Opens Birthday, the last of the button launchers, through the same message and path checks.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim Birthday As New Birthday
        If cl.configuredata(blissmobag_mainfalg) = "" Then

        Else
            MsgBox(cl.configuredata(blissmobag_mainfalg), MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        If FileIO.FileSystem.FileExists(path) Then

        Else
            MsgBox("Could not find Configured Path !", MsgBoxStyle.Information, "BLISS MOBILE AGENT")

            Exit Sub
        End If
        pnp.Location = New Point(apporgxloc, apporgyloc)
        cl.addforms(Birthday)

    End Sub
End Class
