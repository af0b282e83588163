' Formats and checks phone numbers, escapes text for a URL, and reads or merges template, message,
' address-book and appointment data through the shared Connection plus the DFirst and DSecond
' helpers. Caller-supplied ids pass through NumericCriterion or NumericListCriterion before being
' joined into query criteria, so non-numeric text throws instead of reaching the SQL. The
' due-report path runs in a fixed order: fillmultipleduereport reads policies, calls
' multipleduedelete to empty the multipledue table, expands each policy into due dates, and hands
' them to multipledueinsert. Most methods swallow exceptions, so a failure usually shows up as
' Nothing, False or an unchanged table.
Imports AgentObjects
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Ionic.Utils.Zip
Imports System.IO
Imports System.Data.OleDb

Partial Public Class AgentUtilities
    ''' <summary>
    ''' Rewrites a comma- or line-separated list into +91 form. Each piece has spaces removed and
    ''' only its digits kept, and the digit count decides the shape. For example, "098765 43210"
    ''' gives 11 digits starting with 0, so it becomes "+919876543210". A piece that fits no rule is
    ''' returned as typed, without its spaces. Pieces are joined with ", ", which is the separator
    ''' ValidateMobile expects.
    ''' </summary>
    Public Function SuggestMobile(ByVal Mobile As String) As String
        Dim i As Long
        Dim j As Long
        Dim mstr() As String
        Dim mfstr As String = ""
        Dim mfm As String = ""
        ' Line breaks become separators, so a pasted multi-line list splits the same way as a
        ' comma list.
        Mobile = Replace(Mobile, vbCrLf, ", ")
        mstr = Split(Replace(Mobile, " ", ""), ",")
        For i = LBound(mstr) To UBound(mstr)
            If i <> LBound(mstr) Then
                mfm = mfm + ", "
            End If
            mfstr = ""
            For j = 1 To Len(mstr(i))
                If IsNumeric(Mid(mstr(i), j, 1)) Then
                    mfstr = mfstr + Mid(mstr(i), j, 1)
                End If
            Next
            ' A 12-digit value already starting with 91 only needs the plus sign. An 11-digit
            ' value drops its leading 0 before 91 is added.
            If Len(mfstr) = 12 And Left(mfstr, 2) = "91" Then
                mfm = mfm + "+" + mfstr
            ElseIf Len(mfstr) = 11 And Left(mfstr, 1) = "0" Then
                mfm = mfm + "+91" + Microsoft.VisualBasic.Right(mfstr, 10)
            ElseIf Len(mfstr) = 10 Then
                mfm = mfm + "+91" + mfstr
            Else
                mfm = mfm + mstr(i)
            End If
        Next
        SuggestMobile = mfm
    End Function
    ''' <summary>
    ''' Accepts only the shape SuggestMobile produces: every piece exactly 13 characters, starting
    ''' with "+91", with characters 2 to 13 numeric. Blank input, an empty piece left by a trailing
    ''' comma, or any single bad piece gives False.
    ''' </summary>
    Public Function ValidateMobile(ByVal Mobile As String) As Boolean
        Dim i As Long
        Dim mstr() As String
        mstr = Split(Replace(Mobile, ", ", ","), ",")
        If Len(Trim(Mobile)) <> 0 Then
            For i = LBound(mstr) To UBound(mstr)
                If Len(Trim(mstr(i))) = 0 Then
                    ValidateMobile = False
                    Exit Function
                ElseIf Len(mstr(i)) <> 13 Then
                    ValidateMobile = False
                    Exit Function
                ElseIf Left(mstr(i), 3) <> "+91" Then
                    ValidateMobile = False
                    Exit Function
                ElseIf Not IsNumeric(Mid(mstr(i), 2, 12)) Then
                    ValidateMobile = False
                    Exit Function
                End If
            Next
            ValidateMobile = True
        Else
            ValidateMobile = False
        End If
    End Function
    ''' <summary>
    ''' Percent-encodes every character except ASCII letters and digits as two hex digits of its
    ''' code. A literal % is first swapped for the token "vbPr", so it is sent as letters and not
    ''' re-encoded. CR is dropped and LF becomes the text "vbLf". Afterwards, encoded dot, comma and
    ''' ampersand get an encoded backslash in front. For example, "A.b" becomes "A%5C%2Eb" and "a b"
    ''' becomes "a%20b".
    ''' </summary>
    Public Function URLEncode(ByVal input_url As String) As String
        Dim my_str As String
        Dim my_char As String
        Dim i As Long
        my_str = ""
        input_url = input_url.Replace("%", "vbPr")
        For i = 1 To Len(input_url)
            my_char = Mid(input_url, i, 1)
            If my_char <> vbCr And my_char <> vbLf Then
                If InStr("0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(my_char)) = 0 Then
                    my_char = "%" & Right("0" & Hex(Asc(my_char)), 2)
                End If
            Else
                my_char = IIf(my_char = vbLf, "vbLf", "")
            End If
            my_str = my_str & my_char
        Next
        my_str = my_str.Replace("%2E", "%5C%2E")
        my_str = my_str.Replace("%2C", "%5C%2C")
        my_str = my_str.Replace("%26", "%5C%26")
        URLEncode = my_str
    End Function
    ''' <summary>
    ''' Returns column 1 of the first row whose column 0 contains mnum, ignoring case, or "" when no
    ''' row matches. Because InStr finds an empty mnum at position 1, an empty mnum matches the
    ''' first row. Any exception leaves the result as Nothing.
    ''' </summary>
    Public Function getmergemsg(ByVal mnum As String, ByVal marray As String(,)) As String
        Dim mstr As String = ""
        Dim i As Integer
        Try
            For i = 0 To UBound(marray)
                If InStr(marray(i, 0), mnum, CompareMethod.Text) > 0 Then
                    mstr = marray(i, 1)
                    Exit For
                Else
                    mstr = ""
                End If
            Next i
            getmergemsg = mstr
        Catch ex As Exception
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Returns AP_TIME from the first APPOINT row dated today and ignores any later rows. If there
    ''' is no row or an error occurs, the result stays Nothing.
    ''' </summary>
    Public Function getapptime()
        Dim cmd As New OleDbCommand
        Dim rd As OleDbDataReader
        Dim mstr As String = ""
        Try
            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            ' Today's date is embedded as an Access #date# literal using its default string form.
            cmd.CommandText = "select * from APPOINT where AP_DATE=#" & Date.Today & "#"
            cmd.Connection = Connection
            rd = cmd.ExecuteReader()
            Do While rd.Read()
                mstr = rd("AP_TIME")
                getapptime = mstr
                Exit Do
            Loop
            rd.Close()
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' True only when the given table holds a non-empty TemplatePath for the numeric TemplateID and
    ''' that file exists on disk. A non-numeric id throws in NumericCriterion and jumps to exi, so
    ''' the result is False.
    ''' </summary>
    Public Function checkblissdb(ByVal [id] As String, ByVal tblname As String) As Boolean
        Dim mstr As String = ""
        Dim mstr1 As String = ""
        mstr1 = ""
        Try
            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            Dim criteria As String = "TemplateID=" & NumericCriterion([id])
            ' IIf evaluates both branches, so DFirst runs twice whether or not the value is null.
            mstr1 = IIf(IsDBNull(DFirst("TemplatePath", tblname, criteria)), "", DFirst("TemplatePath", tblname, criteria))
            If mstr1 <> "" Then
                If FileIO.FileSystem.FileExists(mstr1) Then
                    checkblissdb = True
                Else
                    checkblissdb = False
                End If
            Else
                checkblissdb = False
            End If
        Catch ex As Exception
            GoTo exi
        End Try
        Exit Function
exi:
    End Function
    ''' <summary>
    ''' Copies the input without any "&lt;" or "&gt;" characters. The GoTo skips the Append for
    ''' those characters, and empty input gives "".
    ''' </summary>
    Public Function StripAngleBrackets(ByVal input As String)
        Dim i As Integer
        Dim s As New Text.StringBuilder
        For i = 0 To input.Length - 1
            If input(i) = ">" Or input(i) = "<" Then
                GoTo en
            End If
            s.Append(input(i))
en:
        Next
        Return s.ToString
    End Function
    ''' <summary>
    ''' Next RID for a group: the current maximum plus one, or 1 when the group has no rows (a null
    ''' maximum becomes 0). For example, a maximum of 7 gives 8. On an exception, nothing is
    ''' returned.
    ''' </summary>
    Public Function getrid(ByVal id As String)
        Try
            Dim rid As Object
            Dim criteria As String = "groupid=" & NumericCriterion([id])
            rid = IIf(IsDBNull(DFirst("max(RID)", "addressbook", criteria)), 0, DFirst("max(RID)", "addressbook", criteria))
            If rid = 0 Then
                getrid = 1
                Exit Function
            Else
                rid = Val(rid) + 1
                Return rid
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns "TEMPLATE" when that table holds the TemplateID and "CUSTOMTEMPLATE" otherwise. If
    ''' DSecond returns Nothing, the function returns Nothing.
    ''' </summary>
    Public Function gettablename(ByVal [id] As String)
        Dim ds As New DataSet
        Try
            ds = DSecond("*", "TEMPLATE", "TemplateID=" & NumericCriterion([id]))
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return "TEMPLATE"
                Else
                    Return "CUSTOMTEMPLATE"
                End If
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Chooses MESSAGELIB when it has rows for the category, optionally limited to a comma list of
    ''' message ids. Otherwise it chooses CUSTOMMESSAGE.
    ''' </summary>
    Public Function getmsgtablename(ByVal cid As String, Optional ByVal mid As String = "")
        Dim ds As New DataSet
        Dim mstr As String = ""
        Try
            mstr = "categoryid = " & NumericCriterion(cid)
            If Len(mid) <> 0 Then
                ' For example, cid "2" and mid "3,5" give "categoryid = 2 and MESSAGEID in (3,5)".
                ' Each listed id is checked as numeric first.
                mstr = mstr & " and MESSAGEID in (" & NumericListCriterion(mid) & ")"
            End If
            ds = DSecond("*", "MESSAGELIB", mstr)
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return "MESSAGELIB"
                Else
                    Return "CUSTOMMESSAGE"
                End If
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Overwrites the listed columns of each ds row with the Template row that has the same
    ''' TemplateID. flag is the whole criterion passed to DSecond. ds is changed in place and also
    ''' returned, and when several Template rows match, the last one wins.
    ''' </summary>
    Public Function filltemplate(ByRef ds As DataSet, ByVal flag As String)
        Dim ds1 As New DataSet
        Dim i As Integer
        Dim j As Integer
        Try
            ds1 = DSecond("*", "Template", flag)
            If Not ds1 Is Nothing Then
                If ds1.Tables(0).Rows.Count > 0 Then
                    For i = 0 To ds.Tables(0).Rows.Count - 1
                        For j = 0 To ds1.Tables(0).Rows.Count - 1
                            If ds.Tables(0).Rows(i)("TemplateID") = ds1.Tables(0).Rows(j)("TemplateID") Then
                                ds.Tables(0).Rows(i)("TemplateName") = ds1.Tables(0).Rows(j)("TemplateName")
                                ds.Tables(0).Rows(i)("TemplateDS") = ds1.Tables(0).Rows(j)("TemplateDS")
                                ds.Tables(0).Rows(i)("TemplatePath") = ds1.Tables(0).Rows(j)("TemplatePath")
                                ds.Tables(0).Rows(i)("OptionalPWD") = ds1.Tables(0).Rows(j)("OptionalPWD")
                                ds.Tables(0).Rows(i)("AdditionalInfo") = ds1.Tables(0).Rows(j)("AdditionalInfo")
                                ds.Tables(0).Rows(i)("MobileField") = ds1.Tables(0).Rows(j)("MobileField")
                                ds.Tables(0).Rows(i)("TempMessage") = ds1.Tables(0).Rows(j)("TempMessage")
                                ds.Tables(0).Rows(i)("MobileFieldType") = ds1.Tables(0).Rows(j)("MobileFieldType")
                                ds.Tables(0).Rows(i)("REMOVEDUPLICATE") = ds1.Tables(0).Rows(j)("REMOVEDUPLICATE")
                                ds.Tables(0).Rows(i)("Condition") = ds1.Tables(0).Rows(j)("Condition")
                                ds.Tables(0).Rows(i)("Flag") = ds1.Tables(0).Rows(j)("Flag")
                            End If
                        Next j
                    Next i
                End If
            End If
            filltemplate = ds
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Merges the category's MESSAGELIB rows into ds. A row with a matching MESSAGEID is
    ''' overwritten, and a row with no match is added at the end.
    ''' </summary>
    Public Function fillmessage(ByRef ds As DataSet, ByVal cid As String)
        Dim ds1 As New DataSet
        Dim i As Integer
        Dim j As Integer
        Try
            ds1 = DSecond("*", "MESSAGELIB", "CATEGORYID=" & NumericCriterion([cid]))
            Dim flg As Boolean = True
            If Not ds1 Is Nothing Then
                If ds1.Tables(0).Rows.Count > 0 Then
                    For i = 0 To ds1.Tables(0).Rows.Count - 1
                        flg = True
                        For j = 0 To ds.Tables(0).Rows.Count - 1
                            If ds1.Tables(0).Rows(i)("MESSAGEID") = ds.Tables(0).Rows(j)("MESSAGEID") Then
                                ds.Tables(0).Rows(j)("CATEGORYID") = ds1.Tables(0).Rows(i)("CATEGORYID")
                                ds.Tables(0).Rows(j)("MESSAGEID") = ds1.Tables(0).Rows(i)("MESSAGEID")
                                ds.Tables(0).Rows(j)("MESSAGETEXT") = ds1.Tables(0).Rows(i)("MESSAGETEXT")
                                flg = False
                                Exit For
                            End If
                        Next j
                        If flg = True Then
                            ds.Tables(0).Rows.Add()
                            ' When the inner loop ends without Exit For, j equals the row count
                            ' before Add, which is the new row's index. For example, ds with 2
                            ' unmatched rows gives j = 2.
                            ds.Tables(0).Rows(j)("CATEGORYID") = ds1.Tables(0).Rows(i)("CATEGORYID")
                            ds.Tables(0).Rows(j)("MESSAGEID") = ds1.Tables(0).Rows(i)("MESSAGEID")
                            ds.Tables(0).Rows(j)("MESSAGETEXT") = ds1.Tables(0).Rows(i)("MESSAGETEXT")
                        End If
                    Next i
                End If
            End If
            fillmessage = ds
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Next message id for the current categoryid member: the maximum MESSAGEID plus one, returned
    ''' as text. A category with no messages gives a null maximum, Val turns it into 0, and the
    ''' first id becomes 1.
    ''' </summary>
    Public Function getmsgid()
        Dim cmd As New OleDbCommand
        Dim rd As OleDbDataReader
        Dim mstr As String = ""
        Dim msgid As String = ""
        Try
            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            cmd.CommandText = "Select max(MESSAGEID) from MESSAGELIB where CATEGORYID=" & NumericCriterion(categoryid)
            cmd.Connection = Connection
            rd = cmd.ExecuteReader()
            Do While rd.Read()
                msgid = rd(0).ToString
            Loop
            rd.Close()
            msgid = Val(msgid) + 1
            getmsgid = msgid
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Resets the three flags, then sets each one if any distinct CUSTOMTEMPLATE path flagged A, D
    ''' or C contains its database file name, ignoring case. A path is tested against the names in
    ''' order, and only the first match sets a flag.
    ''' </summary>
    Public Sub configuretabssetting()
        Dim ds As New DataSet
        Dim i As Integer
        Try
            isagent = False
            isdo = False
            isclia = False
            ds = DSecond("Distinct(Templatepath)", "CUSTOMTEMPLATE", "Flag in('A' ,'D','C')")
            ' A non-zero row count converts to True.
            If ds.Tables(0).Rows.Count Then
                For i = 0 To ds.Tables(0).Rows.Count - 1
                    If Not IsDBNull(ds.Tables(0).Rows(i)("Templatepath")) Then
                        If InStr(CStr(ds.Tables(0).Rows(i)("Templatepath")), "LIC.mdb", CompareMethod.Text) <> 0 Then
                            isagent = True
                        ElseIf InStr(CStr(ds.Tables(0).Rows(i)("Templatepath")), "LicDO.mdb", CompareMethod.Text) <> 0 Then
                            isdo = True
                        ElseIf InStr(CStr(ds.Tables(0).Rows(i)("Templatepath")), "LICCLIA.mdb", CompareMethod.Text) <> 0 Then
                            isclia = True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the multipledue table from policies that match cond, listing every due date up to
    ''' val2. Each policy's nextprem is stepped back one period and then forward: Y is 12 months, H
    ''' is 6, Q is 3, and M or P is 1. Stepping back first makes nextprem itself the first stored
    ''' date.
    ''' </summary>
    Public Sub fillmultipleduereport(ByVal val2 As String, ByVal mode As String, ByVal pwd As String, ByVal cond As String)
        Dim i As Integer
        Dim msg As String = ""
        Dim mstr As String = ""
        Dim j As Integer = 0
        Dim ds1 As New DataSet
        Dim ds2 As New DataSet
        Dim dt As Date

        Try
            ds1 = gettabledata("policy_no,payment,nextprem,premenddt", "policies", cond, mode, pwd)
            ' The clear runs before multipledue is read into ds2, so ds2 starts without old rows
            ' and j, starting at 0, follows each added row.
            multipleduedelete(mode, pwd)
            ds2 = gettabledata("*", "multipledue", "", mode, pwd)
            If ds1.Tables(0).Rows.Count Then
                For i = 0 To ds1.Tables(0).Rows.Count - 1
                    If Not IsDBNull(ds1.Tables(0).Rows(i)("nextprem")) Then
                        If ds1.Tables(0).Rows(i)("Payment") = "Y" Then
                            dt = DateAdd("m", -12, ds1.Tables(0).Rows(i)("nextprem"))
                        ElseIf ds1.Tables(0).Rows(i)("Payment") = "H" Then
                            dt = DateAdd("m", -6, ds1.Tables(0).Rows(i)("nextprem"))
                        ElseIf ds1.Tables(0).Rows(i)("Payment") = "Q" Then
                            dt = DateAdd("m", -3, ds1.Tables(0).Rows(i)("nextprem"))
                        ElseIf ds1.Tables(0).Rows(i)("Payment") = "M" Or ds1.Tables(0).Rows(i)("Payment") = "P" Then
                            dt = DateAdd("m", -1, ds1.Tables(0).Rows(i)("nextprem"))
                        End If
                        ' A due date later than val2 is not stored. Example: quarterly, nextprem
                        ' in month 3, val2 in month 8 gives months 3 and 6.
                        While dt <= CDate(val2)
                            ' Stops once the last stored date equals PremEndDt, so the end date is
                            ' kept but nothing after it. A start that already equals PremEndDt
                            ' stores nothing.
                            If dt = ds1.Tables(0).Rows(i)("PremEndDt") Then
                                Exit While
                            Else
                                ds2.Tables(0).Rows.Add()
                                ds2.Tables(0).Rows(j)("policy_no") = ds1.Tables(0).Rows(i)("policy_no")
                                If ds1.Tables(0).Rows(i)("Payment") = "Y" Then
                                    ds2.Tables(0).Rows(j)("DueDate") = DateAdd("m", 12, dt)
                                ElseIf ds1.Tables(0).Rows(i)("Payment") = "H" Then
                                    ds2.Tables(0).Rows(j)("DueDate") = DateAdd("m", 6, dt)
                                ElseIf ds1.Tables(0).Rows(i)("Payment") = "Q" Then
                                    ds2.Tables(0).Rows(j)("DueDate") = DateAdd("m", 3, dt)
                                ElseIf ds1.Tables(0).Rows(i)("Payment") = "M" Or ds1.Tables(0).Rows(i)("Payment") = "P" Then
                                    ds2.Tables(0).Rows(j)("DueDate") = DateAdd("m", 1, dt)
                                End If
                                dt = ds2.Tables(0).Rows(j)("DueDate")
                                If dt > CDate(val2) Then
                                    ' The row just added lies past val2, so it is removed and j is
                                    ' not advanced.
                                    ds2.Tables(0).Rows.RemoveAt(j)
                                    Exit While
                                End If
                                j = j + 1
                            End If
                        End While
                    End If
                Next
            End If
            multipledueinsert(ds2, mode, pwd)
        Catch ex As Exception
            ' The jump leaves the Try block, so Finally still disposes both datasets first.
            GoTo exi
        Finally
            ds1.Dispose()
            ds2.Dispose()
        End Try
exi:
    End Sub
    ''' <summary>
    ''' Opens exlaccesscon through excelaccesscon when it is closed, passing "Excel" for that mode
    ''' and "Access" for any other. It then inserts each row's policy_no and DueDate as positional
    ''' parameters. An error stops the remaining inserts and is shown in a message box.
    ''' </summary>
    Public Function multipledueinsert(ByVal ds_2 As DataSet, ByVal mode As String, ByVal pwd As String)
        Dim excmd1 As New OleDbCommand
        Dim i As Integer
        Try
            If exlaccesscon.State = Data.ConnectionState.Closed Then
                excelaccesscon(path, IIf(mode = "Excel", "Excel", "Access"), pwd)
                exlaccesscon.Open()
            End If
            For i = 0 To ds_2.Tables(0).Rows.Count - 1
                excmd1.CommandText = "Insert into multipledue values(?,?)"
                ' The command object is reused for every row, so old parameters must be cleared or
                ' they would pile up.
                excmd1.Parameters.Clear()
                excmd1.Parameters.AddWithValue("?", ds_2.Tables(0).Rows(i)("policy_no"))
                excmd1.Parameters.AddWithValue("?", ds_2.Tables(0).Rows(i)("DueDate"))
                excmd1.Connection = exlaccesscon
                excmd1.ExecuteNonQuery()
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        End Try
    End Function
    ''' <summary>
    ''' Throws ArgumentException for Nothing or non-numeric text and returns the value unchanged
    ''' otherwise. Only numeric text is therefore joined into the criteria strings.
    ''' </summary>
    Private Function NumericCriterion(ByVal value As String) As String
        If value Is Nothing OrElse Not IsNumeric(value) Then
            Throw New ArgumentException("Value must be numeric.", "value")
        End If
        Return value
    End Function
    ''' <summary>
    ''' Checks each comma-separated part with NumericCriterion and returns the original list. An
    ''' empty string splits into one empty part and throws.
    ''' </summary>
    Private Function NumericListCriterion(ByVal value As String) As String
        For Each part As String In Split(value, ",")
            NumericCriterion(part)
        Next
        Return value
    End Function
    ''' <summary>
    ''' Deletes every row of multipledue on the same connection multipledueinsert uses, opening it
    ''' first if needed. Errors are ignored.
    ''' </summary>
    Public Function multipleduedelete(ByVal mode As String, ByVal pwd As String)
        Dim excmd1 As New OleDbCommand
        Try
            If exlaccesscon.State = Data.ConnectionState.Closed Then
                excelaccesscon(path, IIf(mode = "Excel", "Excel", "Access"), pwd)
                exlaccesscon.Open()
            End If
            excmd1.CommandText = "delete from multipledue"
            excmd1.Connection = exlaccesscon
            excmd1.ExecuteNonQuery()
        Catch ex As Exception
        End Try
    End Function
End Class
