Imports System.IO
Imports System.Data.SqlClient

Partial Public Class AgentUtilities


    ''' <summary>
    ''' Builds an N×2 array with one row per column of the first table. Slot 0 holds the column name
    ''' and slot 1 a type label: "Numeric", "Currency", "Date/Time" or "Text". The label is chosen
    ''' by the .NET type name. A column whose type matches none of the listed names, such as
    ''' Boolean, keeps Nothing in slot 1.
    ''' </summary>
    Function getexcelcol(ByVal ds As DataSet) As Array
        Dim colname(ds.Tables(0).Columns.Count - 1, 1) As String

        For i As Integer = 0 To ds.Tables(0).Columns.Count - 1
            colname(i, 0) = ds.Tables(0).Columns(i).ColumnName
            ' The comparison is on DataType.Name, the short CLR name such as "Int32" or "Double",
            ' not the full "System.Int32". Any new numeric type must be added by that short name.
            If ds.Tables(0).Columns(i).DataType.Name = "Double" Or ds.Tables(0).Columns(i).DataType.Name = "Integer" Or ds.Tables(0).Columns(i).DataType.Name = "long" Or ds.Tables(0).Columns(i).DataType.Name = "Number" Or ds.Tables(0).Columns(i).DataType.Name = "Int32" Or ds.Tables(0).Columns(i).DataType.Name = "Int64" Or ds.Tables(0).Columns(i).DataType.Name = "Int16" Or ds.Tables(0).Columns(i).DataType.Name = "Single" Then
                colname(i, 1) = "Numeric"
            ElseIf ds.Tables(0).Columns(i).DataType.Name = "Decimal" Then
                colname(i, 1) = "Currency"
            ElseIf ds.Tables(0).Columns(i).DataType.Name = "DateTime" Then
                colname(i, 1) = "Date/Time"
            ElseIf ds.Tables(0).Columns(i).DataType.Name = "String" Then
                colname(i, 1) = "Text"
            End If
        Next
        getexcelcol = colname
    End Function
    ''' <summary>
    ''' Returns the same N×2 shape as getexcelcol, but slot 0 holds a display caption in place of
    ''' the raw column name. Slot 1 is never filled here and stays Nothing. Names not in the list
    ''' keep their raw column name as the caption.
    ''' </summary>
    Function getfieldecelcol(ByVal ds As DataSet) As Array
        Dim colname(ds.Tables(0).Columns.Count - 1, 1) As String
        For i As Integer = 0 To ds.Tables(0).Columns.Count - 1
            colname(i, 0) = ds.Tables(0).Columns(i).ColumnName
            ' The list holds both "matamt" and "MATAMT" and maps both "NAME" and "name". Those
            ' spellings come from different source tables. Keep both when adding captions, because
            ' getrevfieldecelcol turns a caption back into one spelling or the other by template.
            If colname(i, 0) = "DESIG_CD" Then
                colname(i, 0) = "Designation"

            ElseIf colname(i, 0) = "plan" Then
                colname(i, 0) = "Plan"
            ElseIf colname(i, 0) = "term" Then
                colname(i, 0) = "Term"
            ElseIf colname(i, 0) = "policy_no" Then
                colname(i, 0) = "Policy no."
            ElseIf colname(i, 0) = "name" Then
                colname(i, 0) = "Client Name"
            ElseIf colname(i, 0) = "NEXTPREM" Then
                colname(i, 0) = "F.U.P. Date"
            ElseIf colname(i, 0) = "premium" Then
                colname(i, 0) = "Premium"
            ElseIf colname(i, 0) = "payment" Then
                colname(i, 0) = "Mode"
            ElseIf colname(i, 0) = "sum" Then
                colname(i, 0) = "Sum Assured"
            ElseIf colname(i, 0) = "matdt" Then
                colname(i, 0) = "Maturity Date"

            ElseIf colname(i, 0) = "matamt" Then
                colname(i, 0) = "Maturity Amount"
            ElseIf colname(i, 0) = "MATAMT" Then
                colname(i, 0) = "Maturity Amount"
            ElseIf colname(i, 0) = "DOM" Then
                colname(i, 0) = "Maturity Date"


            ElseIf colname(i, 0) = "I_TYPE" Then
                colname(i, 0) = "Investment Type"
            ElseIf colname(i, 0) = "FDNO" Then
                colname(i, 0) = "Number"
            ElseIf colname(i, 0) = "COMPNAME" Then
                colname(i, 0) = "Company Name"
            ElseIf colname(i, 0) = "NAME" Then
                colname(i, 0) = "Agent Name"
            ElseIf colname(i, 0) = "AGENCY_CD" Then
                colname(i, 0) = "Agency Code"
            ElseIf colname(i, 0) = "REN_DT" Then
                colname(i, 0) = "Renewal Date"
            ElseIf colname(i, 0) = "duedate" Then
                colname(i, 0) = "Due Date"
            End If
        Next
        getfieldecelcol = colname
    End Function

    ''' <summary>
    ''' Turns a display caption back into the column name used when reading rows. It is the reverse
    ''' of getfieldecelcol, plus extra captions such as "Total Premium", "GroupSum", "Late Fee" and
    ''' "Valid Upto". Any caption not listed comes back unchanged. For example, "Premium" gives
    ''' "premium", while an unknown "Remarks" gives "Remarks".
    ''' </summary>
    Function getrevfieldecelcol(ByVal DD As String) As String
        If DD = "Plan" Then
            getrevfieldecelcol = "plan"
        ElseIf DD = "Term" Then
            getrevfieldecelcol = "term"
        ElseIf DD = "Policy no." Then
            getrevfieldecelcol = "policy_no"
        ElseIf DD = "No. of policy" Then
            getrevfieldecelcol = "No of Policy"
        ElseIf DD = "Client Name" Then
            ' Template 8 selects upper-case NAME, MATAMT and DOM columns. For that template,
            ' "Client Name", "Maturity Amount" and "Maturity Date" resolve to those upper-case
            ' names. Every other template gets the lower-case policy columns.
            If templateid_val = 8 Then
                getrevfieldecelcol = "NAME"
            Else
                getrevfieldecelcol = "name"
            End If

        ElseIf DD = "F.U.P. Date" Then
            getrevfieldecelcol = "NEXTPREM"
        ElseIf DD = "Premium" Then
            getrevfieldecelcol = "premium"
        ElseIf DD = "Total Premium" Then
            getrevfieldecelcol = "premiumm"
        ElseIf DD = "GroupSum" Then
            getrevfieldecelcol = "summ"
        ElseIf DD = "Mode" Then
            getrevfieldecelcol = "payment"
        ElseIf DD = "Sum Assured" Then
            getrevfieldecelcol = "sum"
        ElseIf DD = "Investment Type" Then
            getrevfieldecelcol = "I_TYPE"
        ElseIf DD = "Number" Then
            getrevfieldecelcol = "FDNO"
        ElseIf DD = "Company Name" Then
            getrevfieldecelcol = "COMPNAME"
        ElseIf DD = "Maturity Amount" Then
            If templateid_val = 8 Then
                getrevfieldecelcol = "MATAMT"
            Else
                getrevfieldecelcol = "matamt"
            End If

        ElseIf DD = "Maturity Date" Then
            If templateid_val = 8 Then
                getrevfieldecelcol = "DOM"
            Else
                getrevfieldecelcol = "matdt"
            End If

        ElseIf DD = "Agent Name" Then
            getrevfieldecelcol = "NAME"
        ElseIf DD = "Agency Code" Then
            getrevfieldecelcol = "AGENCY_CD"
        ElseIf DD = "Renewal Date" Then
            getrevfieldecelcol = "REN_DT"
        ElseIf DD = "Due Date" Then
            getrevfieldecelcol = "duedate"
        ElseIf DD = "Date of Deposit" Then
            ' Only template 34 maps this caption to DTOFPAY. For any other template, no value is
            ' assigned, so the function returns Nothing.
            If templateid_val = 34 Then
                getrevfieldecelcol = "DTOFPAY"
            End If
        ElseIf DD = "Late Fee" Then
            ' LateFee and ValidUpto exist for templates 2 and 5 because getcusttemplatedata adds
            ' them for those two. Templates 36 and 37 are accepted here too. For any other
            ' template, the result is Nothing.
            If templateid_val = 2 Or templateid_val = 5 Or templateid_val = 36 Or templateid_val = 37 Then
                getrevfieldecelcol = "LateFee"
            End If
        ElseIf DD = "Valid Upto" Then
            If templateid_val = 2 Or templateid_val = 5 Or templateid_val = 36 Or templateid_val = 37 Then
                getrevfieldecelcol = "ValidUpto"
            End If
        Else
            ' Pass-through means captions that already equal a column name, or are not listed
            ' above, still reach the caller unchanged.
            getrevfieldecelcol = DD
        End If

    End Function

    ''' <summary>
    ''' Reads the whole delimited file. The first line supplies the column names. Each column is
    ''' then typed from its field values as Numeric, Date/Time or Text. The result is an N×2 array
    ''' of name and type, with N equal to the header's field count.
    ''' </summary>
    Public Function getcsvcolname(ByVal Input As String, ByVal seperator As String)
        Dim colname(,) As String, data(), tbl(), row() As String
        Try
            ' Declare variables.
            Dim sr As StreamReader
            Dim textstr As String
            'Open the file and return a Streamreader. 
            sr = New StreamReader(Input)
            textstr = sr.ReadToEnd()
            ' CRLF is folded to LF first, so splitting on LF alone handles both Windows and Unix
            ' line endings.
            textstr = textstr.Replace(vbCrLf, vbLf)
            tbl = textstr.Split(vbLf)
            sr.Close()
            ' The header line is typed along with the data lines, because the loop below starts at
            ' index 0.
            row = tbl(0).Split(seperator)
            If row.Length > 0 Then
                ReDim colname(row.Length - 1, 1)
                For i As Integer = 0 To tbl.Length - 1
                    ' Blank lines are passed over, and fields past the header's are not typed.
                    If tbl(i) = "" Then Continue For
                    ' Store current line.
                    data = tbl(i).Split(seperator)
                    ' Each non-blank line overwrites the types of the columns it has, so the last
                    ' line that reaches a column decides its type. With header "A,B" and a last
                    ' line "x,123", column B ends as Numeric. A short last line leaves the later
                    ' columns with the type set by an earlier, longer line.
                    For j As Integer = 0 To Math.Min(data.Length, row.Length) - 1
                        colname(j, 0) = row(j)

                        If IsNumeric(data(j)) Then
                            colname(j, 1) = "Numeric"
                        ElseIf IsDate(data(j)) Then
                            colname(j, 1) = "Date/Time"
                        Else
                            colname(j, 1) = "Text"
                        End If
                    Next
                Next
            Else
                ' A 1×1 empty array is the "no columns" result, and the Catch below returns the
                ' same thing. Callers cannot tell a failed read from an empty header by shape
                ' alone.
                ReDim colname(0, 0)

            End If


            getcsvcolname = colname
        Catch ex As Exception
            ReDim colname(0, 0)
            getcsvcolname = colname
        End Try
    End Function

    ''' <summary>
    ''' Extracts up to two columns from a delimited file. The key column is named by the first part
    ''' of the class-level colname ("key,name"). The name column is the second part and is read only
    ''' when namefield is non-empty. Returns an array of rows × 2 with the key in slot 0 and the
    ''' name in slot 1.
    ''' </summary>
    Public Function GetCsvData(ByVal Input As String, ByVal seperator As String)
        Dim i, ck, k As Integer
        Dim fields(), variable(), tbl(), headers(), csvdata As String
        Dim rowdata(,) As String
        Dim textstr As String = ""
        csvdata = ""
        Dim rowIndex As Integer = 0
        Dim sr As StreamReader
        Try
            ' colname and namefield are class-level state that the caller must set before this
            ' call. The local "variable" splits colname on commas into the two wanted header
            ' names.
            variable = colname.Split(",")

            'Open the file and return a Streamreader. 
            sr = New StreamReader(Input)

            textstr = sr.ReadToEnd()
            textstr = textstr.Replace(vbCrLf, vbLf)
            tbl = textstr.Split(vbLf)
            sr.Close()
            csvdata = tbl(0)
            headers = csvdata.Split(seperator)

            ' If no header matches, ck stays 0 and the first column is used as the key. The same
            ' holds for k and the name column.
            For i = 0 To headers.Length - 1

                If headers(i) = variable(0) Then

                    ck = i
                    Exit For
                End If
            Next
            For i = 0 To headers.Length - 1

                If namefield <> "" Then
                    If headers(i) = variable(1) Then

                        k = i
                        Exit For
                    End If
                End If
            Next

            ' The array is sized to the total line count, header included, so it always has at
            ' least one more row than can be filled. Rows skipped below also stay Nothing at the
            ' end. Callers must stop at the first Nothing key.
            ReDim rowdata(tbl.Length - 1, 1)
            For j As Integer = 1 To UBound(tbl)
                csvdata = tbl(j)

                fields = csvdata.Split(seperator)

                'insert data to rowdata
                If fields.Length > ck Then
                    ' Lines whose key field is empty are dropped without using a row. This also
                    ' drops the empty last element produced by a trailing newline.
                    If Not (fields(ck).Equals("")) Then
                        rowdata(rowIndex, 0) = IIf(fields(ck).Equals(""), "", fields(ck))
                        If fields.Length > k And namefield <> "" Then
                            rowdata(rowIndex, 1) = IIf(fields(k).Equals(""), "", fields(k))
                        End If
                        rowIndex = rowIndex + 1
                    End If
                End If

            Next
            GetCsvData = rowdata
        Catch ex As Exception
            ' After the message box the function falls through and returns Nothing, so callers
            ' must check for Nothing.
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        End Try

    End Function
    ''' <summary>
    ''' Same result shape as GetCsvData, but drawn from the first table of a DataSet. The key column
    ''' name comes from the colname parameter's first part. The name column comes from its second
    ''' part, read only when the class-level namefield is set. Column matching is exact, and an
    ''' unmatched name falls back to column 0.
    ''' </summary>
    Function getspecificcoldata(ByVal ds As DataSet, ByVal colname As String)

        Dim variable() As String
        variable = colname.Split(",")
        Dim k As Integer
        Dim ck As Integer
        Dim namenum As Integer
        If ds.Tables(0).Rows.Count > 0 Then
            For k = 0 To ds.Tables(0).Columns.Count - 1

                If ds.Tables(0).Columns(k).ColumnName = variable(0) Then

                    ck = k
                    Exit For
                End If
            Next
        End If

        If namefield <> "" Then
            If ds.Tables(0).Rows.Count > 0 Then
                For k = 0 To ds.Tables(0).Columns.Count - 1

                    If ds.Tables(0).Columns(k).ColumnName = variable(1) Then

                        namenum = k
                        Exit For
                    End If
                Next
            End If
        End If
        ' Sized to the row count, so rows skipped for a null or empty key leave Nothing entries at
        ' the end. With zero rows this is a zero-length array.
        Dim rowdata(ds.Tables(0).Rows.Count - 1, 1) As String
        Dim ij As Integer
        ij = 0
        For k = 0 To ds.Tables(0).Rows.Count - 1
            ' Rows are kept only when the key cell is neither DBNull nor an empty string, and kept
            ' rows are packed from index 0 by ij.
            If Not (IsDBNull(ds.Tables(0).Rows(k).Item(ck)) Or ds.Tables(0).Rows(k).Item(ck).Equals("")) Then
                rowdata(ij, 0) = IIf(IsDBNull(ds.Tables(0).Rows(k).Item(ck)), "", ds.Tables(0).Rows(k).Item(ck))
                If namefield <> "" Then
                    rowdata(ij, 1) = IIf(IsDBNull(ds.Tables(0).Rows(k).Item(namenum)), "", ds.Tables(0).Rows(k).Item(namenum))
                End If

                ij = ij + 1
            End If

        Next

        getspecificcoldata = rowdata

    End Function

    ''' <summary>
    ''' Returns a one-dimensional array of the non-empty values from one column. The column is
    ''' chosen case-insensitively by the first part of colname, and each value is cut at its first
    ''' comma. For example, "9812345678,9876543210" yields "9812345678". getcusttemplatedata uses
    ''' this to produce its final list.
    ''' </summary>
    Function getspecificcoldatamerge(ByVal ds As DataSet, ByVal colname As String)

        Dim variable() As String
        variable = colname.Split(",")
        Dim k As Integer
        Dim ck As Integer
        If ds.Tables(0).Rows.Count > 0 Then
            For k = 0 To ds.Tables(0).Columns.Count - 1

                If ds.Tables(0).Columns(k).ColumnName.ToUpper = variable(0).ToUpper Then

                    ck = k
                    Exit For
                End If
            Next
        End If

        Dim rowdata(0) As String
        Dim ij As Integer
        ij = 0
        For k = 0 To ds.Tables(0).Rows.Count - 1
            If Not (IsDBNull(ds.Tables(0).Rows(k).Item(ck)) Or ds.Tables(0).Rows(k).Item(ck).Equals("")) Then
                If InStr(CStr(ds.Tables(0).Rows(k).Item(ck)), ",", CompareMethod.Text) <> 0 Then
                    ' The truncated value is written back into the DataSet cell, so the caller's
                    ' DataSet is changed, not only the returned array.
                    ds.Tables(0).Rows(k).Item(ck) = ds.Tables(0).Rows(k).Item(ck).ToString.Substring(0, ds.Tables(0).Rows(k).Item(ck).ToString.IndexOf(","))
                End If
                rowdata(ij) = IIf(IsDBNull(ds.Tables(0).Rows(k).Item(ck)), "", ds.Tables(0).Rows(k).Item(ck))


                ij = ij + 1
                ' The array always carries one spare slot past the last value, and the final ReDim
                ' trims it. With three values the array grows to length 4 and is cut back to 3.
                ReDim Preserve rowdata(ij)
            End If


        Next
        ReDim Preserve rowdata(UBound(rowdata) - 1)

        Return rowdata
    End Function

    ''' <summary>
    ''' Lists a SQL Server table's columns from information_schema as an N×2 array of column name
    ''' and data type. It opens its own connection, built by sqlservercon, in the shared sqlcon
    ''' field. The Finally block closes that connection on every path.
    ''' </summary>
    Public Function getsqlcolname(ByVal server As String, ByVal uid As String, ByVal pwd As String, ByVal dbname As String, ByVal table As String)
        Dim sqlda As New SqlDataAdapter
        Dim ds As New DataSet
        Dim colname(,) As String
        Dim sqlstring As String
        Dim i As Integer
        ' The table name goes in as the @table parameter rather than being concatenated, so quotes
        ' in it cannot alter the query.
        sqlstring = "SELECT column_name 'Column Name', data_type 'Data Type' FROM information_schema.columns WHERE table_name = @table"
        Try


            sqlcon = New SqlClient.SqlConnection(sqlservercon(server, uid, pwd, dbname))
            If sqlcon.State = ConnectionState.Closed Then
                sqlcon.Open()
            End If
            sqlda.SelectCommand = New SqlClient.SqlCommand(sqlstring, sqlcon)
            sqlda.SelectCommand.Parameters.AddWithValue("@table", table)
            sqlda.SelectCommand.ExecuteNonQuery()
            sqlda.Fill(ds)

            ' With no matching table, colname is never allocated and the function returns Nothing.
            If ds.Tables(0).Rows.Count > 0 Then
                ReDim Preserve colname(ds.Tables(0).Rows.Count - 1, 1)
                For i = 0 To ds.Tables(0).Rows.Count - 1

                    colname(i, 0) = ds.Tables(0).Rows(i).Item(0)
                    colname(i, 1) = ds.Tables(0).Rows(i).Item(1)
                Next
            End If
            Return colname
        Catch ex As Exception
            ' Like the empty case, an exception returns Nothing after the message box.
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        Finally
            sqlcon.Close()
            ds.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Runs "Select Field from Table [where condition]" on the shared sqlcon and returns rows × 2.
    ''' Slot 0 holds column 0 and slot 1 holds column 1, with DBNull turned into "". Field, Table
    ''' and condition are pasted into the SQL text as given.
    ''' </summary>
    Public Function getsqldata(ByVal Field As String, ByVal Table As String, Optional ByVal condition As String = "")
        Dim sqlda As New SqlDataAdapter
        Dim ds As New DataSet
        Dim coldata(,) As String
        Dim sqlstring As String
        Dim i As Integer
        Try

            sqlstring = "Select " & Field & " from " & Table
            sqlstring = sqlstring & IIf(Len(condition) = 0, "", " where " & condition)
            ' A new connection from sqlconstring is made only when sqlcon is closed. Because the
            ' Finally block closes it, each call in practice opens afresh.
            If sqlcon.State = ConnectionState.Closed Then
                sqlcon = New SqlClient.SqlConnection(sqlconstring)
                sqlcon.Open()

            End If
            sqlda.SelectCommand = New SqlClient.SqlCommand(sqlstring, sqlcon)
            sqlda.SelectCommand.ExecuteNonQuery()
            sqlda.Fill(ds)
            ' With zero rows, nothing is returned and the result is Nothing, not an empty array.
            If ds.Tables(0).Rows.Count > 0 Then
                ReDim Preserve coldata(ds.Tables(0).Rows.Count - 1, 1)
                For i = 0 To ds.Tables(0).Rows.Count - 1

                    coldata(i, 0) = IIf(IsDBNull(ds.Tables(0).Rows(i).Item(0)), "", ds.Tables(0).Rows(i).Item(0))
                    ' Column 1 is read only when namefield is set. In that case Field must list at
                    ' least two columns, or Item(1) throws and the Catch shows the message.
                    If namefield <> "" Then
                        coldata(i, 1) = IIf(IsDBNull(ds.Tables(0).Rows(i).Item(1)), "", ds.Tables(0).Rows(i).Item(1))
                    End If
                Next
                Return coldata
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        Finally
            sqlcon.Close()
            ds.Dispose()
            sqlda.Dispose()

        End Try
    End Function


End Class
