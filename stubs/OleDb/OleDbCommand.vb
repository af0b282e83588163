' Stand-in for System.Data.OleDb (see OleDbConnection.vb): command, positional parameters, data reader and
' data adapter over Mono.Data.Sqlite. Parameters bind by position, as OleDb binds them; their names are
' ignored.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbParameterCollection
        Private ReadOnly _inner As SqliteParameterCollection

        Friend Sub New(ByVal inner As SqliteParameterCollection)
            _inner = inner
        End Sub

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As DbParameter
            Dim p As New SqliteParameter()
            ' The name is dropped and a SqliteParameter is returned. The real
            ' OleDbParameterCollection keeps the name and returns an OleDbParameter.
            p.Value = If(value, DBNull.Value)
            _inner.Add(p)
            Return p
        End Function

        Public Sub Clear()
            _inner.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _inner.Count
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Private ReadOnly _inner As New SqliteCommand()
        Private _connection As OleDbConnection
        Private _commandText As String = ""
        Private _commandType As CommandType = CommandType.Text

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            _commandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            _commandText = cmdText
            _connection = connection
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return _commandText
            End Get
            Set(ByVal value As String)
                _commandText = value
            End Set
        End Property

        ''' <summary>StoredProcedure names a saved query, which is a view here.</summary>
        Public Overrides Property CommandType As CommandType
            Get
                Return _commandType
            End Get
            Set(ByVal value As CommandType)
                _commandType = value
            End Set
        End Property

        ''' <summary>
        ''' The timeout starts at 0 and is never passed on to SQLite. OleDbCommand defaults to 30
        ''' seconds.
        ''' </summary>
        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Public Shadows Property Connection As OleDbConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As OleDbConnection)
                _connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As DbConnection)
                _connection = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(_inner.Parameters)
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _inner.Parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return _inner.Transaction
            End Get
            Set(ByVal value As DbTransaction)
                _inner.Transaction = CType(value, SqliteTransaction)
            End Set
        End Property

        ''' <summary>The SQLite command for this command's text on its (open) connection.</summary>
        Private Function Prepared() As SqliteCommand
            If _connection Is Nothing OrElse _connection.State <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection.")
            If _connection.Reader IsNot Nothing AndAlso Not _connection.Reader.IsClosed Then Throw New InvalidOperationException("There is already an open DataReader associated with this Connection which must be closed first.")
            _inner.Connection = _connection.Inner
            _inner.CommandText = If(_commandType = CommandType.StoredProcedure, "SELECT * FROM [" & _commandText & "]", JetSql.Translate(_commandText))
            Return _inner
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Prepared().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return Prepared().ExecuteScalar()
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim rd As New OleDbDataReader(Prepared().ExecuteReader(behavior))
            _connection.Reader = rd
            Return rd
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        Public Overrides Sub Cancel()
            _inner.Cancel()
        End Sub

        ''' <summary>
        ''' Prepare does nothing in this stub; the text is translated again on each execute.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        ''' <summary>
        ''' This stub gives a SqliteParameter, where OleDbCommand gives an OleDbParameter.
        ''' </summary>
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SqliteParameter()
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly _inner As SqliteDataReader

        Friend Sub New(ByVal inner As SqliteDataReader)
            _inner = inner
        End Sub

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return _inner(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _inner(name)
            End Get
        End Property
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return _inner.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return _inner.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return _inner.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return _inner.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return _inner.RecordsAffected
            End Get
        End Property
        Public Overrides Function Read() As Boolean
            Return _inner.Read()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return _inner.NextResult()
        End Function
        Public Overrides Sub Close()
            _inner.Close()
        End Sub
        Public Overrides Function GetSchemaTable() As DataTable
            Return _inner.GetSchemaTable()
        End Function
        Public Overrides Function GetBoolean(ByVal i As Integer) As Boolean
            Return _inner.GetBoolean(i)
        End Function
        Public Overrides Function GetByte(ByVal i As Integer) As Byte
            Return _inner.GetByte(i)
        End Function
        Public Overrides Function GetBytes(ByVal i As Integer, ByVal fieldOffset As Long, ByVal buffer() As Byte, ByVal bufferoffset As Integer, ByVal length As Integer) As Long
            Return _inner.GetBytes(i, fieldOffset, buffer, bufferoffset, length)
        End Function
        Public Overrides Function GetChar(ByVal i As Integer) As Char
            Return _inner.GetChar(i)
        End Function
        Public Overrides Function GetChars(ByVal i As Integer, ByVal fieldoffset As Long, ByVal buffer() As Char, ByVal bufferoffset As Integer, ByVal length As Integer) As Long
            Return _inner.GetChars(i, fieldoffset, buffer, bufferoffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ByVal i As Integer) As String
            Return _inner.GetDataTypeName(i)
        End Function
        Public Overrides Function GetDateTime(ByVal i As Integer) As Date
            Return _inner.GetDateTime(i)
        End Function
        Public Overrides Function GetDecimal(ByVal i As Integer) As Decimal
            Return _inner.GetDecimal(i)
        End Function
        Public Overrides Function GetDouble(ByVal i As Integer) As Double
            Return _inner.GetDouble(i)
        End Function
        Public Overrides Function GetFieldType(ByVal i As Integer) As Type
            Return _inner.GetFieldType(i)
        End Function
        Public Overrides Function GetFloat(ByVal i As Integer) As Single
            Return _inner.GetFloat(i)
        End Function
        Public Overrides Function GetGuid(ByVal i As Integer) As Guid
            Return _inner.GetGuid(i)
        End Function
        Public Overrides Function GetInt16(ByVal i As Integer) As Short
            Return _inner.GetInt16(i)
        End Function
        Public Overrides Function GetInt32(ByVal i As Integer) As Integer
            Return _inner.GetInt32(i)
        End Function
        Public Overrides Function GetInt64(ByVal i As Integer) As Long
            Return _inner.GetInt64(i)
        End Function
        Public Overrides Function GetName(ByVal i As Integer) As String
            Return _inner.GetName(i)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return _inner.GetOrdinal(name)
        End Function
        Public Overrides Function GetString(ByVal i As Integer) As String
            Return _inner.GetString(i)
        End Function
        Public Overrides Function GetValue(ByVal i As Integer) As Object
            Return _inner.GetValue(i)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return _inner.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal i As Integer) As Boolean
            Return _inner.IsDBNull(i)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return _inner.GetEnumerator()
        End Function
    End Class

    ''' <summary>Fills data sets through the framework's DbDataAdapter, which opens and closes the
    ''' connection around a fill when it finds it closed.</summary>
    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            MyBase.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            MyBase.SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            MyBase.SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
    End Class
End Namespace
