Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports Mono.Data.Sqlite
Imports VALTABEX.Module1
Imports VALTABEX.My

''' <summary>
''' The list views, each opened as frmmain opens it (its button, both checks included) in a
''' job of its own (see Program) on a small agent data file made from LIC.sql. Dates far ahead fix
''' the ranges; the outstanding and lapsed rows are counted back from today, as those lists are.
''' </summary>
Public Class ViewsTests
    ''' <summary>
    ''' Read once when the class is first used, so the relative dates written into the data and the
    ''' ranges passed to Show fall on the same day even if a job runs past midnight.
    ''' </summary>
    Shared ReadOnly T As Date = Date.Today
    ''' <summary>
    ''' Path of the SQLite file that Start makes for this job. Mulduelist queries it directly,
    ''' Templates points each template at it, and Gates builds a missing path beside it.
    ''' </summary>
    Shared agentfile As String
    ''' <summary>
    ''' Set by Start. Open reads the view that a button click placed first in this form's pnp panel.
    ''' </summary>
    Shared main As frmmain

    ''' <summary>
    ''' Each InlineData names one Public Shared Sub below, and RunJob receives "ViewsTests." plus
    ''' that name. A new list needs both a sub and a matching InlineData line.
    ''' </summary>
    <Theory>
    <InlineData("Client")>
    <InlineData("Policy")>
    <InlineData("Premdue")>
    <InlineData("Premout")>
    <InlineData("Sb")>
    <InlineData("Lapsed")>
    <InlineData("Maturity")>
    <InlineData("Loan")>
    <InlineData("OtherInvestment")>
    <InlineData("Anniversery")>
    <InlineData("Birthday")>
    <InlineData("Mulduelist")>
    <InlineData("AgencyFilter")>
    <InlineData("Gates")>
    <InlineData("Templates")>
    Public Sub ViewListsTheAgentsData(ByVal job As String)
        RunJob("ViewsTests." & job)
    End Sub

    ''' <summary>
    ''' Makes a quoted SQL date in the same text form as the fixed dates in the script; for example
    ''' 15 March 2030 becomes '2030-03-15 00:00:00'. The invariant culture keeps the ':' and the
    ''' digits the same whatever the machine's locale is.
    ''' </summary>
    Shared Function D(ByVal day As Date) As String
        Return "'" & day.ToString("yyyy-MM-dd 00:00:00", CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>Configures the agent data file and shows the main window.</summary>
    Shared Sub Start()
        ' The file and the path are set up before MyProject.Forms.frmmain is first read, because
        ' that first read is what creates the form.
        agentfile = MakeListFile()
        SetDbPath({"1", agentfile, "A"})
        main = MyProject.Forms.frmmain
        main.Show()
        Pump()
    End Sub

    ''' <summary>
    ''' CallerFilePath fills src with this source file's path when the code is compiled, so LIC.sql
    ''' is read from beside it. Each call uses a fresh temporary folder, so no job sees another
    ''' job's rows. The file is written with SQLite even though it is named LIC.mdb.
    ''' </summary>
    Shared Function MakeListFile(<CallerFilePath> Optional ByVal src As String = "") As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "views" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim file As String = IO.Path.Combine(dir, "LIC.mdb")
        Using con As New SqliteConnection("Data Source=" & file)
            con.Open()
            ' Rows flagged 'D' are there to test the filters. Policy 1009's due date fits the
            ' Premdue range, but the policy is never expected there or in the policy list. OLD
            ' CLIENT is expected in the client list but not among the March birthdays or May
            ' anniversaries. Policies 1004, 1005 and 1006 fall due 3 months, 200 days and 4 years
            ' before today.
            Using cmd As New SqliteCommand(IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(src), "LIC.sql")) &
                "insert into AGMAST values (1,'AG1','AGENT ONE',null,null),(2,'AG2','AGENT TWO',null,null);" &
                "insert into FAMILY values ('1','ASHA RAO','9800000001'),('2','MEENA DAS','9800000003');" &
                "insert into CLIENT (FAMILYCODE,PERSCODE,NAME,MOBILENO,CFLAG,DOB_A,PART_NAME,MAR_DT) values " &
                "('1','1','ASHA RAO','9800000001','N','1980-03-10 00:00:00','VIJAY RAO','2005-05-20 00:00:00')," &
                "('1','2','RAVI RAO','9800000002','N','1982-03-25 00:00:00','SITA RAO','2010-05-28 00:00:00')," &
                "('2','1','MEENA DAS','9800000003','N','1975-07-15 00:00:00','ANIL DAS','1999-11-02 00:00:00')," &
                "('3','1','OLD CLIENT','9800000009','D','1970-03-12 00:00:00','X','2000-05-21 00:00:00');" &
                "insert into POLICIES (POLICY_NO,FAMILYCODE,PERSCODE,AGCODE,PLAN,TERM,SUM,PREMIUM,PAYMENT,NEXTPREM,PREMENDDT,MATDT,MATAMT,PFLAG,STAT_CD) values " &
                "('1001','1','1','AG1','814',20,100000,1000,'Y','2030-03-15 00:00:00','2040-03-15 00:00:00','2040-03-15 00:00:00',150000,'N','F')," &
                "('1002','1','2','AG2','814',15,50000,900,'Q','2030-04-10 00:00:00','2036-04-10 00:00:00','2036-04-10 00:00:00',80000,'N','F')," &
                "('1003','2','1','AG1','820',15,200000,2000,'H','2030-06-20 00:00:00','2035-06-20 00:00:00','2035-06-20 00:00:00',300000,'N','F')," &
                "('1004','2','1','AG1','814',10,30000,1200,'Y'," & D(T.AddMonths(-3)) & ",'2045-01-01 00:00:00',null,null,'N','F')," &
                "('1005','1','1','AG2','814',10,30000,1500,'Y'," & D(T.AddDays(-200)) & ",'2045-01-01 00:00:00',null,null,'N','F')," &
                "('1006','1','2','AG1','814',10,30000,1100,'Y'," & D(T.AddYears(-4)) & ",'2045-01-01 00:00:00',null,null,'N','F')," &
                "('1009','1','1','AG1','814',10,30000,1000,'Y','2030-03-20 00:00:00','2045-01-01 00:00:00',null,null,'D','F');" &
                "update POLICIES set ADVPREM='2030-07-10 00:00:00' where POLICY_NO='1002';" &
                "insert into SB values ('1001','2031-03-15 00:00:00',5000),('1003','2031-06-20 00:00:00',20000),('1002','2033-04-10 00:00:00',8000);" &
                "insert into LOAN values ('1001',20000,'2030-03-15 00:00:00',900),('1003',50000,'2030-09-01 00:00:00',2250),('1002',10000,'2031-01-10 00:00:00',450);" &
                "insert into OTHINVEST (NAME,TELNO,I_TYPE,FDNO,COMPNAME,DOM,AMTDEP,MATAMT) values ('ASHA RAO','9800000001','FD','FD1','BANK A','2031-05-01 00:00:00',10000,12000)," &
                "('RAVI RAO','9800000002','FD','FD2','BANK B','2031-08-01 00:00:00',20000,25000),('MEENA DAS','9800000003','FD','FD3','BANK C','2032-01-01 00:00:00',5000,6000);" &
                "insert into OTHINVESTFAMILY (FAMILYCODE,PERSCODE,I_TYPE,FDNO,COMPNAME,DOM,AMTDEP,MATAMT) values ('2','1','FD','FD4','BANK D'," & D(T) & ",1000,1100)", con)
                ' The schema and every insert run as one command, so a bad statement makes Start
                ' fail before any view opens.
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return file
    End Function

    ''' <summary>Clicks b on the main window and returns the view it put in pnp.</summary>
    Shared Function Open(ByVal b As Button) As Form
        ' The cast assumes the click left a Form first in pnp. An empty panel throws instead, and
        ' Gates checks that case through the panel's count.
        b.PerformClick()
        Return CType(main.pnp.Controls(0), Form)
    End Function

    ''' <summary>Sets From and To on a dated view, clicks Show and returns the listed rows.</summary>
    Shared Function Show(ByVal v As Form, ByVal fromdt As Date, ByVal todt As Date) As DataView
        ' The named lookups search only the view's direct children, so dtpfrom, dtpto, btnshow,
        ' DataGridView1 and lblrecords must sit directly on the form.
        CType(v.Controls("dtpfrom"), DateTimePicker).Value = fromdt
        CType(v.Controls("dtpto"), DateTimePicker).Value = todt
        CType(v.Controls("btnshow"), Button).PerformClick()
        Return Rows(v)
    End Function

    Shared Function Rows(ByVal v As Form) As DataView
        Dim dv As DataView = CType(CType(v.Controls("DataGridView1"), DataGridView).DataSource, DataView)
        ' Every Rows call also checks the count label against the grid; two rows must read "2
        ' Records".
        Assert.Equal(dv.Count & " Records", v.Controls("lblrecords").Text)
        Return dv
    End Function

    Shared Function Col(ByVal dv As DataView, ByVal name As String) As String()
        ' Returns the values in the view's own sort order. A DBNull value comes back as "".
        Return dv.Cast(Of DataRowView)().Select(Function(r) r(name).ToString()).ToArray()
    End Function

    Public Shared Sub Client()
        Start()
        Dim dv As DataView = Rows(Open(main.Button2))
        ' The expected order is alphabetical by name, and family code 1 is shown as "F1".
        Assert.Equal({"ASHA RAO", "MEENA DAS", "OLD CLIENT", "RAVI RAO"}, Col(dv, "Name of Client"))
        Assert.Equal({"F1", "F2", "F3", "F1"}, Col(dv, "Family Code"))
    End Sub

    Public Shared Sub Policy()
        Start()
        Dim dv As DataView = Rows(Open(main.Button3))
        ' Policies are grouped by client name: ASHA RAO has 1001 and 1005, MEENA DAS has 1003 and
        ' 1004, and RAVI RAO has 1002 and 1006. Policy 1009 (flag 'D') is missing.
        Assert.Equal({"1001", "1005", "1003", "1004", "1002", "1006"}, Col(dv, "Policy No"))
        Assert.Equal("15/03/2030", CDate(dv(0)("Next Due")).ToString("dd/MM/yyyy"))
    End Sub

    Public Shared Sub Premdue()
        Start()
        ' In March and April 2030, 1001 falls due on 15/03 and 1002 on 10/04. Policy 1009, due on
        ' 20/03, is expected to be left out, and 1003, due in June, is outside the range.
        Assert.Equal({"1001", "1002"}, Col(Show(Open(main.Button4), #3/1/2030#, #4/30/2030#), "Policy No"))
    End Sub

    Public Shared Sub Premout()
        Start()
        ' Policy 1005, 200 days overdue, is also inside this one-year range but is not expected
        ' here; the Lapsed list is where it shows up.
        Dim dv As DataView = Show(Open(main.Button5), T.AddYears(-1), T)
        Assert.Equal({"1004"}, Col(dv, "Policy No"))
        ' 1200 yearly, three months late at 9.5%: 1200 * 0.095 * 3/12 = 28.5, rounded to even.
        Assert.Equal("28", dv(0)("LateFee").ToString())
        ' The view must give a validity date that is not earlier than today.
        Assert.True(CDate(dv(0)("ValidUpto")) >= T)
    End Sub

    Public Shared Sub Sb()
        Start()
        ' Only the SB rows dated in 2031 count: 1001 on 15/03 and 1003 on 20/06. Policy 1002's row
        ' is in 2033.
        Assert.Equal({"1001", "1003"}, Col(Show(Open(main.Button6), #1/1/2031#, #12/31/2031#), "Policy No"))
    End Sub

    Public Shared Sub Lapsed()
        Start()
        Dim v As Form = Open(main.Button7)
        ' From and To are both today. At the form's starting number of years, only 1005 (200 days
        ' overdue) is listed.
        Dim dv As DataView = Show(v, T, T)
        Assert.Equal({"1005"}, Col(dv, "Policy No"))
        Assert.True(dv.Table.Columns.Contains("LateFee"))
        ' With five years, 1006 (four years overdue) joins the list, and it is expected ahead of
        ' 1005.
        CType(v.Controls("nudyears"), NumericUpDown).Value = 5
        Assert.Equal({"1006", "1005"}, Col(Show(v, T, T), "Policy No"))
    End Sub

    Public Shared Sub Maturity()
        Start()
        ' Policy 1003 matures on 20/06/2035 and 1002 on 10/04/2036. Policy 1001, maturing in 2040,
        ' is outside the range.
        Assert.Equal({"1003", "1002"}, Col(Show(Open(main.Button8), #1/1/2035#, #12/31/2036#), "Policy No"))
    End Sub

    Public Shared Sub Loan()
        Start()
        Dim dv As DataView = Show(Open(main.Button9), #1/1/2030#, #12/31/2030#)
        Assert.Equal({"1001", "1003"}, Col(dv, "Policy No"))
        ' These are the last values of the LOAN rows for 1001 (15/03/2030) and 1003 (01/09/2030).
        ' Policy 1002's loan date is in 2031.
        Assert.Equal({"900", "2250"}, Col(dv, "Interest Amount"))
    End Sub

    ''' <summary>The template adds the family investments maturing this month, whatever the range.</summary>
    Public Shared Sub OtherInvestment()
        Start()
        Dim dv As DataView = Show(Open(main.Button10), #1/1/2031#, #12/31/2031#)
        ' FD4, the family investment maturing today, comes first. FD1 (May 2031) and FD2 (August
        ' 2031) follow, and FD3 (2032) is outside the range.
        Assert.Equal({"FD4", "FD1", "FD2"}, Col(dv, "Number"))
    End Sub

    Public Shared Sub Anniversery()
        Start()
        Dim dv As DataView = Show(Open(main.Button11), #5/1/2030#, #5/31/2030#)
        ' Only the day and month of MAR_DT count. ASHA RAO matches on 20/05 and RAVI RAO on 28/05,
        ' while OLD CLIENT (21/05) is expected to be left out.
        Assert.Equal({"ASHA RAO", "RAVI RAO"}, Col(dv, "Name of Client"))
        Assert.Equal({"20/05", "28/05"}, Col(dv, "Marriage Date"))
        ' A range across a month end.
        Assert.Equal({"MEENA DAS", "RAVI RAO"}, Col(Show(Open(main.Button11), #5/25/2030#, #11/5/2030#), "Name of Client").OrderBy(Function(n) n))
    End Sub

    Public Shared Sub Birthday()
        Start()
        ' ASHA RAO (10/03) and RAVI RAO (25/03) are the March birthdays. OLD CLIENT (12/03) is
        ' expected to be left out.
        Assert.Equal({"ASHA RAO", "RAVI RAO"}, Col(Show(Open(main.Button12), #3/1/2030#, #3/31/2030#), "Name of Client"))
        ' Ranges across a month end and across the year end.
        Assert.Equal({"RAVI RAO"}, Col(Show(Open(main.Button12), #3/20/2030#, #4/5/2030#), "Name of Client"))
        ' From 20/12 to 15/03 of the next year, ASHA RAO's 10/03 is included and RAVI RAO's 25/03
        ' falls after the end.
        Assert.Equal({"ASHA RAO"}, Col(Show(Open(main.Button12), #12/20/2030#, #3/15/2031#), "Name of Client"))
    End Sub

    ''' <summary>A quarterly policy is due every three months from its next premium.</summary>
    Public Shared Sub Mulduelist()
        Start()
        Dim dv As DataView = Show(Open(main.Button1), #1/1/2030#, #12/31/2030#)
        ' The filter keeps only the quarterly policy 1002. Its next premium is on 10/04/2030, so
        ' 10/01/2031 is past the range. This view's column names are lower case.
        dv.RowFilter = "policy_no = '1002'"
        Assert.Equal({"10/04/2030", "10/07/2030", "10/10/2030"}, Col(dv, "duedate").Select(Function(s) CDate(s).ToString("dd/MM/yyyy")).ToArray())
        ' Premiums paid in advance (due on or before ADVPREM) are marked.
        Assert.Equal({"900 (A)", "900 (A)", "900"}, Col(dv, "premium"))
        ' No due date past the range is kept.
        Using con As New SqliteConnection("Data Source=" & agentfile), cmd As New SqliteCommand("select count(*) from MULTIPLEDUE where DUEDATE > '2030-12-31 23:59:59'", con)
            con.Open()
            ' SQLite returns the count as a Long, and a boxed Long only equals another Long, so
            ' the expected value must be 0L.
            Assert.Equal(0L, cmd.ExecuteScalar())
        End Using
    End Sub

    Public Shared Sub AgencyFilter()
        Start()
        ' The agency is chosen before the button is clicked, and the test relies on the opened
        ' view using it: with AG2, only 1002 (AGCODE AG2) remains.
        main.ComboBox1.SelectedItem = "AG2"
        Assert.Equal({"1002"}, Col(Show(Open(main.Button4), #3/1/2030#, #4/30/2030#), "Policy No"))
        main.ComboBox1.SelectedItem = "ALL"
        Assert.Equal({"1001", "1002"}, Col(Show(Open(main.Button4), #3/1/2030#, #4/30/2030#), "Policy No"))
    End Sub

    ''' <summary>Clicks b and returns the text of the message box it shows, closing the box.</summary>
    Shared Function MessageOf(ByVal b As Button) As String
        ' Gives Nothing when no box was shown, so the caller's assert fails instead of throwing.
        Return ShownMessages(Sub() b.PerformClick()).LastOrDefault()
    End Function

    ''' <summary>
    ''' The other template readers (message lists and custom messages) on the same data: birthdays
    ''' across a month end, and the investments with this month's family ones; a failure is shown.
    ''' </summary>
    Public Shared Sub Templates()
        Start()
        Dim cl As New AgentUtilities
        Dim run = Function(id As Integer, custom As Boolean) As String()
                      ' Rows(0) below assumes that the id exists in the TEMPLATE table.
                      Dim ds As DataSet = cl.DSecond("*", "TEMPLATE", "TemplateID=" & id)
                      ds.Tables(0).Columns.Add("Custom")
                      ds.Tables(0).Rows(0)("TemplatePath") = agentfile
                      ds.Tables(0).Rows(0)("OptionalPWD") = ""
                      ds.Tables(0).Rows(0)("MobileField") = "MOBILENO"
                      ds.Tables(0).Rows(0)("Custom") = "MOBILENO"
                      ' The template id and the range (the globals fromduedate and toduedate, as
                      ' dd/MM/yyyy text) are set before each read.
                      templateid_val = id
                      Dim result As Array = Nothing
                      ' The result is assigned inside the action so that any message box shown
                      ' during the read is collected; the assert requires that none was shown.
                      Assert.Empty(ShownMessages(Sub() result = If(custom, cl.getcusttemplatedata(ds, "Access"), cl.gettemplatedata(ds, "Access"))))
                      Return result.Cast(Of String)().ToArray()
                  End Function
        ' The standard reader and the custom reader must give the same mobile numbers for each
        ' template.
        For Each custom In {False, True}
            fromduedate = "20/03/2030"
            toduedate = "05/04/2030"
            Assert.Equal({"9800000002"}, run(7, custom))
            fromduedate = "01/01/2031"
            toduedate = "31/12/2031"
            ' The numbers belong to MEENA DAS (FD4, maturing today), ASHA RAO (FD1) and RAVI RAO
            ' (FD2).
            Assert.Equal({"9800000003", "9800000001", "9800000002"}, run(8, custom))
        Next
        Dim bad As New DataSet
        ' A table with one row and no columns: each of the three readers must show exactly one
        ' message and not throw.
        bad.Tables.Add().Rows.Add()
        Assert.Single(ShownMessages(Sub() cl.gettemplatedata(bad, "Access")))
        Assert.Single(ShownMessages(Sub() cl.getcusttemplatedata(bad, "Access")))
        Assert.Single(ShownMessages(Sub() cl.gettemplatedata_preview(bad, "Access")))
    End Sub

    Public Shared Sub Gates()
        Start()
        ' Called with no arguments, it leaves no data path configured, so the first click must
        ' stop at the configuration message.
        SetDbPath()
        Assert.Equal("Please Configure Data Setting !", MessageOf(main.Button4))
        ' The "gone" folder is never created, so the configured path cannot be found.
        SetDbPath({"1", IO.Path.Combine(IO.Path.GetDirectoryName(agentfile), "gone", "LIC.mdb"), "A"})
        Assert.Equal("Could not find Configured Path !", MessageOf(main.Button4))
        ' Neither refused click may leave a view in pnp.
        Assert.Equal(0, main.pnp.Controls.Count)
    End Sub
End Class
