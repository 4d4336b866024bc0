Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsBUMON
    ''' <summary>
    ''' 部門マスター（BUMON）の読込み。mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsBUMON

        Public Structure Data
            Dim mintKAISYA As Integer       '会社ｺｰﾄﾞ
            Dim mintCD As Integer           '部門ｺｰﾄﾞ
            Dim mintSIRTAX As Integer       '仕入税区分
            Dim mdecBUDUMIP As Decimal      '預り金率
            Dim mdecBUDUMIKIN As Decimal    '預り金額
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>
        ''' This is a single element: fnc部門_get reads its company and department code from (0) and
        ''' writes the result back into (0).
        ''' </summary>
        Public mudtBUMON() As Data = New Data(0) {}

        Public Sub sub部門_Clear_All()
            ' The new element is all zeros, including the company and department codes, so the
            ' caller must set the keys again before the next fnc部門_get.
            mudtBUMON = New Data(0) {}
        End Sub

        ''' <summary>
        ''' mudtBUMON(0) の会社・部門ｺｰﾄﾞで BUMON を読み、mudtBUMON(0) に入れる。無ければ False。
        ''' </summary>
        Public Function fnc部門_get() As Boolean
            Dim strSQL As String

            ' The result fields are not reset, so on False (no row, or an error) mudtBUMON(0)
            ' keeps whatever SIRTAX/BUDUMIP/BUDUMIKIN it held before.
            fnc部門_get = False
            ' NVL turns NULL into 0, so the assignments below never receive DBNull. KAISYA and CD
            ' are added in this order because the parameters bind by position.
            strSQL = "SELECT NVL(SIRTAX, 0) AS SIRTAX, NVL(BUDUMIP, 0) AS BUDUMIP, NVL(BUDUMIKIN, 0) AS BUDUMIKIN" _
                   & " FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    subParam(cmdMate, "KAISYA", mudtBUMON(0).mintKAISYA)
                    subParam(cmdMate, "CD", mudtBUMON(0).mintCD)
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        If rdrMate.Read() Then
                            mudtBUMON(0).mintSIRTAX = rdrMate("SIRTAX")
                            mudtBUMON(0).mdecBUDUMIP = rdrMate("BUDUMIP")
                            mudtBUMON(0).mdecBUDUMIKIN = rdrMate("BUDUMIKIN")
                            fnc部門_get = True
                        End If
                    End Using
                End Using
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsBUMON", strSQL, ex)
            End Try
        End Function


    End Class
End Namespace
