Imports System.Data.OleDb
Imports System.IO
Imports System.Net

Partial Public Class AgentUtilities
    ''' <summary>
    ''' Goes back one step in a fixed three-step import flow inside frmmain.pnp2. The step's
    ''' position is taken from its form name, not from its real index, so the steps must sit at
    ''' indexes 0–3 in pnp2. For example, "frmimportname" hides index 2 and shows index 1.
    ''' </summary>
    Sub getprevious1(ByVal obj As Object)
        Dim indx As Integer = frmmain.pnp2.Controls.IndexOf(obj)
        If obj.name = "frmimportnext" Then
            indx = 1
            frmmain.pnp2.Controls.Item(indx).Visible = False
            frmmain.pnp2.Controls.Item(indx - 1).Visible = True

        ElseIf obj.name = "frmimportname" Then
            indx = 2
            frmmain.pnp2.Controls.Item(indx).Visible = False
            frmmain.pnp2.Controls.Item(indx - 1).Visible = True


        ElseIf obj.name = "frmimportnum" Then
            indx = 3
            frmmain.pnp2.Controls.Item(indx).Visible = False
            frmmain.pnp2.Controls.Item(indx - 1).Visible = True


        End If
    End Sub
    ''' <summary>
    ''' Hides obj and shows the control just before it in pnp2. This relies on forms having been
    ''' added in step order. For the first control, index −1 throws and the Catch ignores it.
    ''' </summary>
    Sub getprevious(ByVal obj As Object)
        Try

            Dim indx As Integer = frmmain.pnp2.Controls.IndexOf(obj)
            frmmain.pnp2.Controls.Item(indx).Visible = False
            frmmain.pnp2.Controls.Item(indx - 1).Visible = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows only the control whose Name equals show.name and hides all the rest of pnp2.
    ''' </summary>
    Sub getprevious(ByVal hide As Object, ByVal show As Object)
        Try
            For Each a As Control In frmmain.pnp2.Controls
                If Not (a.Name = show.name) Then
                    a.Visible = False
                Else

                    a.Visible = True
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Hides the current step and embeds show as the next child of pnp2. TopLevel must be cleared
    ''' before adding, since WinForms will not add a top-level form to a Controls collection.
    ''' </summary>
    Sub shownextform(ByVal hide As Object, ByVal show As Object)

        Try
            Dim indx As Integer = frmmain.pnp2.Controls.IndexOf(hide)
            frmmain.pnp2.Controls.Item(indx).Visible = False
            show.TopLevel = False
            frmmain.pnp2.Controls.Add(show)
            frmmain.pnp2.Controls.Item(frmmain.pnp2.Controls.IndexOf(show)).Visible = True
            show.Show()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Like shownextform, but it hides every pnp2 control except one with show's name, rather than
    ''' only the one at hide's index.
    ''' </summary>
    Sub shownextform1(ByVal hide As Object, ByVal show As Object)

        Try
            For Each a As Control In frmmain.pnp2.Controls
                If Not (a.Name = show.name) Then
                    a.Visible = False
                End If
            Next
            show.TopLevel = False
            frmmain.pnp2.Controls.Add(show)
            frmmain.pnp2.Controls.Item(frmmain.pnp2.Controls.IndexOf(show)).Visible = True
            show.Show()
        Catch ex As Exception

        End Try

    End Sub

    Sub addforms(ByVal frm As Object)

        ' No MdiParent: the view lives in pnp, and Mono keeps an MDI child showing after pnp's
        ' Controls.Clear (home, close and the next view then leave the old one on screen).
        frm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        If frmmain.pnp.Controls.Count > 0 Then
            frmmain.pnp.Controls.Clear()
        End If
        ' As in shownextform, TopLevel is cleared so the form can sit in pnp's Controls.
        frm.TopLevel = False
        frmmain.pnp.Controls.Add(frm)


        frm.Show()
    End Sub
    ''' <summary>
    ''' Dispose on a child removes it from pnp2.Controls, so the count drops each pass and the loop
    ''' ends once pnp2 is empty.
    ''' </summary>
    Sub closeform()

        While (frmmain.pnp2.Controls.Count > 0)

            frmmain.pnp2.Controls.Item(0).Dispose()
        End While

    End Sub
    ''' <summary>
    ''' Removes repeated strings, keeps the first occurrence and the original order. It replaces the
    ''' ByRef array as well as returning it. For example, {"a","b","a","c"} gives {"a","b","c"}. The
    ''' array must have at least one element, because element LBound is copied unconditionally.
    ''' </summary>
    Function strArrRemoveDuplicate(ByRef StringArray() As String)
        Dim lngLCV As Long, lngLCV2 As Long, lngNewPosition As Long
        'We'll return an array
        Dim strArrTemp() As String
        Dim lngLBound As Long, lngUBound As Long
        'Get the bounds of the array
        lngLBound = LBound(StringArray, 1)
        lngUBound = UBound(StringArray, 1)
        ReDim strArrTemp(lngUBound)
        'We'll always include the first element of the original array
        lngNewPosition = lngLBound
        strArrTemp(lngNewPosition) = StringArray(lngLBound)
        'Check for duplicates
        For lngLCV = lngLBound + 1 To lngUBound
            'Assume that we are appending
            lngLCV2 = lngLBound
            While lngLCV2 <= lngNewPosition
                'See if the value at lngLCV is already in the new array
                If (Len(strArrTemp(lngLCV2)) = Len(StringArray(lngLCV))) Then
                    ' Equal length together with a match at position 1 means the two strings are
                    ' equal under the current compare mode.
                    If InStr(1, StringArray(lngLCV), strArrTemp(lngLCV2)) = 1 Then
                        'Not a new value, so get out of this loop
                        Exit While
                    End If
                End If
                lngLCV2 = lngLCV2 + 1
            End While
            'if the value to be added is at or beyond the last position, add it
            If (lngLCV2 > lngNewPosition) Then
                lngNewPosition = lngLCV2
                strArrTemp(lngNewPosition) = StringArray(lngLCV)
            End If
        Next
        'Resize to remove empty positions (i.e. duplicates)
        ReDim Preserve strArrTemp(lngNewPosition)
        StringArray = strArrTemp
        strArrRemoveDuplicate = StringArray
    End Function

    ''' <summary>
    ''' Includes the leading dot: "data.csv" gives ".csv", and a name with no extension gives "".
    ''' </summary>
    Function GetFileExtension(ByVal FileName As String) As String
        GetFileExtension = IO.Path.GetExtension(FileName)
    End Function

    ''' <summary>
    ''' Adds one row to obj.grdfields for each entry in outlkexpr, each typed "Text", matching the
    ''' name/type pairs built by getexcelcol and getcsvcolname.
    ''' </summary>
    Sub populateoutlookexpr(ByRef obj As Object)
        Dim indx As Integer
        For indx = 0 To outlkexpr.Length - 1

            Dim lngNewPosition As Integer = obj.grdfields.Rows.Add(New DataGridViewRow)
            obj.grdfields.Rows(lngNewPosition).Cells(0).Value = outlkexpr(indx)
            obj.grdfields.Rows(lngNewPosition).Cells(1).Value = "Text"
        Next

    End Sub
    ''' <summary>
    ''' Refills the combo with every GROUPNAME and selects the first. When no groups exist, the
    ''' combo is left as it was. Errors are swallowed and the return value is always Nothing.
    ''' </summary>
    Function fillcombo(ByRef cmb)

        Dim ds As New DataSet
        Try
            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            ds = DSecond("*", "GROUPS", "")
            If ds.Tables(0).Rows.Count > 0 Then
                cmb.items.clear()
                For n = 0 To ds.Tables(0).Rows.Count - 1
                    cmb.items.add(ds.Tables(0).Rows(n).Item("GROUPNAME"))
                Next
                cmb.selectedindex = 0
            End If
        Catch ex As Exception

        End Try
    End Function
    Sub filleditaddbook(ByRef obj As Object, ByVal ds As DataSet, ByVal name As String)
        Try

            ' Every row overwrites the same fields, so with several rows the last one is shown.
            ' Appending "" turns DBNull into an empty string.
            For n = 0 To ds.Tables(0).Rows.Count - 1

                obj.txtfname.text = ds.Tables(0).Rows(n).Item("FirstName") & ""
                obj.txtlname.text = ds.Tables(0).Rows(n).Item("LastName") & ""
                obj.cmbgroup.text = name
                obj.txtadd1.text = ds.Tables(0).Rows(n).Item("Address1") & ""
                obj.txtadd2.text = ds.Tables(0).Rows(n).Item("Address2") & ""

                obj.txtcity.text = ds.Tables(0).Rows(n).Item("City") & ""
                obj.cmbstate.text = ds.Tables(0).Rows(n).Item("State") & ""
                obj.txtemail.text = ds.Tables(0).Rows(n).Item("Email") & ""
                obj.txtdob.text = ds.Tables(0).Rows(n).Item("BIRTHDAY") & ""
                obj.txtaniv.text = ds.Tables(0).Rows(n).Item("ANIVERSARY") & ""
                obj.txtmobile.text = ds.Tables(0).Rows(n).Item("MOBILENO") & ""

            Next
        Catch ex As Exception

        End Try
    End Sub
    Sub bindcatcombo(ByRef cmb As Object, ByVal ds As DataSet)
        Try
            ' Binding happens only when rows exist. An empty result leaves the combo's previous
            ' source in place.
            If ds.Tables(0).Rows.Count > 0 Then
                cmb.DataSource = ds.Tables(0)
                cmb.DisplayMember = "CATEGORYNAME"
                cmb.ValueMember = "CATEGORYID"
            End If

        Catch ex As Exception

        End Try
    End Sub

    Sub insertcategory(ByVal catname As String)
        Dim cmd As New OleDbCommand
        Dim dr As OleDbDataReader
        Dim CATEGORYID As String = ""

        Try

            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            cmd.CommandText = "Select max(CATEGORYID) from MSGCATEGORY"
            cmd.Connection = Connection
            dr = cmd.ExecuteReader

            While dr.Read
                CATEGORYID = dr.Item(0).ToString
            End While
            dr.Close()

            ' The new id is max + 1. An empty table gives max as "", Val("") = 0, so the first id
            ' is 1. A max of 7 gives 8.
            Insertrec("CATEGORYID,CATEGORYNAME", "MSGCATEGORY", "'" & Val(CATEGORYID) + 1 & "','" & Replace(catname, "'", "''") & "'", "")
        Catch ex As Exception

        End Try

    End Sub
    Function deletefunct(ByVal tablename As String, Optional ByVal condition As String = "")
        Dim cmd As New OleDbCommand
        Try

            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            Dim str As String = "delete from " + tablename + ""
            ' With no condition, every row of the table is deleted. The result is True on success
            ' and False on any exception.
            str = str & IIf(Len(condition) = 0, "", " where " + condition)
            cmd.CommandText = str
            cmd.Connection = Connection
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Sub addmessage(ByVal msg As String)

        Dim messageid As String = ""
        Try
            If Connection.State = ConnectionState.Closed Then
                Connection.Open()
            End If
            ' isnew decides whether a fresh id from getmsgid is used or the existing
            ' Module1.messageid is reused.
            If isnew = True Then
                messageid = getmsgid()

            Else
                messageid = Module1.messageid
            End If

            Insertrec("MESSAGEID,MESSAGETEXT,CATEGORYID", "MESSAGELIB", "'" & messageid & "','" & Replace(msg, "'", "''") & "'," & categoryid + "", "CATEGORYID=" & categoryid & "")


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends URL as the message parameter of a fixed gateway address and returns the response text.
    ''' When the reply is an HTML page, only the text before the first "&lt;" is kept, with nulls
    ''' and line breaks removed. Any failure returns "" with no message.
    ''' </summary>
    Function RunWebFunction(ByVal URL As String, Optional ByVal ShowProgress As Boolean = True) As String

        Try

            Dim req As String = "http://www.sms-gateway.example/mis/one97.aspx?via=software&message=" & URL
            Dim request As HttpWebRequest
            Dim response As HttpWebResponse
            Dim sr As StreamReader
            Dim returnstr As String
            request = DirectCast(WebRequest.Create(req), HttpWebRequest)
            response = DirectCast(request.GetResponse(), HttpWebResponse)
            sr = New StreamReader(response.GetResponseStream())
            returnstr = sr.ReadToEnd()
            If InStr(returnstr, "!DOCTYPE html", CompareMethod.Text) Then
                Dim st() As String = returnstr.Split("<")
                returnstr = st(0)
                returnstr = returnstr.Trim(vbNullChar)
                returnstr = returnstr.Replace(vbCr, "")
                returnstr = returnstr.Replace(vbLf, "")

            End If
            sr.Close()
            Return returnstr

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same as RunWebFunction, but it requests URL as given and shows the exception message before
    ''' returning "".
    ''' </summary>
    Function RunWebFunction2(ByVal URL As String, Optional ByVal ShowProgress As Boolean = True) As String

        Try

            Dim request As HttpWebRequest
            Dim response As HttpWebResponse
            Dim sr As StreamReader
            Dim returnstr As String
            request = DirectCast(WebRequest.Create(URL), HttpWebRequest)
            response = DirectCast(request.GetResponse(), HttpWebResponse)
            sr = New StreamReader(response.GetResponseStream())
            returnstr = sr.ReadToEnd()

            If InStr(returnstr, "!DOCTYPE html", CompareMethod.Text) Then
                Dim st() As String = returnstr.Split("<")
                returnstr = st(0)
                returnstr = returnstr.Trim(vbNullChar)
                returnstr = returnstr.Replace(vbCr, "")
                returnstr = returnstr.Replace(vbLf, "")

            End If
            sr.Close()
            Return returnstr

        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try
    End Function

End Class
