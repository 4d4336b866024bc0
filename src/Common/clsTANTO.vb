Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsTANTO
    ''' <summary>
    ''' 担当者マスター（TANTO）の読込み。mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsTANTO

        ''' <summary>
        ''' The caller assigns both fields before calling any method; this class never opens or
        ''' closes the connection.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer        '会社ｺｰﾄﾞ
        Public mlngCD As Long               '担当者ｺｰﾄﾞ

        'fncTANTO_Check の結果
        Public mstrTANTO_Name As String     '担当者名
        Public mintPassWord As Integer      'パスワード（0 = なし）
        Public mintLevel As Integer         '担当者レベル

        ''' <summary>
        ''' mintKAISYA・mlngCD の担当者を探し、名前・パスワード・レベルを返す。無ければ False。
        ''' </summary>
        Public Function fncTANTO_Check() As Boolean
            Dim strSQL As String

            ' The outputs are cleared before the query, so a missing person or a failed query
            ' leaves "", 0 and 0 rather than the values of a previously checked person.
            fncTANTO_Check = False
            mstrTANTO_Name = ""
            mintPassWord = 0
            mintLevel = 0

            ' A NULL name becomes ' ' through NVL and then "" after the Trim below. A NULL
            ' password or level becomes 0, which callers read as no password and level 0.
            strSQL = "SELECT NVL(NM, ' ') AS NM, NVL(PASSWORD, 0) AS PASSWORD, NVL(TLEVEL, 0) AS TLEVEL" _
                   & " FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    ' Company and code are added in the same order as the :KAISYA and :CD
                    ' placeholders appear in the SQL.
                    subParam(cmdMate, "KAISYA", mintKAISYA)
                    subParam(cmdMate, "CD", mlngCD)
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        If rdrMate.Read() Then
                            mstrTANTO_Name = Trim(rdrMate("NM"))
                            mintPassWord = rdrMate("PASSWORD")
                            mintLevel = rdrMate("TLEVEL")
                            fncTANTO_Check = True
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ' The class name is passed as the log source. A query error returns False, just
                ' like "not found", with the cleared outputs above.
                mobjcommDB.psbログ出力ERR("clsTANTO", strSQL, ex)
            End Try
        End Function

        ''' <summary>
        ''' 呼出し側がキー列（CD）と PrimaryKey を作った dtb に NM 列を足し、会社の全行を積む。
        ''' 文字列は Trim する。
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            ' This delegates to the shared helper fncDataTable_NM_Get. It passes the connection,
            ' the log object, the class name as log source, a CD-ordered query and the company
            ' code, and returns that helper's result unchanged.
            Return fncDataTable_NM_Get(dtb, mcnnMate, mobjcommDB, "clsTANTO",
                                       "SELECT CD, NM FROM TANTO WHERE KAISYA = :KAISYA ORDER BY CD", mintKAISYA)
        End Function


    End Class
End Namespace
