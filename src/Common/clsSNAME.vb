Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsSNAME
    ''' <summary>
    ''' その他名称マスター（SNAME）の読込み。MAIN 999 の行はシステム設定スイッチ（VALUE1/VALUE2）。
    ''' mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsSNAME

        ''' <summary>
        ''' Only element (0) is used, as both the lookup key and the result for fncその他名_get.
        ''' </summary>
        Public Structure Data
            Dim mintKAISYA As Integer   '会社ｺｰﾄﾞ
            Dim mintMAIN As Integer     'メイン区分
            Dim mlngSUB As Long         'サブ区分
            Dim mdecVALUE1 As Decimal   '値１
            Dim mdecVALUE2 As Decimal   '値２
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        '呼出し側はクリアせずに (0) のキーを書き換えて続けて読む
        Public mudtSNAME() As Data = New Data(0) {}
        ''' <summary>
        ''' fncその他名_get uses mudtSNAME(0).mintKAISYA instead, so both must be set if both reads are
        ''' used.
        ''' </summary>
        Public mintKaisya As Integer        '会社ｺｰﾄﾞ（fncSQL_DataTable_Index_Get 用）

        ''' <summary>
        ''' mudtSNAME(0) の会社・メイン・サブで SNAME を1行読み、VALUE1/VALUE2 を入れる。無ければ False。
        ''' </summary>
        Public Function fncその他名_get() As Boolean
            Dim strSQL As String

            ' Because callers change the keys without clearing, a missing row leaves VALUE1/VALUE2
            ' from the previous key. Only the return value tells the caller that nothing was
            ' found.
            fncその他名_get = False
            ' NVL turns NULL into 0, so an existing row with empty values reads as 0 and still
            ' returns True.
            strSQL = "SELECT NVL(VALUE1, 0) AS VALUE1, NVL(VALUE2, 0) AS VALUE2" _
                   & " FROM SNAME WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    subParam(cmdMate, "KAISYA", mudtSNAME(0).mintKAISYA)
                    subParam(cmdMate, "MAIN", mudtSNAME(0).mintMAIN)
                    ' KAISYA, MAIN and SUB are added in the order of the placeholders, since the
                    ' parameters bind by position.
                    subParam(cmdMate, "SUB", mudtSNAME(0).mlngSUB)
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        If rdrMate.Read() Then
                            mudtSNAME(0).mdecVALUE1 = rdrMate("VALUE1")
                            mudtSNAME(0).mdecVALUE2 = rdrMate("VALUE2")
                            fncその他名_get = True
                        End If
                    End Using
                End Using
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsSNAME", strSQL, ex)
            End Try
        End Function

        ''' <summary>
        ''' 呼出し側がキー列（Main, Sub）と PrimaryKey を作った dtb に NM 列を足し、会社の全行を積む。
        ''' 文字列は Trim する。
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            ' The reader returns MAIN and SUB, which fill the caller's Main and Sub columns
            ' because DataRow lookup by column name ignores case.
            Return fncDataTable_NM_Get(dtb, mcnnMate, mobjcommDB, "clsSNAME",
                                       "SELECT MAIN, SUB, NM FROM SNAME WHERE KAISYA = :KAISYA ORDER BY MAIN, SUB", mintKaisya)
        End Function


    End Class
End Namespace
