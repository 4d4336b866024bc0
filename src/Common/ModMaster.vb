Imports Oracle.DataAccess.Client

Namespace H0291MH
''' <summary>
''' マスタークラス共通の読込み。
''' </summary>
Module ModMaster

    'パラメータ（:名前）を付ける
    Public Sub subParam(ByVal cmdMate As OracleCommand, ByVal strName As String, ByVal objValue As Object)
        ' ODP.NET binds parameters by position unless BindByName is set, and it is not set here,
        ' so callers must add parameters in the order of their placeholders in the SQL text.
        Dim prm = cmdMate.CreateParameter()
        prm.ParameterName = strName
        prm.Value = objValue
        cmdMate.Parameters.Add(prm)
    End Sub

    ''' <summary>
    ''' 呼出し側がキー列と PrimaryKey を作った dtb に NM 列を足し、strSQL（:KAISYA で会社を絞る）の全行を積む。
    ''' 文字列は Trim する。エラーは objcommDB のログに strPgm の名で書く。
    ''' </summary>
    Public Function fncDataTable_NM_Get(ByVal dtb As DataTable, ByVal cnnMate As OracleConnection, ByVal objcommDB As clsCommDB.mclsCommDB,
                                        ByVal strPgm As String, ByVal strSQL As String, ByVal intKaisya As Integer) As Boolean
        Dim dtrRow As DataRow
        Dim objValue As Object
        Dim intI As Integer

        fncDataTable_NM_Get = False
        ' This runs before the Try, so a table that already has an NM column throws to the caller
        ' instead of returning False.
        dtb.Columns.Add("NM", GetType(String))
        Try
            Using cmdMate As New OracleCommand(strSQL, cnnMate)
                subParam(cmdMate, "KAISYA", intKaisya)
                Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                    Do While rdrMate.Read()
                        dtrRow = dtb.NewRow()
                        ' Each value goes to the dtb column with the same name as the reader
                        ' column. For "SELECT CD, NM", the caller must have made CD, and NM comes
                        ' from above; any other returned column throws and makes the function
                        ' return False.
                        For intI = 0 To rdrMate.FieldCount - 1
                            objValue = rdrMate(intI)
                            ' A DBNull value is not a String, so it is stored unchanged; " ABC "
                            ' becomes "ABC".
                            If TypeOf objValue Is String Then objValue = Trim(objValue)
                            dtrRow(rdrMate.GetName(intI)) = objValue
                        Next
                        ' With the caller's PrimaryKey, a duplicate key throws and the function
                        ' returns False, but the rows added before it stay in dtb.
                        dtb.Rows.Add(dtrRow)
                    Loop
                End Using
            End Using
            fncDataTable_NM_Get = True
        Catch ex As Exception
            objcommDB.psbログ出力ERR(strPgm, strSQL, ex)
        End Try
    End Function

End Module
End Namespace
