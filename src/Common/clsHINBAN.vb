Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsHINBAN
    ''' <summary>
    ''' 品番マスター（HINBAN）の読込み。mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsHINBAN

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer        '会社ｺｰﾄﾞ

        ''' <summary>
        ''' 呼出し側がキー列（MAKER, HINBAN）と PrimaryKey を作った dtb に NM 列を足し、会社の全行を積む。
        ''' 文字列は Trim する。
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            Return fncDataTable_NM_Get(dtb, mcnnMate, mobjcommDB, "clsHINBAN",
                                       "SELECT MAKER, HINBAN, NM FROM HINBAN WHERE KAISYA = :KAISYA ORDER BY MAKER, HINBAN", mintKAISYA)
        End Function


    End Class
End Namespace
