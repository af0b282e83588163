Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports BlissLicense
Imports System.Security.Principal
Imports BlissRegistration
Imports System.Text.RegularExpressions

Imports System.Math
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.TabPage
Imports System.Object
Imports System.Data.Common
Imports System.Data.SqlClient
Imports AxShockwaveFlashObjects
Imports Ionic.Utils.Zip

Imports AgentObjects
Partial Public Class AgentUtilities

    ''' <summary>
    ''' Builds a preview DataSet for the template described in row 0 of ds. It picks a column list
    ''' (str) and a condition with ORDER BY (str1) by templateid_val and passes them to gettabledata
    ''' against the Excel sheet or Access table named in AdditionalInfo. For overdue templates it
    ''' adds LateFee and ValidUpto columns from NEWLATEFEE. The aliases in str, such as [DueDate]
    ''' and [Plan], become the column names that the late-fee code reads back. It only reads
    ''' templateid_val, fromduedate, toduedate and lapsedyrs, so these must be set before the call.
    ''' </summary>
    Public Function gettemplatedata_preview(ByVal ds As DataSet, ByVal mode As String) As DataSet
        ' typeds stays an empty DataSet with no tables when mode is neither "Excel" nor "Access",
        ' and that is what is returned.
        Dim typeds As New DataSet
        Dim str As String = ""
        Dim str1 As String = ""
        ' str2 carries a second condition: the filter handed to fillmultipleduereport for
        ' templates 31 to 33, and the per-person detail condition for templates 36 and 37.
        Dim str2 As String = ""
        ' Late_fee holds the result of the most recent NEWLATEFEE call; its LateFee_val and
        ' ValidUpto are copied into the output rows.
        Dim Late_fee As Module1.LATEFEE
        ' Declared outside the group loop, so for templates 36 and 37 it keeps the last ValidUpto
        ' seen and carries over into a later group whose detail query returns no rows.
        Dim valid_upto As String = Nothing
        Try
            ' Only row 0 of ds.Tables(0) is read; TemplatePath is stored in the shared path field.
            path = ds.Tables(0).Rows(0)("TemplatePath")
            ' Templates 1 to 5 join policies to client on perscode and familycode and drop rows
            ' whose pflag or cflag is 'D'. Template 1 lists premiums whose nextprem lies in the
            ' from–to range, inclusive at both ends.
            If templateid_val = 1 Then
                str = " 'F' & policies.familycode as [Family Code] ,'P' & policies.perscode as [Person Code],policies.policy_no as [Policy No],client.name as [Name of Policy Holder],client.mobileno as [MobileNo],policies.NEXTPREM as [DueDate],policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured], policies.payment as [Mode],policies.AGCODE as [Agency Code]"
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and  policies.nextprem >=Cdate('" + fromduedate + "') And policies.nextprem <= Cdate('" + toduedate + "') order by policies.NEXTPREM,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 2 Then
                str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],policies.policy_no as [Policy No],client.name as [Name of Policy Holder],client.mobileno as [MobileNo],policies.NEXTPREM as [DueDate],policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured] , policies.payment as [Mode],policies.agcode as [Agency Code]"
                ' DateDiff('d', nextprem, toduedate) between 0 and 180 keeps premiums due on
                ' toduedate or up to 180 days before it. A premium due 90 days earlier gives 90
                ' and is listed. One due after toduedate gives a negative count and is left out.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and datediff('d',policies.nextprem,'" + toduedate + "') between 0 and 180 order by policies.NEXTPREM,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 3 Then
                str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],policies.policy_no as [Policy No],client.name as [Name of Policy Holder],client.mobileno as [MobileNo],sb.sb_duedate as [SB DueDate],sb.sb_amount as [SB Amount],policies.payment as [Mode],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured],policies.agcode as [Agency Code]"
                ' Template 3 joins the sb table on policy_no and filters and sorts on sb_duedate
                ' instead of nextprem.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and pflag<>'D' and  cflag<>'D' and policies.policy_no=sb.policy_no  and  sb_duedate >=Cdate('" + fromduedate + "') And sb_duedate <= Cdate('" + toduedate + "') order by sb.sb_duedate,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 4 Then
                str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],policies.policy_no as [Policy No],client.name as [Name of Policy Holder],client.mobileno as [MobileNo],policies.matdt as [Maturity Date],policies.matamt as [Maturity Amount] ,policies.payment as [Mode],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured],policies.agcode as [Agency Code]"
                ' Template 4 filters on the maturity date matdt and applies no PAYMENT or STAT_CD
                ' condition.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and client.cflag<>'D' and   policies.matdt >= Cdate('" + fromduedate + "') AND policies.matdt<= Cdate('" + toduedate + "') order by policies.matdt,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 5 Then
                str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],policies.policy_no as [Policy No],client.name as [Name Of Policy Holder],client.mobileno as [MobileNo],policies.NEXTPREM as [DueDate],policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured], policies.payment as [Mode],policies.agcode as [Agency Code]"
                ' Keeps premiums more than 180 days overdue, taking over where template 2 stops.
                ' Their due dates must also be fewer than lapsedyrs calendar-year boundaries
                ' before toduedate. With lapsedyrs 3, a premium 200 days overdue across one year
                ' end gives 1 and is listed.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and datediff('d',policies.nextprem,'" + toduedate + "') > 180 and datediff('yyyy',policies.nextprem,'" + toduedate + "') < " & lapsedyrs & "  order by policies.NEXTPREM,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 6 Then
                str = "'F' & familycode as [Family Code],'P' & perscode as [Pesrson Code],PART_NAME as [Partner Name],name as [Name of Client],mobileno as [MobileNo],Format(mar_dt,'dd/MM') as [Marriage Date]"
                ' Templates 6 and 7 match on day and month only, through daymonthbetween. They
                ' sort on the 'dd/MM' text of the date, so the year plays no part.
                str1 = "cflag<>'D' and mar_dt is not null and " & daymonthbetween("mar_dt") & " order by Format(mar_dt,'dd/MM'),familycode,perscode asc"
            ElseIf templateid_val = 7 Then
                str = "'F' & familycode as [Family Code],'P' & perscode as [Person Code],name as [Name of Client],mobileno as [MobileNo],Format(dob_a,'dd/MM')  as [Birth Date]"
                str1 = "cflag<>'D' and dob_a is not null" + " and " + " " & daymonthbetween("dob_a") & " order by Format(dob_a,'dd/MM'),familycode,perscode asc"
            ElseIf templateid_val = 8 Then
                str = "NAME as [Name], TELNO as [TELNO], I_TYPE as [Invest Type], FDNO As [Number], COMPNAME as [Company Name], DOD as [Date of Deposit], TERM as [Term] , DOM as [Maturity Date], AMTDEP  as [Amount Deposited], MATAMT as [Maturity Amount]"
                ' The condition ends the first SELECT with its DOM range and appends a UNION with
                ' a second SELECT. That SELECT joins OTHINVESTFAMILY to FAMILY and CLIENT and is
                ' limited to the month and year of Date.Today. The closing ORDER BY uses the alias
                ' [Maturity Date] defined in str.
                str1 = "DOM >= Cdate('" + fromduedate + "') AND DOM <= Cdate('" + toduedate + "') union " & _
                "(select NAME, FAMILY.MOBILENO as TELNO, I_TYPE, FDNO, COMPNAME, DOD, " & _
                "TERM, DOM, AMTDEP, MATAMT from (OTHINVESTFAMILY inner join FAMILY on " & _
                "OTHINVESTFAMILY.FAMILYCODE=FAMILY.FAMILYCODE) inner join CLIENT on " & _
                "OTHINVESTFAMILY.PERSCODE=CLIENT.PERSCODE AND OTHINVESTFAMILY.FAMILYCODE=CLIENT.FAMILYCODE " & _
                "where  MONTH(DOM)=" + Month(Date.Today).ToString + " AND YEAR(DOM)=" + Year(Date.Today).ToString + ") order by [Maturity Date] asc"
            ElseIf templateid_val = 9 Then
                str = "'F' & familycode As [Family Code],'P' & perscode as [Person Code],name as [Name of Client],mobileno as [MobileNo]"
                ' An empty condition returns every row; in Access mode the ordering by name is
                ' attached to the table argument further down.
                str1 = ""
            ElseIf templateid_val = 10 Or templateid_val = 20 Then
                ' Each branch from here serves an id in 10–19 and its pair 20–29. These
                ' agency-wise lists read name and mobileno straight from policies, without a
                ' client join, and sort by due date, agcode and name.
                str = "policies.agcode as [Agency Code],policies.policy_no as [Policy No],policies.name as [Name of Policy Holder],policies.mobileno as [MobileNo],policies.NEXTPREM as [DueDate],policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured],  policies.payment as [Mode]"
                str1 = "policies.pflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and  policies.nextprem >= Cdate('" + fromduedate + "') And policies.nextprem <= Cdate('" + toduedate + "') order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 11 Or templateid_val = 21 Then
                str = "policies.agcode as [Agency Code],policies.policy_no as [Policy No],policies.name as [Name of Policy Holder],policies.mobileno as [MobileNo],policies.NEXTPREM as [DueDate], policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured], policies.payment as [Mode]"
                str1 = "policies.pflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null  and datediff('d',policies.nextprem,'" + toduedate + "') between 0 and 180 order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 12 Or templateid_val = 22 Then
                str = "policies.agcode as [Agency Code],policies.policy_no as [Policy No],policies.name as [Name of Policy Holder],policies.mobileno as [MobileNo],sb.sb_duedate As [SB DueDate],sb.sb_amount as [SB Amount],policies.payment as [Mode],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured]"
                str1 = "policies.pflag<>'D' and policies.policy_no=sb.policy_no and  sb_duedate >= Cdate('" + fromduedate + "') AND sb_duedate <= Cdate('" + toduedate + "') order by sb.sb_duedate,policies.agcode,policies.name asc"
            ElseIf templateid_val = 13 Or templateid_val = 23 Then
                str = "policies.agcode as [Agency Code],policies.policy_no as [Policy No],policies.name as [Name of Policy Holder],policies.mobileno as [MobileNo],policies.matdt as [Maturity Date], policies.matamt as [Maturity Amount],policies.payment as [Mode], policies.plan as [Plan], policies.term as [Term], policies.sum as [Sum Assured]"
                str1 = "policies.pflag<>'D' and policies.matdt >= Cdate('" + fromduedate + "') AND policies.matdt <= Cdate('" + toduedate + "') order by policies.matdt,policies.agcode,policies.name asc"
            ElseIf templateid_val = 14 Or templateid_val = 24 Then
                str = "policies.agcode as [Agency Code],policies.policy_no as [Policy No],policies.name as [Name of Policy Holder],policies.mobileno as [MobileNo],policies.NEXTPREM as [DueDate],policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured], policies.payment as [Mode]"
                ' The overdue threshold depends on plan: 15 days for plans 153, 164, 177 and 190,
                ' 60 days for the second list, and 180 days otherwise. For example, a premium 20
                ' days past toduedate is listed for plan 153 but not for a plan in neither list.
                ' Rows with PAYMENT 'S' or 'P', STAT_CD 'R' or 'T', or a non-null PACODE are
                ' excluded.
                str1 = "(policies.PAYMENT <> 'S') AND (policies.PACODE IS NULL) and (policies.PAYMENT <> 'P') AND (policies.PACODE IS NULL) and (policies.STAT_CD <> 'R') and (policies.STAT_CD <> 'T') and (policies.pflag <> 'D') and datediff('d',policies.nextprem,CDate('" + toduedate + "')) > iif(policies.plan in (153,164,177,190),15,iif(policies.plan in (140,172,173,180,181,187,188,901,191,193,194,197,902),60,180)) order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 15 Or templateid_val = 25 Then
                ' Templates 15 to 19 read agent-side columns (AGCODE, AGENCY_CD, TelNo) with no
                ' policies join.
                str = "name as [Name of Agent],mobileno as [MobileNo],AGCODE as [Agency Code],Format(MARRIAGEDATE,'dd/MM') as [Marriage Date]"
                str1 = "MarriageDate is not null and " & daymonthbetween("MarriageDate") & " order by Format(MARRIAGEDATE,'dd/MM'),name asc"
            ElseIf templateid_val = 16 Or templateid_val = 26 Then
                str = "name as [Name of Client],mobileno as [MobileNo],AGCODE as [Agency Code],Format(DOB,'dd/MM') as [Birth Date]"
                str1 = "DOB is not null and " & daymonthbetween("DOB") & " order by Format(DOB,'dd/MM'),name asc"
            ElseIf templateid_val = 17 Or templateid_val = 27 Then
                str = "AGENCY_CD as [Agency Code],NAME as [Name],TelNo as [MobileNo],REN_DT as [Renewal Date]"
                str1 = "REN_DT is not null and REN_DT >= Cdate('" + fromduedate + "') and REN_DT <= Cdate('" + toduedate + "') order by REN_DT asc"
            ElseIf templateid_val = 18 Or templateid_val = 28 Then
                str = "name as [Name],TelNo as [MobileNo],AGENCY_CD as [Agency Code]"
                str1 = ""
            ElseIf templateid_val = 19 Or templateid_val = 29 Then
                str = "name as [Name],mobileno as [MobileNo],agcode as [Agency Code]"
                str1 = ""
            ElseIf templateid_val = 30 Then
                str = "HEADNAME As [Name],TELNOS_O as [MobileNo]"
                str1 = ""
            ElseIf templateid_val = 31 Then
                ' Template 31 calls fillmultipleduereport with toduedate, the mode, the stored
                ' password and this filter before the query below runs. That query joins
                ' MultipleDue on policy_no.
                str2 = "pflag <> 'D' and PAYMENT <> 'S' and STAT_CD <> 'R' and agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD)"
                fillmultipleduereport(toduedate, mode, CType(ds.Tables(0).Rows(0)("OptionalPWD"), String), str2)
                ' The premium is shown as text with ' (A)' appended when the MultipleDue duedate
                ' is on or before ADVPREM. For example, a premium of 1500 in that case reads "1500
                ' (A)".
                str = "policies.policy_no, policies.agcode,'F' & policies.familycode as FCode,client.name,MultipleDue.duedate,FAMILY.MOBILENO,policies.issue_dt, policies.NEXTPREM, policies.plan, policies.term, policies.`sum`,trim(str(PREMIUM)) + iif(multipledue.duedate<=ADVPREM,' (A)','') as premium,  policies.branchno as Branch, policies.payment,policies.EPDB"
                ' Joins policies, client, family and multipledue and keeps due dates between
                ' fromduedate and toduedate, inclusive.
                str1 = "policies.perscode = client.perscode AND policies.FAMILYcode = client.familycode AND policies.FAMILYcode = family.familycode and policies.policy_no=multipledue.policy_no and (policies.pflag <> 'D') and (policies.PAYMENT <> 'S')  and (client.cflag <> 'D')  and policies.agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD) and multipledue.duedate between CDate('" + fromduedate + "') and CDate('" + toduedate + "')"
            ElseIf templateid_val = 32 Or templateid_val = 33 Then
                ' Templates 32 and 33 keep only policies whose nextprem is at most one
                ' calendar-year boundary before fromduedate. Their main query has no client or
                ' family join.
                str2 = "pflag <> 'D' and datediff('yyyy',policies.nextprem,'" + fromduedate + "') <= 1 and PAYMENT <> 'S' and agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD)"
                fillmultipleduereport(toduedate, mode, CType(ds.Tables(0).Rows(0)("OptionalPWD"), String), str2)
                str = "policies.policy_no, policies.agcode,  policies.name,policies.MOBILENO,MultipleDue.duedate, policies.plan, policies.term, policies.`sum`,trim(str(PREMIUM)) + iif(multipledue.duedate<=ADVPREM,' (A)','') as premium,policies.issue_dt,policies.nextprem,policies.branchno as Branch, policies.payment,policies.EPDB"
                str1 = "policies.policy_no=multipledue.policy_no and (policies.pflag <> 'D') and (policies.PAYMENT <> 'S')  and policies.agcode in (select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD) and multipledue.duedate between CDate('" + fromduedate + "') and CDate('" + toduedate + "')"
            ElseIf templateid_val = 34 Then
                ' Template 34 lists comsnout payments whose DTOFPAY falls in the range; TOTAL is
                ' the comsnout premium plus its late fee.
                str = "comsnout.DTOFPAY as [Date of Deposit], policies.AGCODE, policies.POLICY_NO as [Policy No], client.NAME as [Name of Policy Holder],client.mobileno as [MobileNo], comsnout.DUEDATE, policies.PAYMENT, policies.PREMIUM, comsnout.LATEFEE, (comsnout.premium + comsnout.latefee) as TOTAL, comsnout.DETAILS,comsnout.PTYPE"
                str1 = "comsnout.policy_no = policies.policy_no and policies.perscode = client.perscode AND policies.FAMILYcode = client.familycode and policies.pflag<>'D' and client.cflag<>'D' and comsnout.DTOFPAY between CDate('" + fromduedate + "') and CDate('" + toduedate + "')"
            ElseIf templateid_val = 35 Then
                ' Template 35 yields one row per person, with a policy count, total sum assured
                ' and total premium. Its Month label is built from fromduedate rather than from
                ' each policy.
                str = " 'F' & policies.familycode as [Family Code] ,'P' & policies.perscode as [Person Code],count(policies.policy_no) as [No of Policy],format(month('" + fromduedate + "') & '-' & year('" + fromduedate + "'),'MMM-yyyy') as [Month],client.DESIG_CD as Designation ,trim(client.name) as name,client.mobileno,sum(policies.sum) as summ,sum(policies.premium) as premiumm"
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and  policies.nextprem>=Cdate('" + fromduedate + "') And policies.nextprem <= Cdate('" + toduedate + "') group by policies.familycode,policies.perscode,client.DESIG_CD ,trim(client.name) ,client.mobileno having count(policies.policy_no)"
            ElseIf templateid_val = 36 Then
                str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],Sum(POLICIES.sum) AS Summ, Count(POLICIES.policy_no) AS [No of Policy], CLIENT.DESIG_CD AS Designation, Trim(client.name) AS name, CLIENT.mobileno, Format(Month(policies.NEXTPREM) & '-' & Year(policies.NEXTPREM),'mmm-yyyy') AS [Month], Sum(POLICIES.premium) AS premiumm"
                ' Grouped form of template 2, one row per person per due month. The HAVING test
                ' compares the count with False, which Access treats as 0, so every group that has
                ' policies passes.
                str1 = "(((CLIENT.perscode)=[policies].[perscode]) AND ((POLICIES.familycode)=[client].[familycode]) AND ((POLICIES.pflag)<>'D') AND ((CLIENT.[cflag])<>'D') AND ((POLICIES.PAYMENT)<>'S') AND ((POLICIES.STAT_CD)<>'R') AND ((POLICIES.nextprem) Is Not Null) AND ((DateDiff('d',[policies].[nextprem],'" + toduedate + "')) Between 0 And 180))" & _
                "GROUP BY POLICIES.perscode, POLICIES.familycode, CLIENT.DESIG_CD, Trim(client.name), CLIENT.mobileno, Format(Month(policies.NEXTPREM) & '-' & Year(policies.NEXTPREM),'mmm-yyyy') HAVING (((Count(POLICIES.policy_no))<>False))"
            ElseIf templateid_val = 37 Then
                str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],Sum(POLICIES.sum) AS Summ, Count(POLICIES.policy_no) AS [No of Policy], CLIENT.DESIG_CD AS Designation, Trim(client.name) AS name, CLIENT.mobileno, Format(Month(policies.NEXTPREM) & '-' & Year(policies.NEXTPREM),'mmm-yyyy') AS [Month], Sum(POLICIES.premium) AS premiumm"
                ' Grouped form of template 5, with the same more-than-180-days and lapsedyrs
                ' bounds, grouped per person and due month.
                str1 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and datediff('d',policies.nextprem,'" + toduedate + "') > 180 and datediff('yyyy',policies.nextprem,'" + toduedate + "') < " & lapsedyrs & "  GROUP BY POLICIES.perscode, POLICIES.familycode, CLIENT.DESIG_CD, Trim(client.name), CLIENT.mobileno, Format(Month(policies.NEXTPREM) & '-' & Year(policies.NEXTPREM),'mmm-yyyy') HAVING (((Count(POLICIES.policy_no))<>False))"
            Else
                str = "*"
                ' Any id not listed selects every column, with the shared FirstString as the
                ' condition.
                str1 = FirstString
            End If

            If mode = "Excel" Then
                ' In Excel mode every '#' in the condition becomes a single quote before the query
                ' is run.
                If InStr(str1, "#", CompareMethod.Text) <> 0 Then
                    str1 = str1.Replace("#", "'")
                End If

                ' The sheet named in AdditionalInfo is addressed as [name$], and an empty password
                ' is passed.
                typeds = gettabledata(str, "[" & ds.Tables(0).Rows(0)("AdditionalInfo") & "$]", str1, mode, "")
            ElseIf mode = "Access" Then
                ' The ids with an empty condition (9, 18, 19, 28, 29 and 30) have their ORDER BY
                ' appended to the table name argument, by name or by headname. All other ids pass
                ' the bare table name, and OptionalPWD is passed as the password.
                typeds = gettabledata(str, IIf(templateid_val = 9 Or templateid_val = 18 Or templateid_val = 19 Or templateid_val = 28 Or templateid_val = 29, ds.Tables(0).Rows(0)("AdditionalInfo") & " order by name asc", (IIf(templateid_val = 30, ds.Tables(0).Rows(0)("AdditionalInfo") & " order by headname asc", ds.Tables(0).Rows(0)("AdditionalInfo")))), str1, mode, ds.Tables(0).Rows(0)("OptionalPWD"))
                ' Late-fee columns are added only in Access mode, only for the overdue templates 2
                ' and 5 and their grouped forms 36 and 37, and only when rows came back.
                If templateid_val = 2 Or templateid_val = 5 Or templateid_val = 36 Or templateid_val = 37 Then
                    If typeds.Tables(0).Rows.Count > 0 Then
                        If templateid_val = 36 Or templateid_val = 37 Then
                            ' In the grouped forms both new columns are text; ValidUpto is written
                            ' as an MMM-yyyy label.
                            typeds.Tables(0).Columns.Add("LateFee", Type.GetType("System.String"))
                            typeds.Tables(0).Columns.Add("ValidUpto", Type.GetType("System.String"))
                            Dim outerloopcount As Integer
                            ' For each person row, the individual policies are re-queried and
                            ' their late fees are added into one total.
                            For outerloopcount = 0 To typeds.Tables(0).Rows.Count - 1
                                Dim typeds_prv As DataSet = New DataSet()
                                Dim i As Integer
                                ' Reset for each person, so each grouped row gets only its own
                                ' total.
                                Dim latefee_adv As Double = 0
                                If templateid_val = 36 Then
                                    str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],policies.policy_no as [Policy No],client.name as [Name of Policy Holder],client.mobileno as [MobileNo],policies.NEXTPREM as [DueDate],policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured] , policies.payment as [Mode],policies.agcode as [Agency Code]"
                                    ' Replace removes the 'P' and 'F' prefixes that the select
                                    ' list added, so the codes compare against the raw perscode
                                    ' and familycode columns. The remaining conditions match
                                    ' template 2.
                                    str2 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and policies.perscode='" & typeds.Tables(0).Rows(outerloopcount)("Person Code").ToString().Replace("P", "") & "' and policies.familycode='" & typeds.Tables(0).Rows(outerloopcount)("Family Code").ToString().Replace("F", "") & "' and datediff('d',policies.nextprem,'" + toduedate + "') between 0 and 180 order by policies.NEXTPREM,policies.familycode,policies.perscode asc"

                                ElseIf templateid_val = 37 Then
                                    str = "'F' & policies.familycode as [Family Code],'P' & policies.perscode as [Person Code],policies.policy_no as [Policy No],client.name as [Name Of Policy Holder],client.mobileno as [MobileNo],policies.NEXTPREM as [DueDate],policies.premium as [Premium],policies.plan as [Plan],policies.term as [Term],policies.sum as [Sum Assured], policies.payment as [Mode],policies.agcode as [Agency Code]"
                                    ' Same per-person filter, with template 5's overdue bounds.
                                    str2 = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and policies.perscode='" & typeds.Tables(0).Rows(outerloopcount)("Person Code").ToString().Replace("P", "") & "' and policies.familycode='" & typeds.Tables(0).Rows(outerloopcount)("Family Code").ToString().Replace("F", "") & "' and datediff('d',policies.nextprem,'" + toduedate + "') > 180 and datediff('yyyy',policies.nextprem,'" + toduedate + "') < " & lapsedyrs & "  order by policies.NEXTPREM,policies.familycode,policies.perscode asc"

                                End If
                                ' Because templateid_val is 36 or 37 here, the IIf chain always
                                ' resolves to the plain AdditionalInfo table name.
                                typeds_prv = gettabledata(str, IIf(templateid_val = 9 Or templateid_val = 18 Or templateid_val = 19 Or templateid_val = 28 Or templateid_val = 29, ds.Tables(0).Rows(0)("AdditionalInfo") & " order by name asc", (IIf(templateid_val = 30, ds.Tables(0).Rows(0)("AdditionalInfo") & " order by headname asc", ds.Tables(0).Rows(0)("AdditionalInfo")))), str2, mode, ds.Tables(0).Rows(0)("OptionalPWD"))
                                'Purpose: To add the latefee calculation for lapsed, lapsed < 3 policies.  
                                If typeds_prv.Tables(0).Rows.Count > 0 Then
                                    For i = 0 To typeds_prv.Tables(0).Rows.Count - 1

                                        Dim plan = typeds_prv.Tables(0).Rows(i)("Plan").ToString()
                                        Dim mode_val = typeds_prv.Tables(0).Rows(i)("Mode").ToString()
                                        Dim cur_date = Date.Today.Date.ToShortDateString()
                                        ' NEWLATEFEE receives the plan, the payment mode, today
                                        ' and the due date as short date strings, and the premium
                                        ' as text.
                                        Dim Late_fee_date = CType(typeds_prv.Tables(0).Rows(i)("DueDate"), Date).Date.ToShortDateString()
                                        Late_fee = NEWLATEFEE(plan, mode_val, cur_date, Late_fee_date, typeds_prv.Tables(0).Rows(i)("premium").ToString())
                                        ' Each policy's LateFee_val is parsed as a Double and
                                        ' summed; late fees of 10, 20 and 0 give a row total of
                                        ' 30.
                                        latefee_adv = latefee_adv + Double.Parse(Late_fee.LateFee_val)
                                        ' The rows are ordered by NEXTPREM, so the group keeps the
                                        ' ValidUpto of its latest-due policy.
                                        valid_upto = Late_fee.ValidUpto
                                    Next
                                End If

                                typeds.Tables(0).Rows(outerloopcount)("LateFee") = latefee_adv.ToString()
                                ' valid_upto is parsed back to a date and shown as month-year. A
                                ' value Date.Parse cannot read raises an exception, which the
                                ' Catch below reports.
                                typeds.Tables(0).Rows(outerloopcount)("ValidUpto") = Format(Date.Parse(valid_upto), "MMM-yyyy").ToString()
                            Next
                        Else
                            typeds.Tables(0).Columns.Add("LateFee", Type.GetType("System.String"))
                            ' Ungrouped templates 2 and 5 store ValidUpto as a DateTime and give
                            ' each policy row its own late fee.
                            typeds.Tables(0).Columns.Add("ValidUpto", Type.GetType("System.DateTime"))
                            Dim outerloopcount As Integer
                            For outerloopcount = 0 To typeds.Tables(0).Rows.Count - 1
                                ' Lowercase names such as "plan", "mode" and "duedate" find the
                                ' aliased columns because DataTable column lookup ignores case.
                                Dim plan = typeds.Tables(0).Rows(outerloopcount)("plan").ToString()
                                Dim mode_val = typeds.Tables(0).Rows(outerloopcount)("mode").ToString()
                                Dim cur_date = Date.Today.Date.ToShortDateString()
                                Dim Late_fee_date = CType(typeds.Tables(0).Rows(outerloopcount)("duedate"), Date).Date.ToShortDateString()
                                Late_fee = NEWLATEFEE(plan, mode_val, cur_date, Late_fee_date, typeds.Tables(0).Rows(outerloopcount)("premium").ToString())
                                typeds.Tables(0).Rows(outerloopcount)("LateFee") = Late_fee.LateFee_val
                                typeds.Tables(0).Rows(outerloopcount)("ValidUpto") = Late_fee.ValidUpto
                            Next
                        End If
                    End If
                End If
            End If
            ' Returns the query result together with any late-fee columns added above.
            Return typeds
        Catch ex As Exception
            ' After the message box the function reaches its end without a Return, so the caller
            ' receives Nothing.
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        End Try
    End Function

End Class
