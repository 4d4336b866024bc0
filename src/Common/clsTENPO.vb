Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsTENPO
    ''' <summary>
    ''' 店舗マスター（TENPO）の読込み。mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsTENPO

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer        '会社ｺｰﾄﾞ

        ''' <summary>
        ''' 呼出し側がキー列（CD）と PrimaryKey を作った dtb に NM 列を足し、会社の全行を積む。
        ''' 文字列は Trim する。
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Dim strSQL As String
            Dim dtrRow As DataRow
            Dim objValue As Object
            Dim intI As Integer

            fncSQL_DataTable_Index_Get = False
            dtb.Columns.Add("NM", GetType(String))

            strSQL = "SELECT CD, NM FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    subParam(cmdMate, "KAISYA", mintKAISYA)
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        Do While rdrMate.Read()
                            dtrRow = dtb.NewRow()
                            For intI = 0 To rdrMate.FieldCount - 1
                                objValue = rdrMate(intI)
                                If TypeOf objValue Is String Then objValue = Trim(objValue)
                                dtrRow(rdrMate.GetName(intI)) = objValue
                            Next
                            dtb.Rows.Add(dtrRow)
                        Loop
                    End Using
                End Using
                fncSQL_DataTable_Index_Get = True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsTENPO", strSQL, ex)
            End Try
        End Function

        'パラメータ（:名前）を付ける
        Private Sub subParam(ByVal cmdMate As OracleCommand, ByVal strName As String, ByVal objValue As Object)
            Dim prm = cmdMate.CreateParameter()
            prm.ParameterName = strName
            prm.Value = objValue
            cmdMate.Parameters.Add(prm)
        End Sub

    End Class
End Namespace
