''' <summary>The module rules the jobs rest on (Module1, AgentUtilities). Dates are dd/MM/yyyy, as the
''' run's en-GB culture gives them.</summary>
Public Class ModuleRulesTests

    ''' <summary>
    ''' Each row pairs a text with whether IsDDMMYYYY should accept it. 1900 is refused because a
    ''' century year is a leap year only when divisible by 400, while 2000 is one. A one-digit day,
    ''' dashes, day 00, month 13, 31 April and the year 1899 are all refused.
    ''' </summary>
    <Theory>
    <InlineData("29/02/2024", True)>
    <InlineData("29/02/2000", True)>
    <InlineData("29/02/1900", False)>
    <InlineData("31/04/2024", False)>
    <InlineData("00/01/2024", False)>
    <InlineData("1/02/2024", False)>
    <InlineData("01-02-2024", False)>
    <InlineData("01/13/2024", False)>
    <InlineData("01/01/1899", False)>
    Public Sub IsDDMMYYYYChecksLayoutRangeAndCalendar(ByVal dt As String, ByVal valid As Boolean)
        Assert.Equal(valid, IsDDMMYYYY(dt))
    End Sub

    <Fact>
    Public Sub ConvertDateReadsDayMonthYearAndGivesTheEmptyDateForBadText()
        Assert.Equal(New Date(2023, 12, 31), ConvertDate("31/12/2023"))
        ' Text in another layout, such as year first, is expected to give Date.MinValue rather
        ' than throw.
        Assert.Equal(Date.MinValue, ConvertDate("2023-12-31"))
    End Sub

    <Fact>
    Public Sub MyDateDiffCountsWholeYearsMonthsDays()
        ' The later date comes first. From 10/01/2023, one year reaches 10/01/2024, two more
        ' months reach 10/03/2024 and five days reach 15/03/2024.
        Dim gap As DateDifference = MyDateDiff("15/03/2024", "10/01/2023")
        Assert.Equal({1.0, 2.0, 5.0}, {gap.years, gap.months, gap.days})
        ' 31 January to 31 March counts as exactly two months and no days, though February has no
        ' 31st.
        gap = MyDateDiff("31/03/2024", "31/01/2024")
        Assert.Equal({0.0, 2.0, 0.0}, {gap.years, gap.months, gap.days})
    End Sub

    <Fact>
    Public Sub NewLateFeeWithinTheGracePeriodIsNothingForThirtyDays()
        ' The third date is the day paid and the fourth the due date. Paying 19 days after a
        ' yearly due date is within thirty days, so there is no fee. The fee-free period ends 30
        ' days after 1 January.
        Dim fee As LATEFEE = NEWLATEFEE("814", "Y", "20/01/2024", "01/01/2024", "1000")
        Assert.Equal(0, CInt(fee.LateFee_val))
        Assert.Equal(New Date(2024, 1, 31), CDate(fee.ValidUpto))
        ' Monthly premiums have fifteen days.
        fee = NEWLATEFEE("814", "M", "16/03/2024", "01/03/2024", "1000")
        ' A monthly premium due 1 March and paid on 16 March is on day 15 of its fifteen, so it is
        ' still free. ValidUpto is the due date plus 15 days.
        Assert.Equal(0, CInt(fee.LateFee_val))
        Assert.Equal(New Date(2024, 3, 16), CDate(fee.ValidUpto))
    End Sub

    <Fact>
    Public Sub NewLateFeeCompoundsInSixMonthSlabs()
        ' 8 months at 9.5%: 1000 -> 1047.50 (6 months) -> 1064.09 (2 months).
        Dim fee As LATEFEE = NEWLATEFEE("814", "Y", "01/09/2023", "01/01/2023", "1000")
        ' Between 1 January 2023 and 1 September 2023 only one yearly installment has fallen due.
        Assert.Equal(1, CInt(fee.InstallmentsPaid))
        ' The fee is rounded to a whole number (64.09 gives 64), and Total is the premium plus
        ' that fee.
        Assert.Equal(64.0, CDbl(fee.LateFee_val))
        Assert.Equal(1064.0, CDbl(fee.Total))
        ' Same fee until the rounded month count grows: 8 months 15 days counts as 9.
        Assert.Equal(New Date(2023, 9, 15), CDate(fee.ValidUpto))
        ' The same where the culture's short date is not dd/MM/yyyy.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-US reads short dates month first, so this checks that the dd/MM/yyyy texts are still
        ' read day first. Finally puts the run's culture back for the later tests.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.Equal(64.0, CDbl(NEWLATEFEE("814", "Y", "01/09/2023", "01/01/2023", "1000").LateFee_val))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub NewLateFeePastSixtyMonthsChargesTwelvePercentEvenOnZeroRatePlans()
        ' Plan 180 carries no interest, but 62 months overdue: six yearly installments at 12%.
        Dim fee As LATEFEE = NEWLATEFEE("180", "Y", "01/03/2023", "01/01/2018", "1000")
        ' The yearly due dates from 1 January 2018 to 1 January 2023 make the six installments. 1
        ' January 2018 to 1 March 2023 is the 62 months.
        Assert.Equal(6, CInt(fee.InstallmentsPaid))
        Assert.Equal(2353.0, CDbl(fee.LateFee_val))
        Assert.Equal(New Date(2023, 3, 15), CDate(fee.ValidUpto))
    End Sub

    <Fact>
    Public Sub XORStrUndoesItself()
        ' Applying XORStr twice gives the text back. The second assert pins a one-character result
        ' to that character's code Xor 77.
        Assert.Equal("Jordan", XORStr(XORStr("Jordan")))
        Assert.Equal(ChrW(65 Xor 77), XORStr("A"))
    End Sub

    <Fact>
    Public Sub SuggestMobileGivesWhatValidateMobileAccepts()
        Dim cs As New AgentUtilities
        ' Entries split at line breaks and commas. Spaces, dashes and a leading 0 or 91 are
        ' dropped, +91 is put before the ten digits, and the results are joined by comma and
        ' space.
        Dim suggested As String = cs.SuggestMobile("0 12345 67890" & vbCrLf & "919876543210,98765-43210")
        Assert.Equal("+911234567890, +919876543210, +919876543210", suggested)
        Assert.True(cs.ValidateMobile(suggested))
        ' A five-digit entry comes back unchanged, while the ten-digit one after it is still
        ' converted.
        Assert.Equal("98765, +919876543210", cs.SuggestMobile("98765,9876543210"))
        ' A trailing comma, fewer than ten digits after +91 and blank text are each refused.
        Assert.False(cs.ValidateMobile("+919876543210,"))
        Assert.False(cs.ValidateMobile("+9198765432"))
        Assert.False(cs.ValidateMobile(" "))
    End Sub

    <Fact>
    Public Sub URLEncodeKeepsLettersAndDigits()
        ' Letters and digits pass through, the space becomes %20, and the dot comes out as the
        ' longer sequence shown.
        Assert.Equal("Hi%205%5C%2E", New AgentUtilities().URLEncode("Hi 5."))
    End Sub

    <Fact>
    Public Sub CsvColumnsAndDataReadDatedRows()
        Dim csv As String = IO.Path.GetTempFileName()
        ' After the header come four data rows: one with an extra field and one missing its DOB.
        IO.File.WriteAllText(csv, "Mobile,Name,DOB" & vbCrLf & "9800000001,Asha,10/03/1980" & vbCrLf & "9800000002,Ravi,25/03/1982,extra" & vbCrLf &
                             "9800000004,Kiran" & vbCrLf & "9800000003,Meena,15/07/1975" & vbCrLf)
        ' colname and namefield are module-wide values read by the CSV functions. They are saved
        ' here and restored in Finally so later tests see them unchanged.
        Dim saved() As String = {colname, namefield}
        Try
            Dim cl As New AgentUtilities
            Dim cols As Object = Nothing, rows As Object = Nothing
            colname = "Mobile,DOB"
            namefield = "DOB"
            Assert.Empty(ShownMessages(Sub()
                                           cols = cl.getcsvcolname(csv, ",")
                                           rows = cl.GetCsvData(csv, ",")
                                       End Sub))
            ' One row of name and type per header field, typed from the data: the mobile numbers
            ' as Numeric, the names as Text and the dd/MM/yyyy field as Date/Time.
            Assert.Equal({"Mobile", "Numeric", "Name", "Text", "DOB", "Date/Time"}, CType(cols, String(,)).Cast(Of String)())
            ' Only the colname columns are kept, one row per data row in file order. The extra
            ' field is ignored and the short row gives Nothing for its DOB.
            Assert.Equal({"9800000001", "10/03/1980", "9800000002", "25/03/1982", "9800000004", Nothing, "9800000003", "15/07/1975"}, CType(rows, String(,)).Cast(Of String)().Take(8))
        Finally
            colname = saved(0)
            namefield = saved(1)
            IO.File.Delete(csv)
        End Try
    End Sub

    ''' <summary>The address book entry's fields, as filleditaddbook fills them.</summary>
    Public Class AddBookEntry
        ''' <summary>
        ''' The fields carry the names filleditaddbook reaches for, since it is handed an Object and
        ''' uses them late-bound.
        ''' </summary>
        Public txtfname, txtlname, txtadd1, txtadd2, txtcity, txtemail, txtdob, txtaniv, txtmobile As New TextBox
        Public cmbgroup, cmbstate As New ComboBox
    End Class

    <Fact>
    Public Sub AddressBookEntryFillsPastAnEmptyColumn()
        Dim t As New DataTable
        For Each c As String In {"FirstName", "LastName", "Address1", "Address2", "City", "State", "Email", "BIRTHDAY", "ANIVERSARY", "MOBILENO"}
            t.Columns.Add(c)
        Next
        ' Address2 is DBNull; the columns after it must still be copied.
        t.Rows.Add("Asha", "Rao", "1 Main Rd", DBNull.Value, "Pune", "MH", "a@b.in", "10/03/1980", "20/05/2005", "9800000001")
        Dim ds As New DataSet
        ds.Tables.Add(t)
        Dim entry As Object = New AddBookEntry
        Call New AgentUtilities().filleditaddbook(entry, ds, "Family")
        ' The DBNull becomes empty text, and city, state and mobile, which follow it, are still
        ' filled.
        Assert.Equal({"", "Pune", "MH", "9800000001"}, {entry.txtadd2.Text, entry.txtcity.Text, entry.cmbstate.Text, entry.txtmobile.Text})
    End Sub

    <Fact>
    Public Sub MessageCategoriesAndIdsLeaveTheConnectionFree()
        ' Runs in its own process because it adds and drops tables in the program's BMA.mdb.
        RunJob("ModuleRulesTests.MessageLibrary")
    End Sub

    Public Shared Sub MessageLibrary()
        Dim exec = Sub(sql As String)
                       ' Each statement opens and closes a connection of its own, apart from the
                       ' one AgentUtilities holds.
                       Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & GetAppPath() & "BMA.mdb"), cmd As New Mono.Data.Sqlite.SqliteCommand(sql, con)
                           con.Open()
                           cmd.ExecuteNonQuery()
                       End Using
                   End Sub
        exec("CREATE TABLE MSGCATEGORY (CATEGORYID TEXT, CATEGORYNAME TEXT); CREATE TABLE MESSAGELIB (MESSAGEID TEXT, MESSAGETEXT TEXT, CATEGORYID TEXT)")
        Try
            Dim cl As New AgentUtilities
            ' The categories are expected to get ids 1 and 2 in the order they are inserted.
            cl.insertcategory("Birthday")
            cl.insertcategory("Renewal")
            Assert.Equal({"1", "2"}, cl.DSecond("CATEGORYID", "MSGCATEGORY").Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()))
            categoryid = "2"
            ' Category 2 has no messages yet, so its first message id is expected to be 1.
            Assert.Equal("1", cl.getmsgid())
            ' Insertrec succeeding after the reads above shows they left the shared connection
            ' usable.
            Assert.True(cl.Insertrec("MESSAGEID,MESSAGETEXT,CATEGORYID", "MESSAGELIB", "'1','Many happy returns','2'"))
        Finally
            ' Dropping both tables returns BMA.mdb to its earlier shape for the other jobs.
            exec("DROP TABLE MSGCATEGORY; DROP TABLE MESSAGELIB")
        End Try
    End Sub

    <Fact>
    Public Sub SettingsUploadThatFailsLeavesTheProgramRunning()
        ' uploadfile fails here. The job still reaching its end, so that Main prints Returned,
        ' shows the failure did not stop the process.
        Assert.Contains(Returned, RunJob("ModuleRulesTests.Upload"))
    End Sub

    Public Shared Sub Upload()
        uploadfile()
    End Sub

    <Fact>
    Public Sub SpilturlSplitsRecordsAndFields()
        ' Records split at ! and fields at ~. There is one array row per record, with as many
        ' columns as the first record, so the shorter second record ends in Nothing.
        Dim rows As String(,) = spilturl("98x~A~B!97y~C")
        Assert.Equal({"98x", "A", "B", "97y", "C", Nothing}, rows.Cast(Of String)())
        ' A text without ! is expected to give Nothing.
        Assert.Null(spilturl("1~2~3~4"))
    End Sub

    <Fact>
    Public Sub RemoveduplicatesListsLaterRepeatsOfNumberAndMessage()
        Dim arr As String(,) = {{"9", "hi"}, {"9", "hi"}, {"8", "hi"}, {"9", "hello"}, {"9", "hi"}, {"", ""}, {"", ""},
                                {"7", "<Type your custom message here>"}, {"7", "<Type your custom message here>"}}
        ' Rows 1 and 4 repeat row 0's number and message, so they are listed. Row 2 differs in
        ' number and row 3 in message. The blank rows and the placeholder-message rows are not
        ' listed, though they repeat.
        Assert.Equal("1,4,", removeduplicates(arr))
    End Sub

    <Fact>
    Public Sub MonthLastDayRollsOverTheYearAndKnowsLeapYears()
        ' December's last day stays in the same year, and February 2024 ends on the 29th.
        Assert.Equal(New Date(2023, 12, 31), MonthLastDay(New Date(2023, 12, 15)))
        Assert.Equal(New Date(2024, 2, 29), MonthLastDay(New Date(2024, 2, 1)))
    End Sub

    <Fact>
    Public Sub SettingsGoThroughSettingsIni()
        Dim ini As String = GetAppPath() & "\settings.ini"
        ' The path is built with backslashes; turning them into slashes lets the delete find the
        ' file on a Unix file system.
        IO.File.Delete(ini.Replace("\", "/"))
        SaveSettings("13.04.26", "R Sharma", "1 Main Rd", "", "", "Pune", "411001", "MH", "M", "01/01/2020", "020", "9876543210", "r@example.com", "UC-1", "RC-1", "SID", "West", "Div 2", "48B", "0123456A")
        ' The second save overwrites the first, so the later name and sex are the ones read back.
        SaveSettings("13.04.26", "K Iyer", "1 Main Rd", "", "", "Pune", "411001", "MH", "F", "01/01/2020", "020", "9876543210", "r@example.com", "UC-1", "RC-1", "SID", "West", "Div 2", "48B", "0123456A")
        Dim s As getini = GetSettings()
        Assert.Equal({"13.04.26", "K Iyer", "Pune", "F", "UC-1", "RC-1", "SID", "0123456A"}, {s.version, s.name, s.city, s.sex, s.usercode, s.regcode, s.sid, s.agcode})
        ' The branch, the nineteenth argument, is stored under SETTINGS/BRANCH.
        Assert.Equal("48B", regis.ReadINI("SETTINGS", "BRANCH", ini))
        Dim r As getini = ReadSettings(ini)
        Assert.Equal({"K Iyer", "0123456A"}, {r.name, r.agcode})
        ' ReadSettings on the file is expected to leave usercode Nothing, though GetSettings fills
        ' it.
        Assert.Null(r.usercode)
    End Sub

    <Fact>
    Public Sub ConfiguredataWantsAConfiguredAgentFile()
        ' Runs in its own process because it rewrites the DbPath rows and the global path.
        RunJob("ModuleRulesTests.Configuredata")
    End Sub

    Public Shared Sub Configuredata()
        Dim cl As New AgentUtilities
        ' An empty type is refused before any lookup.
        Assert.Equal("Please Specify Agent or Do or CLIA !", cl.configuredata(""))
        SetDbPath()
        ' With no DbPath rows there is no data setting.
        Assert.Equal("Please Configure Data Setting !", cl.configuredata("A"))
        SetDbPath({"1", "/data/LicDO.mdb", "A"})
        ' A row whose file does not exist counts as no setting.
        Assert.Equal("Please Configure Data Setting !", cl.configuredata("A"))
        Dim file As String = MakeAgentFile()
        SetDbPath({"1", file, "A"})
        ' Success is the empty text, and the global path is set to the row's file.
        Assert.Equal("", cl.configuredata("A"))
        Assert.Equal(file, path)
        ' Only an A row exists, so asking for D finds no setting.
        Assert.Equal("Please Configure Data Setting !", cl.configuredata("D"))
        ' A database that cannot be read holds no data setting either.
        cl.Connection.Close()
        cl.Connection.ConnectionString = "Data Source=/nonexistent/BMA.mdb"
        Assert.Equal("Please Configure Data Setting !", cl.configuredata("A"))
    End Sub
End Class
