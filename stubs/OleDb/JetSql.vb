' Stand-in for System.Data.OleDb (see OleDbConnection.vb): the Jet SQL the program sends, made fit for SQLite.
' Translate rewrites what SQLite reads otherwise: '&' joining text becomes '||', "text" literals become
' 'text', #m/d/yyyy# date literals become date text. Jet functions SQLite lacks are SQLite functions here
' (CDate, DateDiff, Day, Month, Year, Format, Str), working as Jet does, with Visual Basic's own date rules.
' SQLite itself reads [names], `names`, iif, trim, Is Null, Like. Dates are kept as text 'yyyy-MM-dd HH:mm:ss'.
Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class JetSql
        Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"
        Private Shared _registered As Boolean

        Public Shared Function Translate(ByVal sql As String) As String
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                Select Case c
                    Case "'"c, "["c, "`"c
                        Dim close As Char = If(c = "["c, "]"c, c)
                        Dim j As Integer = sql.IndexOf(close, i + 1)
                        If j < 0 Then j = sql.Length - 1
                        sb.Append(sql, i, j - i + 1)
                        i = j
                    Case """"c
                        Dim j As Integer = sql.IndexOf(""""c, i + 1)
                        If j < 0 Then j = sql.Length - 1
                        sb.Append("'").Append(sql.Substring(i + 1, Math.Max(j - i - 1, 0)).Replace("'", "''")).Append("'")
                        i = j
                    Case "#"c
                        Dim j As Integer = sql.IndexOf("#"c, i + 1)
                        Dim d As Date
                        If j > i AndAlso Date.TryParse(sql.Substring(i + 1, j - i - 1), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                            sb.Append("'").Append(d.ToString(DateFormat, CultureInfo.InvariantCulture)).Append("'")
                            i = j
                        Else
                            sb.Append(c)
                        End If
                    Case "&"c
                        sb.Append("||")
                    Case Else
                        sb.Append(c)
                End Select
                i += 1
            End While
            ' Jet's '+' after trim(...) joins text, as '||' does.
            Dim out As String = RegularExpressions.Regex.Replace(sb.ToString(), "(trim\((?:[^()']|\([^()']*\))*\))\s*\+", "$1 ||", RegularExpressions.RegexOptions.IgnoreCase)
            ' Jet takes "UNION (SELECT ...)"; SQLite takes the SELECT unbracketed.
            Dim u As RegularExpressions.Match = RegularExpressions.Regex.Match(out, "\s+union\s+\((select\b.*)\)", RegularExpressions.RegexOptions.IgnoreCase Or RegularExpressions.RegexOptions.Singleline)
            If u.Success Then Return out.Substring(0, u.Index) & " union " & u.Groups(1).Value & out.Substring(u.Index + u.Length)
            Return out
        End Function

        Friend Shared Sub RegisterFunctions()
            If _registered Then Return
            For Each t As Type In New Type() {GetType(CDateFunction), GetType(DateDiffFunction), GetType(DayFunction), GetType(MonthFunction), GetType(YearFunction), GetType(FormatFunction), GetType(StrFunction)}
                SqliteFunction.RegisterFunction(t)
            Next
            _registered = True
        End Sub

        ''' <summary>A date from date text (this stand-in's own form first, then the user's
        ''' locale, as Jet reads text) or a date serial number; Nothing when it is no date.</summary>
        Friend Shared Function ToDate(ByVal value As Object) As Date?
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            If TypeOf value Is Date Then Return CDate(value)
            If TypeOf value Is Long Or TypeOf value Is Double Then Return Date.FromOADate(CDbl(value))
            Dim d As Date
            Dim s As String = CStr(value).Trim()
            If Date.TryParseExact(s, New String() {DateFormat, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            If Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then Return d
            Return Nothing
        End Function

        Friend Shared Function DateText(ByVal d As Date?) As Object
            If Not d.HasValue Then Return DBNull.Value
            Return d.Value.ToString(DateFormat, CultureInfo.InvariantCulture)
        End Function

        <SqliteFunction(Name:="CDATE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class CDateFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return DateText(ToDate(args(0)))
            End Function
        End Class

        <SqliteFunction(Name:="DATEDIFF", Arguments:=3, FuncType:=FunctionType.Scalar)>
        Private Class DateDiffFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d1 As Date? = ToDate(args(1)), d2 As Date? = ToDate(args(2))
                If Not d1.HasValue Or Not d2.HasValue Then Return DBNull.Value
                Return DateAndTime.DateDiff(CStr(args(0)), d1.Value, d2.Value)
            End Function
        End Class

        <SqliteFunction(Name:="DAY", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class DayFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date? = ToDate(args(0))
                Return If(d.HasValue, CObj(d.Value.Day), DBNull.Value)
            End Function
        End Class

        <SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class MonthFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date? = ToDate(args(0))
                Return If(d.HasValue, CObj(d.Value.Month), DBNull.Value)
            End Function
        End Class

        <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class YearFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim d As Date? = ToDate(args(0))
                Return If(d.HasValue, CObj(d.Value.Year), DBNull.Value)
            End Function
        End Class

        ''' <summary>Format(value, style): dates with Jet's date codes (m month, n minute, h hour),
        ''' numbers with Visual Basic's Format.</summary>
        <SqliteFunction(Name:="FORMAT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class FormatFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If TypeOf args(0) Is DBNull Then Return DBNull.Value
                If TypeOf args(0) Is Long Or TypeOf args(0) Is Double Then Return Strings.Format(args(0), CStr(args(1)))
                Dim d As Date? = ToDate(args(0))
                If Not d.HasValue Then Return args(0)
                ' Here every m becomes a month, so 'hh:mm' shows the hour and then the month.
                ' Visual Basic's Format reads an m that follows h as minutes.
                Return d.Value.ToString(CStr(args(1)).Replace("m", "M").Replace("n", "m").Replace("h", "H"), CultureInfo.CurrentCulture)
            End Function
        End Class

        <SqliteFunction(Name:="STR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class StrFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If TypeOf args(0) Is DBNull Then Return DBNull.Value
                Return Conversion.Str(args(0))
            End Function
        End Class
    End Class
End Namespace
