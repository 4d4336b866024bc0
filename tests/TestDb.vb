Imports Oracle.DataAccess.Client

' The importers and the main window share module-level state, so test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The MariaDB stand-in that stubs/mariadb/start runs (database h0291mh on 127.0.0.1).
''' </summary>
Public Module TestDb
    Public Const ConnectionString As String = "Server=127.0.0.1;Port=3306;Database=h0291mh;User ID=mate;Password=mate;CharSet=utf8mb4"

    Public Function Open() As OracleConnection
        Dim cnn As New OracleConnection(ConnectionString)
        cnn.Open()
        Return cnn
    End Function

    Public Function Exec(sql As String) As Integer
        Using cnn = Open(), cmd = cnn.CreateCommand()
            cmd.CommandText = sql
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(sql As String) As Object
        Using cnn = Open(), cmd = cnn.CreateCommand()
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
