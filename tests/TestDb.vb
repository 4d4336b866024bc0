Imports System.Reflection
Imports System.Threading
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

    ' The main window's footer and progress handlers post to the context its Load captures; in tests this one
    ' drops them, so no message box waits for a click in a test.
    Private Class NoUiContext
        Inherits SynchronizationContext
        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
        End Sub
    End Class

    ''' <summary>
    ''' A main window after its own Load: settings, connection, every master object wired.
    ''' </summary>
    Public Function StartMain() As mFrmH0291MH
        Dim frm As New mFrmH0291MH
        CallMain(frm, "mFrmH0291MH_Load", frm, EventArgs.Empty)
        GetType(mFrmH0291MH).GetField("context", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, New NoUiContext)
        Return frm
    End Function

    Public Function CallMain(frm As mFrmH0291MH, name As String, ParamArray args As Object()) As Object
        Return GetType(mFrmH0291MH).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)
    End Function

    Public Function Scalar(sql As String) As Object
        Using cnn = Open(), cmd = cnn.CreateCommand()
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
