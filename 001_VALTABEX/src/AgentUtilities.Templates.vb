Partial Public Class AgentUtilities

    ''' <summary>
    ''' Runs the same per-template queries as gettemplatedata_preview, but with raw column names
    ''' instead of display aliases. It then returns, as a string array, the values of the column
    ''' named in MobileField, merged by getspecificcoldatamerge. Duplicates are removed when
    ''' REMOVEDUPLICATE is "True". It relies on templateid_val and the shared date range being set
    ''' beforehand.
    ''' </summary>
    Function gettemplatedata(ByVal ds As DataSet, ByVal mode As String) As Array
        Dim result() As String
        ' Filter handed to fillmultipleduereport for templates 31 to 33 before their main query
        ' runs.
        Dim multipleduewhere As String
        Dim fieldlist As String = ""
        Dim whereclause As String = ""
        ' Stays an empty DataSet if mode matches neither branch, and is still passed to
        ' getspecificcoldatamerge.
        Dim ds1 As New DataSet
        Dim dv1 As DataView
        Try
            path = ds.Tables(0).Rows(0).Item("TemplatePath")
            If templateid_val = 1 Then
                fieldlist = "policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.NEXTPREM,policies.premium, policies.payment,policies.AGCODE"
                ' Same condition as preview template 1; the selected columns are unaliased, so
                ' column names such as mobileno and NEXTPREM come through unchanged.
                whereclause = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and  policies.nextprem >= Cdate('" & fromduedate & "') And policies.nextprem <= Cdate('" & toduedate & "') order by policies.NEXTPREM,policies.familycode,policies.perscode asc  "
            ElseIf templateid_val = 2 Then
                fieldlist = "policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.NEXTPREM,policies.premium, policies.payment,policies.agcode"
                ' Premiums due on toduedate or up to 180 days before it; one due 30 days earlier
                ' gives 30 and is kept.
                whereclause = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and datediff('d',policies.nextprem,'" & toduedate & "') between 0 and 180 order by policies.NEXTPREM,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 3 Then
                fieldlist = "policies.perscode,policies.payment,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,sb.sb_duedate,sb.sb_amount,policies.agcode"
                whereclause = "client.perscode=policies.perscode and policies.familycode=client.familycode and pflag<>'D' and  cflag<>'D' and policies.policy_no=sb.policy_no   and   sb_duedate >= Cdate('" & fromduedate & "') AND sb_duedate <= Cdate('" & toduedate & "') order by sb.sb_duedate,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 4 Then
                fieldlist = "policies.payment,policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.matdt,policies.matamt,policies.agcode"
                whereclause = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and client.cflag<>'D' and   policies.matdt >= Cdate('" & fromduedate & "') AND policies.matdt <= Cdate('" & toduedate & "') order by policies.matdt,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 5 Then  'PRE_50
                fieldlist = "policies.perscode,policies.familycode,policies.plan,policies.term,policies.sum,policies.policy_no,client.name,client.mobileno,policies.NEXTPREM,policies.premium, policies.payment,policies.agcode"
                ' More than 180 days overdue and fewer than lapsedyrs year boundaries old, the
                ' range that follows template 2.
                whereclause = "client.perscode=policies.perscode and policies.familycode=client.familycode and policies.pflag<>'D' and cflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and datediff('d',policies.nextprem,'" & toduedate & "') > 180  and datediff('yyyy',policies.nextprem,'" & toduedate & "') < " & lapsedyrs & "  order by policies.NEXTPREM,policies.familycode,policies.perscode asc"
            ElseIf templateid_val = 6 Then
                fieldlist = "PART_NAME,perscode,familycode,name,mobileno,email,mar_dt"
                whereclause = "cflag<>'D' and mar_dt is not null and " & daymonthbetween("mar_dt") & " order by Format(mar_dt,'dd/MM'),familycode,perscode asc"
            ElseIf templateid_val = 7 Then
                fieldlist = "perscode,familycode,name,mobileno,email,dob_a"
                whereclause = "cflag<>'D' and dob_a is not null and  " & daymonthbetween("dob_a") & " order by Format(dob_a,'dd/MM'),familycode,perscode asc"
            ElseIf templateid_val = 8 Then 'INVESTMENT
                ' TELNO is renamed MOBILENO in the first SELECT. A UNION takes its column names
                ' from the first SELECT, so the appended family rows also come out under MOBILENO.
                fieldlist = "NAME, TELNO as MOBILENO, I_TYPE, FDNO, COMPNAME, DOD, TERM, DOM, AMTDEP, MATAMT"
                whereclause = "DOM >= Cdate('" & fromduedate & "') AND DOM <= Cdate('" & toduedate & "') union (select NAME, FAMILY.MOBILENO as TELNO, I_TYPE, FDNO, COMPNAME, DOD, TERM, DOM, AMTDEP, MATAMT from (OTHINVESTFAMILY inner join FAMILY on OTHINVESTFAMILY.FAMILYCODE=FAMILY.FAMILYCODE) inner join CLIENT on OTHINVESTFAMILY.PERSCODE=CLIENT.PERSCODE AND OTHINVESTFAMILY.FAMILYCODE=CLIENT.FAMILYCODE where  MONTH(DOM)=" & Month(Date.Today) & " AND YEAR(DOM)=" & Year(Date.Today) & ") order by DOM asc"
            ElseIf templateid_val = 9 Then 'CLIENT BDAY
                fieldlist = "familycode,perscode,name,mobileno"
                ' Empty condition: all rows are returned, with name ordering added to the table
                ' argument below.
                whereclause = ""
            ElseIf templateid_val = 10 Or templateid_val = 20 Then
                fieldlist = "policies.plan,policies.term,policies.policy_no,policies.agcode,policies.name,policies.NEXTPREM, policies.premium, policies.payment,policies.mobileno"
                whereclause = "policies.pflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null and  policies.nextprem >= Cdate('" & fromduedate & "') And policies.nextprem <= Cdate('" & toduedate & "') order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 11 Or templateid_val = 21 Then
                fieldlist = "policies.plan,policies.term,policies.policy_no,policies.agcode,policies.name,policies.NEXTPREM, policies.premium, policies.payment,policies.mobileno"
                whereclause = "policies.pflag<>'D' and policies.PAYMENT <> 'S' and policies.STAT_CD <> 'R' and policies.nextprem is not null  and datediff('d',policies.nextprem,'" & toduedate & "') between 0 and 180  order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 12 Or templateid_val = 22 Then 'SINGLE BONUS AGENCY WISE
                fieldlist = "policies.plan,policies.term,policies.policy_no,policies.agcode,policies.name,policies.mobileno,sb.sb_duedate,sb.sb_amount"
                whereclause = "policies.pflag<>'D' and policies.policy_no=sb.policy_no and  sb_duedate>= Cdate('" & fromduedate & "') AND sb_duedate<= Cdate('" & toduedate & "') order by sb.sb_duedate,policies.agcode,policies.name asc"
            ElseIf templateid_val = 13 Or templateid_val = 23 Then 'MATURITIES AGENCYWISE
                fieldlist = "policies.plan,policies.name, policies.term, policies.policy_no,policies.agcode, policies.matdt,policies.matamt,policies.mobileno"
                whereclause = "policies.pflag<>'D' and policies.matdt>=Cdate('" & fromduedate & "') AND policies.matdt<=Cdate('" & toduedate & "') order by policies.matdt,policies.agcode,policies.name asc"
            ElseIf templateid_val = 14 Or templateid_val = 24 Then
                fieldlist = "policies.policy_no,policies.agcode,policies.name, policies.plan, policies.term,policies.mobileno"
                ' The overdue threshold is 15, 60 or 180 days depending on the plan list. For
                ' example, plan 153 at 20 days past toduedate qualifies; a plan outside both lists
                ' needs more than 180.
                whereclause = "(policies.PAYMENT <> 'S') AND (policies.PACODE IS NULL) and (policies.PAYMENT <> 'P') AND (policies.PACODE IS NULL) and (policies.STAT_CD <> 'R') and (policies.STAT_CD <> 'T') and (policies.pflag <> 'D') and datediff('d',policies.nextprem,CDate('" & toduedate & "')) > iif(policies.plan in (153,164,177,190),15,iif(policies.plan in (140,172,173,180,181,187,188,901,191,193,194,197,902),60,180)) order by policies.NEXTPREM,policies.agcode,policies.name asc"
            ElseIf templateid_val = 15 Or templateid_val = 25 Then
                ' Templates 15 and 16 need only the name and number, so no agency code or date is
                ' selected.
                fieldlist = "name,mobileno"
                whereclause = "MarriageDate is not null and " & daymonthbetween("MarriageDate") & " order by Format(MARRIAGEDATE,'dd/MM'),name asc"
            ElseIf templateid_val = 16 Or templateid_val = 26 Then
                fieldlist = "name,mobileno"
                whereclause = "DOB is not null and " & daymonthbetween("DOB") & " order by Format(DOB,'dd/MM'),name asc"
            ElseIf templateid_val = 17 Or templateid_val = 27 Then
                fieldlist = "AGENCY_CD,NAME,TelNo,REN_DT"
                whereclause = "REN_DT is not null and REN_DT>=Cdate('" & fromduedate & "') and REN_DT<=Cdate('" & toduedate & "') order by REN_DT asc"
            ElseIf templateid_val = 18 Or templateid_val = 28 Then
                fieldlist = "name,TelNo,AGENCY_CD"
                whereclause = ""
            ElseIf templateid_val = 19 Or templateid_val = 29 Then 'ALL BROKER CUST
                fieldlist = "name,mobileno,agcode"
                whereclause = ""
            ElseIf templateid_val = 30 Then  'UNCODED DOCS
                ' Template 30 keeps the [Name] and [MobileNo] aliases, so its result columns are
                ' named that way.
                fieldlist = "HEADNAME As [Name],TELNOS_O as [MobileNo]"
                whereclause = ""
            ElseIf templateid_val = 31 Then  'MULTIPLE DUE REPORT
                multipleduewhere = "pflag <> 'D' and PAYMENT <> 'S' and STAT_CD <> 'R' and agcode in " & _
                   "(select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD)"
                ' Must run before the query built next, which joins MultipleDue on policy_no.
                fillmultipleduereport(toduedate, mode, ds.Tables(0).Rows(0).Item("OptionalPWD"), multipleduewhere)
                fieldlist = "policies.policy_no, policies.agcode,'F' & policies.familycode as FCode,client.name,MultipleDue.duedate,FAMILY.MOBILENO,policies.issue_dt, policies.nextprem, policies.plan, policies.term, policies.`sum`,trim(str(PREMIUM)) + iif(multipledue.duedate<=ADVPREM,' (A)','') as premium,  policies.branchno as Branch, policies.payment,policies.EPDB"
                whereclause = "policies.perscode = client.perscode AND policies.FAMILYcode = client.familycode AND policies.FAMILYcode = family.familycode and policies.policy_no=multipledue.policy_no and (policies.pflag <> 'D') and (policies.PAYMENT <> 'S')  and (client.cflag <> 'D')  and policies.agcode in " & _
                    "(select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD) and multipledue.duedate between CDate('" & fromduedate & "') and CDate('" & toduedate & "')"
            ElseIf templateid_val = 32 Or templateid_val = 33 Then  'MULTIPLE DUE REPORTOTHERS
                ' Templates 32 and 33 limit the filter to policies whose nextprem is at most one
                ' year boundary before fromduedate.
                multipleduewhere = "pflag <> 'D' and datediff('yyyy',policies.nextprem,'" & fromduedate & "') <= 1 and PAYMENT <> 'S' and agcode in " & _
                   "(select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD)"
                fillmultipleduereport(toduedate, mode, ds.Tables(0).Rows(0).Item("OptionalPWD"), multipleduewhere)
                fieldlist = "policies.policy_no, policies.agcode,  policies.name,policies.MOBILENO,MultipleDue.duedate, policies.plan, policies.term, policies.`sum`,trim(str(PREMIUM)) + iif(multipledue.duedate<=ADVPREM,' (A)','') as premium,policies.issue_dt,policies.nextprem,policies.branchno as Branch, policies.payment,policies.EPDB"
                whereclause = "policies.policy_no=multipledue.policy_no and (policies.pflag <> 'D') and (policies.PAYMENT <> 'S')  and policies.agcode in " & _
                    "(select DISTINCT AGENCY_CD from AGMAST ORDER BY AGENCY_CD) and multipledue.duedate between CDate('" & fromduedate & "') and CDate('" & toduedate & "')"
            ElseIf templateid_val = 34 Then
                ' Payments from comsnout whose DTOFPAY lies in the range; TOTAL adds the comsnout
                ' premium and late fee.
                fieldlist = "comsnout.DTOFPAY as [Date of Deposit], policies.AGCODE, policies.POLICY_NO as [Policy No], client.NAME as [Name of Policy Holder],client.mobileno as [MobileNo], comsnout.DUEDATE, policies.PAYMENT, policies.PREMIUM, comsnout.LATEFEE, (comsnout.premium + comsnout.latefee) as TOTAL, comsnout.DETAILS,comsnout.PTYPE"
                whereclause = "comsnout.policy_no = policies.policy_no and policies.perscode = client.perscode AND policies.FAMILYcode = client.familycode and policies.pflag<>'D' and client.cflag<>'D' and comsnout.DTOFPAY between CDate('" & fromduedate & "') and CDate('" & toduedate & "')"
            Else
                fieldlist = "*"
                ' Ids not listed here, including 35 to 37 that the preview handles, select every
                ' column with FirstString as the condition.
                whereclause = FirstString
            End If

            If mode = "Excel" Then
                ' InStr returns a position, and any nonzero position counts as True here.
                If InStr(whereclause, "#", CompareMethod.Text) Then
                    whereclause = whereclause.Replace("#", "'")
                End If

                ' Excel sheets are addressed as [name$], and no password is sent.
                ds1 = gettabledata(fieldlist, "[" & ds.Tables(0).Rows(0).Item("AdditionalInfo") & "$]", whereclause, mode, "")
            ElseIf mode = "Access" Then
                ' Templates with empty conditions carry their ORDER BY inside the table argument;
                ' every Access query is sent with the OptionalPWD password.
                ds1 = gettabledata(fieldlist, _
                    IIf(templateid_val = 9 Or templateid_val = 18 Or templateid_val = 19 Or templateid_val = 28 Or templateid_val = 29, _
                        ds.Tables(0).Rows(0).Item("AdditionalInfo") & " order by name asc", _
                         IIf(templateid_val = 30, ds.Tables(0).Rows(0).Item("AdditionalInfo") & " order by headname asc", _
                         ds.Tables(0).Rows(0).Item("AdditionalInfo"))), whereclause, mode, ds.Tables(0).Rows(0).Item("OptionalPWD"))

                ' Only the ungrouped overdue templates 2 and 5 get late-fee columns in this
                ' method.
                If templateid_val = 2 Or templateid_val = 5 Then
                    If (ds1.Tables(0).Rows.Count > 0) Then
                        ds1.Tables(0).Columns.Add("LateFee", System.Type.GetType("System.String"))
                        ds1.Tables(0).Columns.Add("ValidUpto", System.Type.GetType("System.DateTime"))
                        For j As Integer = 0 To ds1.Tables(0).Rows.Count - 1
                            Dim plan As String = ds1.Tables(0).Rows(j).Item("plan").ToString()
                            Dim payment As String = ds1.Tables(0).Rows(j).Item("payment").ToString()
                            Dim Today As String = Date.Today.Date.ToShortDateString()
                            ' Reads the raw NEXTPREM column, since this query has no [DueDate]
                            ' alias.
                            Dim duedate As String = CDate(ds1.Tables(0).Rows(j).Item("NEXTPREM")).Date.ToShortDateString()
                            Dim lateFeeAndValidUpto As LATEFEE = NEWLATEFEE(plan, payment, Today, duedate, ds1.Tables(0).Rows(j).Item("premium").ToString())
                            ds1.Tables(0).Rows(j).Item("LateFee") = lateFeeAndValidUpto.LateFee_val
                            ds1.Tables(0).Rows(j).Item("ValidUpto") = lateFeeAndValidUpto.ValidUpto

                        Next
                    End If

                End If
            End If

            ' Only the values of the column named in MobileField reach the returned array; the
            ' late-fee columns added above are not read here.
            result = getspecificcoldatamerge(ds1, ds.Tables(0).Rows(0).Item("MobileField"))
            ' The flag is compared as text, so only the exact string "True" triggers duplicate
            ' removal.
            If (ds.Tables(0).Rows(0).Item("REMOVEDUPLICATE") = "True") Then
                result = strArrRemoveDuplicate(result)
            End If
            ' Assigning to the function name sets the value that is returned.
            gettemplatedata = result


        Catch ex As Exception
            ' After the message box the function ends without assigning a result, so the caller
            ' receives Nothing.
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")

        End Try


    End Function

End Class
