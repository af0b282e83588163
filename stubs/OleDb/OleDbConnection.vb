' Stand-in for System.Data.OleDb over SQLite: Mono has no OleDb (its OleDbConnection.Open throws) and there
' is no Jet engine here, so an .mdb file here is an SQLite database. These types, compiled into the program,
' shadow the framework's; they hand the program's Jet SQL (translated by JetSql) to Mono.Data.Sqlite.
' Only the members the program calls are here.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbException
        Inherits DbException
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    ''' <summary>A connection to the database file named by the connection string's Data Source
    ''' (Provider, password and other keys are ignored). The file must exist.</summary>
    Public Class OleDbConnection
        Inherits DbConnection

        Private _connectionString As String = ""
        Friend Inner As SqliteConnection
        ' The reader last opened here: as with OleDb, no other command runs until it is closed.
        Friend Reader As OleDbDataReader

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            _connectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
            End Set
        End Property

        ''' <summary>The Data Source file, with Windows separators made '/'.</summary>
        Public Overrides ReadOnly Property DataSource As String
            Get
                For Each part As String In _connectionString.Split(";"c)
                    Dim i As Integer = part.IndexOf("="c)
                    If i > 0 AndAlso String.Equals(part.Substring(0, i).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                        Dim file As String = part.Substring(i + 1).Trim()
                        If IO.Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\", "/")
                        Return file
                    End If
                Next
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return SqliteConnection.SQLiteVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, Inner.State)
            End Get
        End Property

        Public Overrides Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Dim file As String = DataSource
            If file = "" OrElse Not IO.File.Exists(file) Then Throw New OleDbException("Could not find file '" & file & "'.", Nothing)
            JetSql.RegisterFunctions()
            Inner = New SqliteConnection("Data Source=" & file & ";Version=3")
            Try
                Inner.Open()
            Catch ex As Exception
                Inner = Nothing
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Overrides Sub Close()
            If Inner IsNot Nothing Then
                Inner.Dispose()
                Inner = Nothing
            End If
            Reader = Nothing
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>The tables (TABLE) and saved queries (VIEW) of the database, one row each with
        ''' TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE; restrictions(3) keeps one type.</summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions() As Object) As DataTable
            If schema <> OleDbSchemaGuid.Tables Then Throw New NotSupportedException()
            Dim table As New DataTable("Tables")
            For Each col As String In New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                table.Columns.Add(col, GetType(String))
            Next
            Using cmd As New SqliteCommand("SELECT name, upper(type) FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%' ORDER BY name", Inner), rd As SqliteDataReader = cmd.ExecuteReader()
                While rd.Read()
                    Dim kind As String = rd.GetString(1)
                    If restrictions Is Nothing OrElse restrictions.Length < 4 OrElse restrictions(3) Is Nothing OrElse String.Equals(CStr(restrictions(3)), kind, StringComparison.OrdinalIgnoreCase) Then
                        table.Rows.Add(DBNull.Value, DBNull.Value, rd.GetString(0), kind)
                    End If
                End While
            End Using
            Return table
        End Function

        Public Overrides Function GetSchema(ByVal collectionName As String) As DataTable
            Return GetSchema(collectionName, Nothing)
        End Function

        Public Overrides Function GetSchema(ByVal collectionName As String, ByVal restrictionValues() As String) As DataTable
            If Not String.Equals(collectionName, "Tables", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException(collectionName)
            Return GetOleDbSchemaTable(OleDbSchemaGuid.Tables, restrictionValues)
        End Function
    End Class
End Namespace
