' Checks for and removes rows tagged with a given import file name in the hacyu, tagtr and
' haibn_m2 tables, scoped to the company value gintIni会社. Every command uses the connection from
' gobjCommDB.mcnnMate and the transaction given to the constructor, so a caller can group the
' check, the deletes and later work in one transaction. On a database error the SQL text is passed
' to gobjCommDB.psbログ出力 and the exception is rethrown.
Imports System.Data.Common

Namespace H0291MH
Public Class CsvDao
    Dim connection As DbConnection
    Dim transaction As DbTransaction
    ''' <summary>
    ''' When tran is Nothing, commands get no transaction and run on the connection alone.
    ''' </summary>
    Public Sub New(Optional tran As DbTransaction = Nothing)
        Me.connection = gobjCommDB.mcnnMate
        Me.transaction = tran
    End Sub
    Public Function ExistsImportFile(target As String) As Boolean
        ' Each branch stops at one row via rownum, so the union yields at most three rows and
        ' reading the first is enough to answer.
        Dim sql = "select 1 from hacyu where kaisya={0} and import_file=:import_file1 and rownum =1 "
        sql = sql & "union all "
        sql = sql & "select 1 from tagtr where kaisya={0} and import_file=:import_file2 and rownum =1 "
        sql = sql & "union all "
        sql = sql & "select 1 from haibn_m2 where kaisya={0} and import_file=:import_file3 and rownum =1 "
        Using command = connection.CreateCommand()
            command.CommandText = String.Format(sql, gintIni会社)
            command.Transaction = Me.transaction
            ' Each placeholder gets its own parameter, all three bound to the same target value.
            AddParameter(command, "import_file1", target)
            AddParameter(command, "import_file2", target)
            AddParameter(command, "import_file3", target)

            Try
                Using reader = command.ExecuteReader()
                    If reader.Read Then
                        Return True
                    End If
                End Using

            Catch ex As Exception
                gobjCommDB.psbログ出力(sql)
                Throw ex
            End Try
        End Using
        Return False
    End Function
    ''' <summary>
    ''' The three deletes run one after another; if the second fails the first is already done, and
    ''' only rolling back the shared transaction undoes it.
    ''' </summary>
    Public Sub DeleteImportFile(target As String)
        ExecuteNonQuery(String.Format("delete from hacyu where kaisya={0} and import_file=:import_file", gintIni会社), target)
        ExecuteNonQuery(String.Format("delete from tagtr where kaisya={0} and import_file=:import_file", gintIni会社), target)
        ExecuteNonQuery(String.Format("delete from haibn_m2 where kaisya={0} and import_file=:import_file", gintIni会社), target)
    End Sub
    Private Function ExecuteNonQuery(sql As String, importFile As String) As Integer
        Using command = connection.CreateCommand()
            command.CommandText = sql
            command.Transaction = Me.transaction
            AddParameter(command, "import_file", importFile)
            Try
                Return command.ExecuteNonQuery()
            Catch ex As Exception
                gobjCommDB.psbログ出力(sql)
                Throw ex
            End Try
        End Using
    End Function
    Private Sub AddParameter(command As DbCommand, name As String, value As Object)
        Dim parameter = command.CreateParameter()
        parameter.ParameterName = name
        parameter.Value = value
        command.Parameters.Add(parameter)
    End Sub
End Class
End Namespace
