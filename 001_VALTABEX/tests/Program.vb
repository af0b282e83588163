Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs one job of the program in a process of its own, started from this folder the way the
''' program is started (mono, this folder as its start-up path, the test run's display and
''' environment). A job is a Shared Sub of a test class, named "Class.Sub", with string arguments.
''' </summary>
Public Module Program
    Public Const Returned As String = "JOB RETURNED"

    Public Function Main(ByVal args() As String) As Integer
        Try
            Dim names() As String = args(0).Split("."c)
            Dim job As MethodInfo = GetType(Program).Assembly.GetType("VALTABEX.Tests." & names(0)).GetMethod(names(1), BindingFlags.Public Or BindingFlags.Static)
            job.Invoke(Nothing, args.Skip(1).Cast(Of Object)().ToArray())
            Console.WriteLine(Returned)
            Return 0
        Catch ex As TargetInvocationException
            Console.WriteLine(ex.InnerException.ToString())
            Return 1
        End Try
    End Function

    ''' <summary>Runs the job and returns its output; fails the test when the job failed.</summary>
    Public Function RunJob(ByVal job As String, ParamArray args() As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VALTABEX.Tests.exe") & """ " & job & " " & String.Join(" ", args))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            ' Read on the side, so that a job stuck in a dialog is ended after a minute.
            Dim output As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(60000) Then p.Kill()
            p.WaitForExit()
            Assert.True(p.ExitCode = 0, job & " failed:" & vbLf & output.Result)
            Return output.Result
        End Using
    End Function

    ''' <summary>Lets the forms handle what is waiting for them for a moment.</summary>
    Public Sub Pump(Optional ByVal ms As Integer = 300)
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub
End Module

''' <summary>The data a job starts from, set the way the program keeps it.</summary>
Public Module Fixtures
    ''' <summary>Sets the DbPath rows of the program's BMA.mdb (TemplateId, TemplatePath, Flag).</summary>
    Public Sub SetDbPath(ParamArray rows()() As String)
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Module1.GetAppPath() & "BMA.mdb")
            con.Open()
            Using cmd As New Mono.Data.Sqlite.SqliteCommand("DELETE FROM DbPath", con)
                cmd.ExecuteNonQuery()
            End Using
            For Each row As String() In rows
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("INSERT INTO DbPath (TemplateId, TemplatePath, TemplateDS, OptionalPwd, Flag) VALUES (?, ?, 'Access', '', ?)", con)
                    For Each v As String In row
                        cmd.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter With {.Value = v})
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>Runs act and returns the texts of the message boxes it showed, closing each.</summary>
    Public Function ShownMessages(ByVal act As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                    If f.GetType().Name = "MessageBoxForm" Then
                                        texts.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                        f.Close()
                                    End If
                                Next
                            End Sub
        tm.Start()
        act()
        tm.Stop()
        Return texts
    End Function

    ''' <summary>A small agent data file with two agencies in AGMAST; returns its path.</summary>
    Public Function MakeAgentFile() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "valtabex-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim file As String = IO.Path.Combine(dir, "LIC.mdb")
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & file)
            con.Open()
            Using cmd As New Mono.Data.Sqlite.SqliteCommand("CREATE TABLE AGMAST (SRNO INTEGER, AGENCY_CD TEXT, NAME TEXT, TELNO TEXT, REN_DT DATETIME); " &
                    "INSERT INTO AGMAST VALUES (1, '0456789B', 'R Sharma', '9876543210', '2025-03-31 00:00:00'), (2, '0123456A', 'K Iyer', '9123456780', NULL)", con)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return file
    End Function
End Module
