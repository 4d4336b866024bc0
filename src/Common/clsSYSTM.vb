Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsSYSTM
    ''' <summary>
    ''' システムマスター（SYSTM、会社に1行）の読込み。mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsSYSTM

        ''' <summary>
        ''' One SYSTM row for one company: mintKAISYA is the key that fncシステム_get reads with, and
        ''' the other two fields are filled from the row.
        ''' </summary>
        Public Structure Data
            Dim mintKAISYA As Integer       '会社ｺｰﾄﾞ
            Dim mintHASU As Integer         '端数処理
            Dim mintHADENGYO As Integer     '発注伝票行数（0 = 未設定）
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>
        ''' This is a single-element array. Index 0 is both the input (mintKAISYA) and the output of
        ''' fncシステム_get, and no other index is used.
        ''' </summary>
        Public mudtSYSTM() As Data = New Data(0) {}

        Public Sub subシステム_Clear_All()
            ' Replacing the element sets the company as well as the loaded values back to 0, so
            ' the caller must set mudtSYSTM(0).mintKAISYA again before calling fncシステム_get.
            mudtSYSTM = New Data(0) {}
        End Sub

        ''' <summary>
        ''' mudtSYSTM(0) の会社で SYSTM を読み、mudtSYSTM(0) に入れる。無ければ False。
        ''' </summary>
        Public Function fncシステム_get() As Boolean
            Dim strSQL As String

            fncシステム_get = False
            ' NVL turns a NULL column into 0, which is why 0 means "not set" for HADENGYO.
            strSQL = "SELECT NVL(HASU, 0) AS HASU, NVL(HADENGYO, 0) AS HADENGYO FROM SYSTM WHERE KAISYA = :KAISYA"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    Dim prm = cmdMate.CreateParameter()
                    prm.ParameterName = "KAISYA"
                    prm.Value = mudtSYSTM(0).mintKAISYA
                    cmdMate.Parameters.Add(prm)
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        ' Only the first row is read. When no row matches, HASU and HADENGYO keep
                        ' whatever values they held before the call.
                        If rdrMate.Read() Then
                            mudtSYSTM(0).mintHASU = rdrMate("HASU")
                            mudtSYSTM(0).mintHADENGYO = rdrMate("HADENGYO")
                            fncシステム_get = True
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ' The error is logged with the SQL text, and the function still returns False, so
                ' callers see a failed query the same way as a missing row.
                mobjcommDB.psbログ出力ERR("clsSYSTM", strSQL, ex)
            End Try
        End Function

    End Class
End Namespace
