Option Strict Off
Imports VALTABEX.Module1
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports COMTypes = System.Runtime.InteropServices.ComTypes
Imports System.Data.SqlClient
Imports System.Net


Partial Public Class AgentUtilities
    Dim merge_array(,) As String
    Dim msoutlk() As Object = New String() {"Full Name", "Address", "City", "State", "ZipCode", "Country", "Phone", "Mobile Number"}
    Dim outlkexpr() As Object = New String() {"Name", "EMail Id", "Home Phone", "Mobile No", "HomeCity", "Office", "Company"}
    ''' <summary>
    ''' The connection string for the BMA.mdb file in the folder from GetAppPath() is passed through
    ''' cnstr once, when the object is built. Connection below copies it then, so a later
    ''' reassignment of constr by excelaccesscon does not change Connection.
    ''' </summary>
    Public constr As String = cnstr("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetAppPath() & "BMA.mdb;Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
    ''' <summary>
    ''' DFirst, DSecond, DFourth, clearlist and Insertrec all use this connection and open it only
    ''' when it is Closed. DFourth and clearlist close it in Finally. DFirst, DSecond and Insertrec
    ''' leave it open for the next call.
    ''' </summary>
    Public Connection As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(constr)


    ''' <summary>
    ''' Looks up the DbPath rows whose Flag equals mainflag and copies the template path, mode and
    ''' password into path, modedynamic and pwddynamic, which gettabledatadynamic reads later. It
    ''' returns "" on success, or a message when mainflag is empty or no row qualifies. For example,
    ''' rows "D:\d\LIC.mdb" and "D:\d\LicDO.mdb" set path from the first row only, leave cntrec at 1
    ''' and return "".
    ''' </summary>
    Function configuredata(ByVal mainflag As String) As String
        Dim ds As New DataSet
        Dim cntrec As Integer = 0
        If mainflag = "" Then
            Return "Please Specify Agent or Do or CLIA !"
        End If
        ' Single quotes in mainflag are doubled so the value stays one SQL string literal. DSecond
        ' returns Nothing when the query fails, which the next check handles.
        ds = DSecond("Distinct(Templatepath),TemplateDS,OptionalPwd", "DbPath", "Flag ='" & Replace(mainflag, "'", "''") & "'")
        If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count <> 0 Then
            For kk As Integer = 0 To ds.Tables(0).Rows.Count - 1
                If ds.Tables(0).Rows(kk).Item("Templatepath") IsNot DBNull.Value Then
                    ' CompareMethod.Text makes the match case-insensitive. Only a path containing
                    ' "LIC.mdb" counts; the LicDO and LICCLIA branches do nothing. When several
                    ' rows match, the last one wins. A null TemplateDS or OptionalPwd leaves the
                    ' earlier value of that variable in place.
                    If InStr(ds.Tables(0).Rows(kk).Item("Templatepath"), "LIC.mdb", CompareMethod.Text) <> 0 Then
                        path = ds.Tables(0).Rows(kk).Item("Templatepath")
                        If ds.Tables(0).Rows(kk).Item("TemplateDS") IsNot DBNull.Value Then
                            modedynamic = ds.Tables(0).Rows(kk).Item("TemplateDS")
                        End If

                        If ds.Tables(0).Rows(kk).Item("OptionalPwd") IsNot DBNull.Value Then
                            pwddynamic = ds.Tables(0).Rows(kk).Item("OptionalPwd")
                        End If
                        cntrec = 1
                    ElseIf InStr(ds.Tables(0).Rows(kk).Item("Templatepath"), "LicDO.mdb", CompareMethod.Text) <> 0 Then

                    ElseIf InStr(ds.Tables(0).Rows(kk).Item("Templatepath"), "LICCLIA.mdb", CompareMethod.Text) <> 0 Then

                    End If
                End If
            Next
        End If
        If cntrec = 0 Then
            Return "Please Configure Data Setting !"
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Builds "Select &lt;Field&gt; from &lt;Table&gt;", plus " where &lt;Condition&gt;" when a
    ''' condition is given, with all three inserted verbatim, so callers quote their own values. For
    ''' example, ("Name","Agents","ID=5") gives "Select Name from Agents where ID=5". It returns the
    ''' first column of the first row. With no rows, or when the query throws, value is never
    ''' assigned and Nothing is returned.
    ''' </summary>
    Function DFirst(ByVal Field As String, ByVal Table As String, Optional ByVal Condition As String = "") As Object
        Dim cmd As OleDbDataAdapter
        Dim DFirstDs As New DataSet
        Dim sql As String
        Dim value As Object
        sql = "Select " & Field & " from " & Table
        ' Len of an empty or Nothing Condition is 0, so the where clause is left out and every row
        ' is selected.
        sql = sql & IIf(Len(Condition) = 0, "", " where " & Condition)
        Try
            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            cmd = New OleDbDataAdapter(sql, Connection)
            cmd.Fill(DFirstDs, "rs")
            If DFirstDs.Tables("rs").Rows.Count <> 0 Then
                value = DFirstDs.Tables("rs").Rows(0).Item(0)
            Else

            End If
        Catch ex As Exception

        End Try
        Return value
    End Function

    ''' <summary>
    ''' Sends the user code to the validation page with an HTTP GET and reads the whole body. A body
    ''' containing "False" anywhere, in any case, gives "False"; any other body gives "True".
    ''' </summary>
    Function IsmisUserCode(ByVal URL As String, Optional ByVal ShowProgress As Boolean = True) As String '// Function to Validate User Code.
        Dim result As String
        Try

            Dim FinalUrl As String
            Dim ac As String = ""

            ' When the fingerprint value is non-empty it is appended after a comma. For example,
            ' code "A12" with fingerprint "F9" produces the query UserCode=A12,F9.
            ac = ZalroviaLicense.FingerPrint.Value("FINGERPRINT_KEY_PLACEHOLDER").ToString()
            If ac = "" Then
                FinalUrl = "http://licensing.example/mis/IsValidUserCode.aspx?UserCode=" & URL
            Else
                FinalUrl = "http://licensing.example/mis/IsValidUserCode.aspx?UserCode=" & URL & "," & ac
            End If

            Dim etType As System.Net.HttpWebRequest = System.Net.WebRequest.Create(FinalUrl)
            Dim etType1 As System.Net.HttpWebResponse = etType.GetResponse

            Dim strReader As New System.IO.StreamReader(etType1.GetResponseStream())
            Dim res As String = strReader.ReadToEnd
            ' When the body is an HTML page, only the text before the first "<" is kept, with null
            ' characters trimmed and CR/LF removed. For example, "False" followed by a line break
            ' and then the page markup reduces to "False". InStr returns a position, and under
            ' Option Strict Off any non-zero position counts as True.
            If InStr(res, "!DOCTYPE html", CompareMethod.Text) Then
                Dim ss As String() = res.Split("<")
                res = ss(0)
                res = res.Trim(vbNullChar)
                res = res.Replace(vbCr, "")
                res = res.Replace(vbLf, "")
            End If
            If InStr(res, "False", CompareMethod.Text) Then
                result = "False"

            Else
                result = "True"

            End If

            strReader.Close()

            Return result
        Catch ex As Exception
            Return "True"
        End Try

    End Function
    ''' <summary>
    ''' Uses the same SQL shape as DFirst but returns the whole result in a new DataSet. When the
    ''' query throws, the Catch returns nothing, so the caller receives Nothing. The connection
    ''' stays open afterwards.
    ''' </summary>
    Function DSecond(ByVal Field As String, ByVal Table As String, Optional ByVal Condition As String = "") As DataSet
        Dim cmd As OleDbDataAdapter
        Dim DFirstDs As New DataSet
        Dim sql As String
        sql = "Select " & Field & " from " & Table
        sql = sql & IIf(Len(Condition) = 0, "", " where " & Condition)
        Try

            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            cmd = New OleDbDataAdapter(sql, Connection)
            cmd.Fill(DFirstDs)
            Return DFirstDs
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Field must hold the whole assignment list. For example, Field "Name='X'", Table "Agents" and
    ''' Condition "ID=5" give "Update Agents set Name='X' where ID=5". An empty Condition updates
    ''' every row. It returns True when the command runs and False on any error, and the connection
    ''' is closed either way.
    ''' </summary>
    Function DFourth(ByVal Field As String, ByVal Table As String, Optional ByVal Condition As String = "") As Boolean


        Dim cmd As New OleDbCommand
        Dim sql As String
        sql = "Update " & Table & " set " & Field
        sql = sql & IIf(Len(Condition) = 0, "", " where " & Condition)

        Try

            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            cmd.CommandText = sql
            cmd.Connection = Connection
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        Finally
            Connection.Close()
        End Try

    End Function
    ''' <summary>
    ''' Deletes the rows of table that match condition; an empty condition deletes every row. It
    ''' returns True or False like DFourth, then disposes the command and closes the shared
    ''' connection.
    ''' </summary>
    Public Function clearlist(ByVal table As String, ByVal condition As String) As Boolean
        Dim cmd As New OleDbCommand
        Try

            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If

            Dim sql As String
            sql = "delete from " & table
            sql = sql & IIf(Len(condition) = 0, "", " where " & condition)
            cmd.CommandText = sql
            cmd.Connection = Connection
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        Finally
            cmd.Dispose()
            Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' value must already be the comma-separated, quoted list that matches Field. For example,
    ''' Field "Name,Age" and value "'Ann',30" give "insert into T (Name,Age) values('Ann',30)". It
    ''' returns False on any error and leaves the connection open.
    ''' </summary>
    Public Function Insertrec(ByVal Field As String, ByVal Table As String, ByVal value As String, Optional ByVal Condition As String = "") As Boolean
        Dim cmd As New OleDbCommand
        Dim sql As String
        Try

            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            sql = "insert into " & Table & " (" & Field & ") values(" & value & ")"
            cmd.CommandText = sql
            cmd.Connection = Connection
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a connection for an external file and stores it in exlaccesscon without opening it.
    ''' It uses the ACE 12.0 provider for ".accdb" and ".xlsx" and Jet 4.0 for any other extension.
    ''' Any mode other than "Access" or "Excel" gets no provider.
    ''' </summary>
    Public Sub excelaccesscon(ByVal filepath As String, ByVal mode As String, Optional ByVal pwd As String = "")
        Dim providerstr As String = ""
        extn = GetFileExtension(filepath)
        Dim conststr As String
        If mode = "Access" Then
            If extn = ".accdb" Then
                providerstr = "Provider=Microsoft.ACE.OLEDB.12.0;"
            Else
                providerstr = "Provider=Microsoft.Jet.OLEDB.4.0;"
            End If
        ElseIf mode = "Excel" Then
            If extn = ".xlsx" Then
                providerstr = "Provider=Microsoft.ACE.OLEDB.12.0;"
            Else
                providerstr = "Provider=Microsoft.Jet.OLEDB.4.0;"
            End If
        End If


        ' For example, "C:\a\b.xlsx" in Excel mode gives "Provider=Microsoft.ACE.OLEDB.12.0;Data
        ' Source=C:\a\b.xlsx;Extended Properties=Excel 12.0;" before cnstr is applied. Access mode
        ' appends the password instead.
        conststr = providerstr & "Data Source=" & filepath & ";"
        If mode = "Excel" Then
            conststr = conststr & "Extended Properties=" & IIf(extn = ".xlsx", "Excel 12.0;", "Excel 8.0;") & ""
        ElseIf mode = "Access" Then
            conststr = conststr & "Persist Security Info=False;Jet OLEDB:Database Password=" & pwd & ""
        End If


        ' This replaces the BMA string in constr, so from here on constr describes the external
        ' file rather than the string Connection was built from.
        constr = cnstr(conststr)
        exlaccesscon = New System.Data.OleDb.OleDbConnection(constr)
    End Sub

    ''' <summary>
    ''' Empty uid and pwd select Windows integrated security; otherwise a SQL login is used, and a
    ''' non-empty dbname adds Initial Catalog. For example, ("srv","sa","x","Sales") gives "data
    ''' source=srv; user id=sa;pwd=x; Initial Catalog=Sales". The result is also kept in
    ''' sqlconstring.
    ''' </summary>
    Function sqlservercon(ByVal server As String, ByVal uid As String, ByVal pwd As String, Optional ByVal dbname As String = "") As String
        sqlconstring = "data source=" & server & ";"
        If uid = "" And pwd = "" Then
            sqlconstring = sqlconstring & " Integrated Security=true;"
        Else
            sqlconstring = sqlconstring & " user id=" & uid & ";pwd=" & pwd & ""
        End If
        If dbname <> "" Then
            sqlconstring = sqlconstring & "; Initial Catalog=" & dbname & ""
        End If
        Return sqlconstring
    End Function


    ''' <summary>
    ''' Returns the server's database names in name order. The array starts with one slot, gains a
    ''' slot after each row is stored, and loses the spare slot at the end. For example, 3 rows grow
    ''' it from 1 to 4 slots and trim it to 3. With zero rows a one-slot array is returned. On
    ''' failure element 0 becomes "Login Failed", which callers can test.
    ''' </summary>
    Function getsqldatabase(ByVal server As String, ByVal uid As String, ByVal pwd As String) As Array
        Dim db() As String
        Dim List1 As New SqlDataAdapter
        Dim dsCust1 As New DataSet
        Dim sql As String = "select * from Sys.Databases order by name asc"
        Dim sn As Integer
        Try
            ReDim Preserve db(0)

            sqlcon = New SqlClient.SqlConnection(sqlservercon(server, uid, pwd))
            sqlcon.Open()
            List1.SelectCommand = New SqlClient.SqlCommand(sql, sqlcon)
            List1.SelectCommand.ExecuteNonQuery()
            List1.Fill(dsCust1)
            If dsCust1.Tables(0).Rows.Count > 0 Then

                For sn = 0 To dsCust1.Tables(0).Rows.Count - 1
                    db(sn) = dsCust1.Tables(0).Rows(sn).Item(0)
                    ReDim Preserve db(UBound(db) + 1)
                Next
                ReDim Preserve db(UBound(db) - 1)
            End If
            getsqldatabase = db

        Catch ex As Exception
            db(0) = "Login Failed"
            getsqldatabase = db
        Finally
            sqlcon.Close()
            dsCust1.Dispose()
            List1.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Uses the same grow-and-trim pattern as getsqldatabase, but connects to dbname. The join
    ''' keeps sysindexes rows with indid 0 (heap) or 1 (clustered index); each user table has
    ''' exactly one of these, so each table is listed once. On failure element 0 becomes
    ''' "Exception".
    ''' </summary>
    Function getsqltables(ByVal server As String, ByVal uid As String, ByVal pwd As String, ByVal dbname As String) As Array
        Dim db() As String
        Dim List1 As New SqlDataAdapter
        Dim dsCust1 As New DataSet
        Dim sql As String = "SELECT t1.name FROM sysobjects t1 INNER JOIN sysindexes t2 ON t1.id = t2.id WHERE(t2.indid <= 1) AND OBJECTPROPERTY(t1.id,'IsUserTable') = 1 order by t1.name asc"
        Dim sn As Integer
        Try
            ReDim Preserve db(0)

            sqlcon = New SqlClient.SqlConnection(sqlservercon(server, uid, pwd, dbname))
            sqlcon.Open()
            List1.SelectCommand = New SqlClient.SqlCommand(sql, sqlcon)
            List1.SelectCommand.ExecuteNonQuery()
            List1.Fill(dsCust1)
            If dsCust1.Tables(0).Rows.Count > 0 Then

                For sn = 0 To dsCust1.Tables(0).Rows.Count - 1
                    db(sn) = dsCust1.Tables(0).Rows(sn).Item(0)
                    ReDim Preserve db(UBound(db) + 1)
                Next
                ReDim Preserve db(UBound(db) - 1)
            End If
            getsqltables = db

        Catch ex As Exception
            db(0) = "Exception"
            getsqltables = db
        Finally
            sqlcon.Close()
            dsCust1.Dispose()
            List1.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Returns the workbook's sheet and range names with "$" and "'" removed; for example, "'My
    ''' Sheet$'" becomes "My Sheet". The array is sized to the schema row count, so no trimming is
    ''' needed. On error a message box is shown and Nothing is returned.
    ''' </summary>
    Function fillexcelcombo(ByVal filepath As String) As Array

        Dim tblsch As New DataTable
        Dim cntr As Integer = 0
        Try
            excelaccesscon(filepath, "Excel")

            exlaccesscon.Open()
            tblsch = exlaccesscon.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, Nothing)
            Dim tablenames(tblsch.Rows.Count - 1) As String
            For Each Row As Data.DataRow In tblsch.Rows
                tablenames(cntr) = Replace(Replace(Row("TABLE_NAME").ToString(), "$", ""), "'", "")
                cntr = cntr + 1

            Next
            fillexcelcombo = tablenames

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        Finally
            ' exlaccesscon is closed and disposed here, so its State reads Closed afterwards and
            ' the gettabledata methods rebuild it before their next use.
            exlaccesscon.Close()
            exlaccesscon.Dispose()
            tblsch.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Returns the database's table names, where column 2 of the schema row is TABLE_NAME. Here the
    ''' last ReDim runs even with zero rows, shrinking the one-slot array to an empty one, unlike
    ''' getsqldatabase. On error element 0 becomes "Exception".
    ''' </summary>
    Function fillaccesscombo(ByVal filepath As String, Optional ByVal pwd As String = "") As Array

        Dim db() As String
        Dim tblsch As New DataTable
        Dim sn As Integer = 0
        Dim restriction(3) As String
        Dim lower As Integer = 0
        Try
            ReDim db(0)
            excelaccesscon(filepath, "Access", pwd)

            exlaccesscon.Open()
            ' The fourth restriction of the Tables schema filters on table type; the first three
            ' (catalog, schema, name) stay Nothing, so they do not filter.
            restriction(3) = "Table"
            tblsch = exlaccesscon.GetSchema("Tables", restriction)

            For sn = 0 To tblsch.Rows.Count - 1

                db(sn) = tblsch.Rows.Item(sn).Item(2).ToString
                ReDim Preserve db(UBound(db) + 1)

            Next

            ReDim Preserve db(UBound(db) - 1)
            fillaccesscombo = db

        Catch ex As Exception
            db(0) = "Exception"
            fillaccesscombo = db
        Finally
            exlaccesscon.Close()
            exlaccesscon.Dispose()
            tblsch.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns a one-table DataSet with a Name and a Type column for each schema row typed "TABLE"
    ''' or "VIEW", so system tables are skipped. lower counts the rows added, which keeps
    ''' Rows(lower) pointing at the newly added row. Nothing is returned when the schema is empty or
    ''' an error is shown.
    ''' </summary>
    Function fillaccesscombo1(ByVal filepath As String, Optional ByVal pwd As String = "") As DataSet

        Dim tblsch As New DataTable
        Dim sn As Integer = 0
        Dim lower As Integer = 0
        Dim restriction(3) As String
        Dim dstable As New DataSet
        Try

            excelaccesscon(filepath, "Access", pwd)

            exlaccesscon.Open()
            tblsch = exlaccesscon.GetSchema("Tables")

            If tblsch.Rows.Count > 0 Then
                dstable.Tables.Add()
                dstable.Tables(0).Columns.Add("Name")
                dstable.Tables(0).Columns.Add("Type")
                For sn = 0 To tblsch.Rows.Count - 1


                    If tblsch.Rows(sn).Item("TABLE_TYPE") = "TABLE" Or tblsch.Rows(sn).Item("TABLE_TYPE") = "VIEW" Then
                        dstable.Tables(0).Rows.Add()
                        dstable.Tables(0).Rows(lower).Item("Name") = tblsch.Rows(sn).Item(2).ToString
                        dstable.Tables(0).Rows(lower).Item("Type") = tblsch.Rows(sn).Item(3).ToString
                        lower = lower + 1
                    End If

                Next
                fillaccesscombo1 = dstable

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        Finally
            exlaccesscon.Close()
            exlaccesscon.Dispose()
            tblsch.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Runs a select against exlaccesscon, using the same SQL shape as DFirst. When the connection
    ''' is closed it is rebuilt from path, with mode "Excel" choosing Excel and any other value
    ''' choosing Access. Because Finally closes the connection, each call rebuilds and reopens it.
    ''' On error a message box is shown and Nothing is returned.
    ''' </summary>
    Function gettabledata(ByVal Field As String, ByVal Table As String, Optional ByVal Condition As String = "", Optional ByVal mode As String = "", Optional ByVal pwd As String = "") As DataSet
        Dim cmd As OleDbDataAdapter
        Dim exceldata As New DataSet
        Dim sql As String
        sql = "Select " & Field & " from " & Table
        sql = sql & IIf(Len(Condition) = 0, "", " where " & Condition)
        Try

            If exlaccesscon.State = ConnectionState.Closed Then
                excelaccesscon(path, IIf(mode = "Excel", "Excel", "Access"), pwd)
                exlaccesscon.Open()
            End If

            cmd = New OleDbDataAdapter(sql, exlaccesscon)
            cmd.Fill(exceldata)
            Return exceldata
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        Finally
            exlaccesscon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Works like gettabledata, but takes the mode and password from modedynamic and pwddynamic.
    ''' configuredata must run first so that path and these values point at the configured file.
    ''' </summary>
    Function gettabledatadynamic(ByVal Field As String, ByVal Table As String, Optional ByVal Condition As String = "") As DataSet
        Dim cmd As OleDbDataAdapter
        Dim exceldata As New DataSet
        Dim sql As String
        sql = "Select " & Field & " from " & Table
        sql = sql & IIf(Len(Condition) = 0, "", " where " & Condition)
        Try

            If exlaccesscon.State = ConnectionState.Closed Then
                excelaccesscon(path, IIf(modedynamic = "Excel", "Excel", "Access"), pwddynamic)
                exlaccesscon.Open()
            End If

            cmd = New OleDbDataAdapter(sql, exlaccesscon)
            cmd.Fill(exceldata)
            Return exceldata
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        Finally
            exlaccesscon.Close()
        End Try
    End Function

    ''' <summary>
    ''' Runs the saved query named qname as a stored-procedure command and returns its rows. No
    ''' parameters are added. Connection handling and error reporting match gettabledata.
    ''' </summary>
    Function getquerydata(ByVal qname As String, Optional ByVal mode As String = "", Optional ByVal pwd As String = "") As DataSet

        Dim exlcmd As New OleDbCommand
        Dim exlda As OleDbDataAdapter
        Dim exldata As New DataSet
        Try

            If exlaccesscon.State = ConnectionState.Closed Then
                excelaccesscon(path, IIf(mode = "Excel", "Excel", "Access"), pwd)
                exlaccesscon.Open()
            End If

            exlcmd.CommandType = CommandType.StoredProcedure
            exlcmd.CommandText = qname
            exlcmd.Connection = exlaccesscon
            exlda = New OleDbDataAdapter(exlcmd)
            exlda.Fill(exldata)
            Return exldata
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "ZALROVIA MOBILE AGENT")
        Finally
            exlaccesscon.Close()
        End Try
    End Function

End Class
