Imports System.Math
Imports Microsoft.Win32
Partial Public Class AgentUtilities

    ''' <summary>
    ''' Produces the recipient list for a message template. ds holds the template row, with
    ''' TemplatePath, AdditionalInfo, OptionalPWD and Custom. The class-level templateid_val selects
    ''' a column list (str2) and a where clause (str1), and gettabledata runs them against an Excel
    ''' sheet or an Access table depending on mode. The values of the column named in Custom are
    ''' then returned through getspecificcoldatamerge.
    ''' </summary>
    Public Function getcusttemplatedata(ByVal ds As DataSet, ByVal mode As String) As Array
        Dim pstrmsg() As String
        Dim str1 As String
        Dim ds1 As New DataSet
        Dim str2 As String = ""
        str1 = ""
        Dim i As Integer
        Dim fee As Module1.LATEFEE
        Try
            ' Only the first template row is read. The class-level path field is overwritten on
            ' every call.
            path = ds.Tables(0).Rows(0).Item("TemplatePath")
            If templateid_val = 1 Then
                str2 = "policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.NEXTPREM,policies.premium, policies.payment,policies.AGCODE"
                ' The date range comes from Module1.fromduedate and Module1.toduedate, pasted into
                ' Cdate('...') as strings. The database must parse them in the format those fields
                ' are held in.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and  policies.nextprem>=Cdate('" & Module1.fromduedate & "') And policies.nextprem<= Cdate('" & Module1.toduedate & "') order by policies.NEXTPREM,policies.familycode,policies.perscode asc  "
            ElseIf templateid_val = 2 Then
                str2 = "policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.NEXTPREM,policies.premium, policies.payment,policies.agcode"
                ' The window is 0 to 180 days before toduedate. A premium due 90 days before
                ' toduedate gives datediff 90, which falls inside; one due after toduedate gives a
                ' negative value and is left out.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and datediff('d',policies.nextprem,'" & Module1.toduedate & "') between 0 and 180 order by policies.NEXTPREM,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 3 Then
                str2 = "policies.perscode,policies.payment,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,sb.sb_duedate,sb.sb_amount,policies.agcode"
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and pflag<>'D' and  cflag<>'D' and policies.policy_no=sb.policy_no   and   sb_duedate>=Cdate('" & Module1.fromduedate & "') AND sb_duedate<=cdate('" & Module1.toduedate & "') order by sb.sb_duedate,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 4 Then
                str2 = "policies.payment,policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.matdt,policies.matamt,policies.agcode"
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and client.cflag<>'D' and   policies.matdt>=cdate('" & Module1.fromduedate & "') AND policies.matdt<=Cdate('" & Module1.toduedate & "') order by policies.matdt,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 5 Then
                str2 = "policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.NEXTPREM,policies.premium, policies.payment,policies.agcode"
                ' Picks up what template 2 leaves out. The due date must be more than 180 days
                ' before toduedate, and the year gap must be less than lapsedyrs. With lapsedyrs
                ' 5, a due date about three years back qualifies and one about six years back does
                ' not.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and datediff('d',policies.nextprem,'" & Module1.toduedate & "') > 180  and datediff('yyyy',policies.nextprem,'" & Module1.toduedate & "') < " & lapsedyrs & "  order by policies.NEXTPREM,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 6 Then
                str2 = "PART_NAME,perscode,familycode,name,mobileno,email,mar_dt"
                ' daymonthbetween builds the day-and-month condition on the given date column.
                ' Birthdays and anniversaries therefore match whatever their year.
                str1 = "cflag<>'D' and mar_dt is not null and " & daymonthbetween("mar_dt") & " order by Format(mar_dt,'dd/MM'),familycode,perscode asc"
            ElseIf templateid_val = 7 Then
                str2 = "perscode,familycode,name,mobileno,email,dob_a"
                str1 = "cflag<>'D' and dob_a is not null and  " & daymonthbetween("dob_a") & " order by Format(dob_a,'dd/MM'),familycode,perscode asc"
            ElseIf templateid_val = 8 Then
                str2 = "NAME, TELNO as MOBILENO, I_TYPE, FDNO, COMPNAME, DOD, TERM, DOM, AMTDEP, MATAMT"
                ' str1 goes after "where", so the trailing union adds a second query. It selects
                ' family investments whose DOM is in the current calendar month and year, whatever
                ' the chosen range. The two halves must keep the same column order.
                str1 = "DOM>=Cdate('" & Module1.fromduedate & "') AND DOM<=Cdate('" & Module1.toduedate & "') union (select NAME, FAMILY.MOBILENO as TELNO, I_TYPE, FDNO, COMPNAME, DOD, TERM, DOM, AMTDEP, MATAMT from (OTHINVESTFAMILY inner join FAMILY on OTHINVESTFAMILY.FAMILYCODE=FAMILY.FAMILYCODE) inner join CLIENT on OTHINVESTFAMILY.PERSCODE=CLIENT.PERSCODE AND OTHINVESTFAMILY.FAMILYCODE=CLIENT.FAMILYCODE where  MONTH(DOM)=" & Month(Date.Today) & " AND YEAR(DOM)=" & Year(Date.Today) & ") order by DOM asc"
            ElseIf templateid_val = 9 Then
                str2 = "familycode,perscode,name,mobileno"
                ' An empty where clause selects every row. For the Access path, the order-by
                ' clause is added to the table name instead (see the gettabledata call below).
                str1 = ""
            ElseIf templateid_val = 10 Or templateid_val = 20 Then
                str2 = "policies.plan,policies.term,policies.policy_no,policies.agcode,policies.name,policies.NEXTPREM, policies.premium, policies.payment,policies.mobileno"
                str1 = "policies.pflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and  policies.nextprem>=Cdate('" & Module1.fromduedate & "') And policies.nextprem<= Cdate('" & Module1.toduedate & "') order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 11 Or templateid_val = 21 Then
                str2 = "policies.plan,policies.term,policies.policy_no,policies.agcode,policies.name,policies.NEXTPREM, policies.premium, policies.payment,policies.mobileno"
                str1 = "policies.pflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null  and datediff('d',policies.nextprem,'" & Module1.toduedate & "') between 0 and 180  order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 12 Or templateid_val = 22 Then
                str2 = "policies.plan,policies.term,policies.policy_no,policies.agcode,policies.name,policies.mobileno,sb.sb_duedate,sb.sb_amount"
                str1 = "policies.pflag<>'D' and policies.policy_no=sb.policy_no and  sb_duedate>=Cdate('" & Module1.fromduedate & "') AND sb_duedate<=Cdate('" & Module1.toduedate & "') order by sb.sb_duedate,policies.agcode,policies.name asc"
            ElseIf templateid_val = 13 Or templateid_val = 23 Then
                str2 = "policies.plan,policies.name, policies.term, policies.policy_no,policies.agcode, policies.matdt,policies.matamt,policies.mobileno"
                str1 = "policies.pflag<>'D' and policies.matdt>=Cdate('" & Module1.fromduedate & "') AND policies.matdt<=Cdate('" & Module1.toduedate & "') order by policies.matdt,policies.agcode,policies.name asc"
            ElseIf templateid_val = 14 Or templateid_val = 24 Then
                str2 = "policies.policy_no,policies.name,policies.agcode, policies.plan, policies.term,policies.mobileno"
                ' The overdue threshold in days depends on the plan: 15 days for one plan list, 60
                ' for another, and 180 for all others. A policy on a 180-day plan whose premium is
                ' 200 days past toduedate is included. A 15-day-plan policy is included from day
                ' 16.
                str1 = "(policies.PAYMENT <> 'S') AND (policies.PACODE IS NULL) and (policies.PAYMENT <> 'P') AND (policies.PACODE IS NULL) and (policies.STAT_CD <> 'R') and (policies.STAT_CD <> 'T') and (policies.pflag <> 'D') and datediff('d',policies.nextprem,CDate('" & Module1.toduedate & "')) > iif(policies.plan in (153,164,177,190),15,iif(policies.plan in (140,172,173,180,181,187,188,901,191,193,194,197,902),60,180)) order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 15 Or templateid_val = 25 Then
                str2 = "name,mobileno"
                str1 = "MarriageDate is not null and " & daymonthbetween("MarriageDate") & " order by Format(MARRIAGEDATE,'dd/MM'),name asc"
            ElseIf templateid_val = 16 Or templateid_val = 26 Then 'dob
                str2 = "name,mobileno"
                str1 = "DOB is not null and " & daymonthbetween("DOB") & " order by Format(DOB,'dd/MM'),name asc"
            ElseIf templateid_val = 17 Or templateid_val = 27 Then
                str2 = "AGENCY_CD,NAME,TelNo,REN_DT"
                str1 = "REN_DT is not null and REN_DT>=Cdate('" & Module1.fromduedate & "') and REN_DT<=Cdate('" & Module1.toduedate & "') order by REN_DT asc"
            ElseIf templateid_val = 18 Or templateid_val = 28 Then
                str2 = "name,TelNo,AGENCY_CD"
                str1 = ""
            ElseIf templateid_val = 19 Or templateid_val = 29 Then
                str2 = "name,mobileno,agcode"
                str1 = ""
            ElseIf templateid_val = 30 Then
                str2 = "HEADNAME As [Name],TELNOS_O as [MobileNo]"
                str1 = ""
            ElseIf templateid_val = 31 Then
                Dim joinstring As String
                joinstring = "pflag <> 'D' and PAYMENT <> 'S' and STAT_CD <> 'R' and agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD)"
                ' fillmultipleduereport must run before the query below, because str1 joins on the
                ' MultipleDue table it fills. The policies it covers are filtered by joinstring.
                Call fillmultipleduereport(Module1.toduedate, mode, ds.Tables(0).Rows(0).Item("OptionalPWD"), joinstring)
                str2 = "policies.policy_no, policies.agcode,'F' & policies.familycode as FCode,client.name,MultipleDue.duedate,FAMILY.MOBILENO,policies.issue_dt, policies.nextprem, policies.plan, policies.term, policies.`sum`,trim(str(PREMIUM)) + iif(multipledue.duedate<=ADVPREM,' (A)','') as premium,  policies.branchno as Branch, policies.payment,policies.EPDB"
                str1 = "policies.perscode = client.perscode AND policies.FAMILYcode = client.familycode AND policies.FAMILYcode = family.familycode and policies.policy_no=multipledue.policy_no and (policies.pflag <> 'D') and (policies.PAYMENT <> 'S')  and (client.cflag <> 'D')  and policies.agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD) and multipledue.duedate between CDate('" & Module1.fromduedate & "') and CDate('" & Module1.toduedate & "')"
            ElseIf templateid_val = 32 Or templateid_val = 33 Then
                Dim joinstring As String
                joinstring = "pflag <> 'D' and datediff('yyyy',policies.nextprem,'" & Module1.fromduedate & "') <= 1 and PAYMENT <> 'S' and agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD)"
                Call fillmultipleduereport(Module1.toduedate, mode, ds.Tables(0).Rows(0).Item("OptionalPWD"), joinstring)
                str2 = "policies.policy_no, policies.agcode,  policies.name,policies.MOBILENO,MultipleDue.duedate, policies.plan, policies.term, policies.`sum`,trim(str(PREMIUM)) + iif(multipledue.duedate<=ADVPREM,' (A)','') as premium,policies.issue_dt,policies.nextprem,policies.branchno as Branch, policies.payment,policies.EPDB"
                str1 = "policies.policy_no=multipledue.policy_no and (policies.pflag <> 'D') and (policies.PAYMENT <> 'S')  and policies.agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD) and multipledue.duedate between CDate('" & Module1.fromduedate & "') and CDate('" & Module1.toduedate & "')"
            ElseIf templateid_val = 34 Then
                str2 = "comsnout.DTOFPAY as [Date of Deposit], policies.AGCODE, policies.POLICY_NO as [Policy No], client.NAME as [Name of Policy Holder],client.mobileno as [MobileNo], comsnout.DUEDATE, policies.PAYMENT, policies.PREMIUM, comsnout.LATEFEE, (comsnout.premium + comsnout.latefee) as TOTAL, comsnout.DETAILS,comsnout.PTYPE"
                str1 = "comsnout.policy_no = policies.policy_no and policies.perscode = client.perscode AND policies.FAMILYcode = client.familycode and policies.pflag<>'D' and client.cflag<>'D' and comsnout.DTOFPAY between CDate('" & Module1.fromduedate & "') and CDate('" & Module1.toduedate & "')"
            Else
                str2 = "*"
                ' Unknown template ids select all columns, with Module1.FirstString as the whole
                ' where clause.
                str1 = Module1.FirstString
            End If
            If mode = "Excel" Then
                If InStr(str1, "#", CompareMethod.Text) <> 0 Then
                    ' On the Excel path, "#" in the where clause becomes "'", turning Access-style
                    ' #date# literals into quoted strings.
                    str1 = str1.Replace("#", "'")
                End If
                ' An Excel sheet is addressed as [name$], so AdditionalInfo holds the bare sheet
                ' name and Chr(36) adds the "$".
                ds1 = gettabledata(str2, "[" & ds.Tables(0).Rows(0).Item("AdditionalInfo") & Chr(36) & "]", str1, mode, "")
            ElseIf mode = "Access" Then
                ' Templates with an empty where clause (9, 18, 19, 28, 29 by name; 30 by headname)
                ' get their ordering appended to the table name. Every other template already
                ' carries its order-by in str1.
                ds1 = gettabledata(str2, IIf(templateid_val = 9 Or templateid_val = 18 Or templateid_val = 19 Or templateid_val = 28 Or templateid_val = 29, ds.Tables(0).Rows(0).Item("AdditionalInfo") & " order by name asc", IIf(templateid_val = 30, ds.Tables(0).Rows(0).Item("AdditionalInfo") & " order by headname asc", ds.Tables(0).Rows(0).Item("AdditionalInfo"))), str1, mode, ds.Tables(0).Rows(0).Item("OptionalPWD"))
                ' LateFee and ValidUpto are added only for templates 2 and 5 on the Access path.
                ' getrevfieldecelcol maps the "Late Fee" and "Valid Upto" captions to these
                ' columns.
                If templateid_val = 2 Or templateid_val = 5 Then
                    If ds1.Tables(0).Rows.Count > 0 Then
                        ds1.Tables(0).Columns.Add("LateFee", System.Type.GetType("System.String"))
                        ds1.Tables(0).Columns.Add("ValidUpto", System.Type.GetType("System.DateTime"))
                        For i = 0 To ds1.Tables(0).Rows.Count - 1
                            ' NEWLATEFEE is given the plan, mode, today's date, the due date and
                            ' the premium as strings. Its result fills the two new columns for
                            ' every row.
                            fee = NEWLATEFEE(ds1.Tables(0).Rows(i)("plan").ToString(), ds1.Tables(0).Rows(i)("payment").ToString(), Date.Today.Date.ToShortDateString, CDate(ds1.Tables(0).Rows(i).Item("NEXTPREM")).Date.ToShortDateString, ds1.Tables(0).Rows(i).Item("premium").ToString())
                            ds1.Tables(0).Rows(i).Item("LateFee") = fee.LateFee_val
                            ds1.Tables(0).Rows(i).Item("ValidUpto") = fee.ValidUpto
                        Next
                    End If
                End If
            End If
            ' Custom names the column whose values become the result. Matching is
            ' case-insensitive, and values are cut at the first comma.
            pstrmsg = getspecificcoldatamerge(ds1, ds.Tables(0).Rows(0).Item("Custom"))

            getcusttemplatedata = pstrmsg

        Catch ex As Exception
            ' On any error the function returns Nothing after the message, so callers must test
            ' for Nothing before using the array.
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        End Try

    End Function

    ''' <summary>
    ''' Inserts one APPOINT row through Insertrec and returns its result. The value list is built in
    ''' the same order as the column list in Table. An exception is swallowed, and the function then
    ''' returns False, the Boolean default.
    ''' </summary>
    Public Function saveappointment(ByVal appdate As Date, ByVal apptime As String, ByVal oncomp As String, ByVal onmob As String, ByVal alrtdate As Date, ByVal alrttime As String, ByVal name As String, ByVal mob As String, ByVal apptype As String, ByVal appdetails As String, ByVal exec As String) As Boolean

        Dim sql As String
        Dim Table As String
        Try
            ' Text fields have single quotes doubled so they stay inside their '...' literals. The
            ' two dates are pasted by their default string form, so the database must accept that
            ' format.
            sql = "'" & appdate & "','" & Replace(apptime, "'", "''") & "','" & Replace(oncomp, "'", "''") & "','" & Replace(onmob, "'", "''") & "','" & alrtdate & "','" & Replace(alrttime, "'", "''") & "','" & Replace(name, "'", "''") & "','" & Replace(mob, "'", "''") & "','" & Replace(apptype, "'", "''") & "','" & Replace(appdetails, "'", "''") & "','" & Replace(exec, "'", "''") & "'"
            Table = "AP_DATE,AP_TIME,ALERT,ALERTeSMS,ALERT_DATE,ALERT_TIME,NAME,Mobile,AP_TYPE,DETAILS,Executed"

            If Insertrec(Table, "APPOINT", sql, "") = True Then
                saveappointment = True
            Else
                saveappointment = False
            End If
        Catch ex As Exception

        End Try
    End Function
    Public Function getaddbookdata(ByVal gname As String) As DataTable
        Dim tmpdt As New DataTable
        Dim ds As New DataSet
        Dim i As Integer
        Try
            ' The group is found by name in a subquery, with quotes in the name doubled. If no
            ' group matches, the query returns no rows and the table comes back with its two
            ' columns but empty.
            ds = DSecond("*", "ADDRESSBOOK", "GROUPID=(Select GROUPID from GROUPS where GROUPNAME='" & Replace(gname, "'", "''") & "')")
            tmpdt.Columns.Add("Mobile Number")
            tmpdt.Columns.Add("Name")

            If ds.Tables(0).Rows.Count > 0 Then
                For i = 0 To ds.Tables(0).Rows.Count - 1
                    tmpdt.Rows.Add()
                    tmpdt.Rows(i).Item(0) = ds.Tables(0).Rows(i).Item("MOBILENO")
                    ' The display name is first name, a space, then last name, for example "Asha"
                    ' and "Rao" give "Asha Rao".
                    tmpdt.Rows(i).Item(1) = ds.Tables(0).Rows(i).Item("FIRSTNAME") + " " + ds.Tables(0).Rows(i).Item("LASTNAME")
                Next
            End If
            ' The table is assigned only on success. After a caught exception the function returns
            ' Nothing.
            getaddbookdata = tmpdt
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        End Try
    End Function
End Class
