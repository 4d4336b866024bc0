' Stand-in for Oracle.DataAccess.Client (ODP.NET): no Oracle server can be had here, so these
' classes hand every call on to MySqlConnector against the MariaDB stand-in, each session in
' sql_mode=ORACLE, with ":name" markers turned into "@name" outside quoted text.
Imports MySqlConnector

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        Inherits DbConnection

        Friend ReadOnly Inner As MySqlConnection
        ' As in Oracle, a command on this connection takes part in its open transaction.
        Friend ActiveTransaction As OracleTransaction

        Public Sub New()
            Inner = New MySqlConnection()
        End Sub

        Public Sub New(connectionString As String)
            Me.New()
            Me.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return Inner.ConnectionString
            End Get
            Set(value As String)
                Inner.ConnectionString = value
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return Inner.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Inner.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub

        Public Overrides Sub Open()
            Inner.Open()
            Using command = Inner.CreateCommand()
                command.CommandText = "SET SESSION sql_mode='ORACLE'"
                command.ExecuteNonQuery()
            End Using
        End Sub

        Public Overrides Sub Close()
            Inner.Close()
        End Sub

        Public Shadows Function BeginTransaction() As OracleTransaction
            Return DirectCast(BeginDbTransaction(IsolationLevel.Unspecified), OracleTransaction)
        End Function

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            ActiveTransaction = New OracleTransaction(Me, Inner.BeginTransaction(isolationLevel))
            Return ActiveTransaction
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OracleCommand() With {.Connection = Me}
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class OracleTransaction
        Inherits DbTransaction

        Private ReadOnly _connection As OracleConnection
        Friend ReadOnly Inner As MySqlTransaction

        Friend Sub New(connection As OracleConnection, inner As MySqlTransaction)
            _connection = connection
            Me.Inner = inner
        End Sub

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return Inner.IsolationLevel
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return _connection
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
            _connection.ActiveTransaction = Nothing
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
            _connection.ActiveTransaction = Nothing
        End Sub
    End Class

    Public Class OracleCommand
        Inherits DbCommand

        Private ReadOnly _inner As New MySqlCommand()
        Private _connection As OracleConnection
        Private _transaction As OracleTransaction

        Public Sub New()
        End Sub

        Public Sub New(commandText As String, connection As OracleConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Overrides Property CommandText As String

        Public Overrides Property CommandTimeout As Integer
            Get
                Return _inner.CommandTimeout
            End Get
            Set(value As Integer)
                _inner.CommandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return _inner.CommandType
            End Get
            Set(value As CommandType)
                _inner.CommandType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean

        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return _inner.UpdatedRowSource
            End Get
            Set(value As UpdateRowSource)
                _inner.UpdatedRowSource = value
            End Set
        End Property

        Public Shadows Property Connection As OracleConnection
            Get
                Return _connection
            End Get
            Set(value As OracleConnection)
                _connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return _connection
            End Get
            Set(value As DbConnection)
                _connection = DirectCast(value, OracleConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return _inner.Parameters
            End Get
        End Property

        Public Shadows Property Transaction As OracleTransaction
            Get
                Return _transaction
            End Get
            Set(value As OracleTransaction)
                _transaction = value
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return _transaction
            End Get
            Set(value As DbTransaction)
                _transaction = DirectCast(value, OracleTransaction)
            End Set
        End Property

        Public Overrides Sub Cancel()
            _inner.Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Ready().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return Ready().ExecuteScalar()
        End Function

        Public Shadows Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(Ready().ExecuteReader())
        End Function

        ''' <summary>
        ''' ODP.NET gives an OracleParameter here, but this class gives MySqlConnector's
        ''' MySqlParameter, so Parameters holds MySqlParameter objects and Oracle-only members such
        ''' as OracleDbType are not there.
        ''' </summary>
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return _inner.CreateParameter()
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return New OracleDataReader(Ready().ExecuteReader(behavior))
        End Function

        ' Hands the command to MySqlConnector: the inner connection and transaction (the
        ' connection's open one when none is set), and the
        ' Oracle bind markers (:name) rewritten as MySqlConnector's (@name).
        Private Function Ready() As MySqlCommand
            _inner.Connection = _connection.Inner
            _inner.Transaction = If(_transaction, _connection.ActiveTransaction)?.Inner
            _inner.CommandText = ToAtMarkers(CommandText)
            ' ODP.NET binds parameters by position unless BindByName is set, but MySqlConnector
            ' here matches them by name only, so the order in which parameters are added does not
            ' matter, while their spelling must match the markers.
            For Each p As MySqlParameter In _inner.Parameters
                If p.ParameterName.StartsWith(":") Then p.ParameterName = "@" & p.ParameterName.Substring(1)
            Next
            Return _inner
        End Function

        Friend Shared Function ToAtMarkers(sql As String) As String
            Dim sb As New Text.StringBuilder(sql.Length)
            Dim quote As Char = Nothing
            For i = 0 To sql.Length - 1
                Dim c = sql(i)
                If quote <> Nothing Then
                    If c = quote Then quote = Nothing
                ElseIf c = "'"c OrElse c = """"c Then
                    quote = c
                ElseIf c = ":"c AndAlso i + 1 < sql.Length AndAlso (Char.IsLetter(sql(i + 1)) OrElse sql(i + 1) = "_"c) Then
                    c = "@"c
                End If
                sb.Append(c)
            Next
            Return sb.ToString()
        End Function
    End Class

    Public Class OracleDataReader
        Inherits DbDataReader

        Private ReadOnly _inner As DbDataReader

        Friend Sub New(inner As DbDataReader)
            _inner = inner
        End Sub

        Default Public Overloads Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return _inner(ordinal)
            End Get
        End Property

        Default Public Overloads Overrides ReadOnly Property Item(name As String) As Object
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

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return _inner.GetBoolean(ordinal)
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return _inner.GetByte(ordinal)
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return _inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return _inner.GetChar(ordinal)
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return _inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return _inner.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As DateTime
            Return _inner.GetDateTime(ordinal)
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return _inner.GetDecimal(ordinal)
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return _inner.GetDouble(ordinal)
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return _inner.GetEnumerator()
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return _inner.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return _inner.GetFloat(ordinal)
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return _inner.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return _inner.GetInt16(ordinal)
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return _inner.GetInt32(ordinal)
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return _inner.GetInt64(ordinal)
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return _inner.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            Return _inner.GetOrdinal(name)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return _inner.GetSchemaTable()
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return _inner.GetString(ordinal)
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return _inner.GetValue(ordinal)
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Return _inner.GetValues(values)
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return _inner.IsDBNull(ordinal)
        End Function

        Public Overrides Function NextResult() As Boolean
            Return _inner.NextResult()
        End Function

        Public Overrides Function Read() As Boolean
            Return _inner.Read()
        End Function

        Public Overrides Sub Close()
            _inner.Close()
        End Sub
    End Class

End Namespace
