Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsSIIRE
    ''' <summary>
    ''' 仕入先マスター（SIIRE）の読込み。mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsSIIRE

        ''' <summary>
        ''' Only element (0) is used, as both the lookup key and the result for fnc仕入先_get.
        ''' </summary>
        Public Structure Data
            Dim mintKAISYA As Integer   '会社ｺｰﾄﾞ
            Dim mintCD As Integer       '仕入先ｺｰﾄﾞ
            Dim mintCYOUAI As Integer   '帳合
            Dim mintHAHOU As Integer    '発注方法（4 = 結果ＣＳＶなし）
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>
        ''' fnc仕入先_get takes its company from mudtSIIRE(0).mintKAISYA, while
        ''' fncSQL_DataTable_Index_Get uses the separate mintKAISYA; setting one does not set the
        ''' other.
        ''' </summary>
        Public mudtSIIRE() As Data = New Data(0) {}
        Public mintKAISYA As Integer        '会社ｺｰﾄﾞ（fncSQL_DataTable_Index_Get 用）

        Public Sub sub_Clear_All()
            ' The new element is all zeros, so the company and supplier codes must be set again
            ' before the next read.
            mudtSIIRE = New Data(0) {}
        End Sub

        ''' <summary>
        ''' mudtSIIRE(0) の会社・仕入先ｺｰﾄﾞで SIIRE を読み、mudtSIIRE(0) に入れる。無ければ False。
        ''' </summary>
        Public Function fnc仕入先_get() As Boolean
            Dim strSQL As String

            ' CYOUAI and HAHOU are not reset, so on False (no row, or an error) they keep the
            ' values from an earlier read.
            fnc仕入先_get = False
            ' NVL makes a NULL HAHOU read as 0, not as 4. KAISYA and CD are added in this order
            ' because the parameters bind by position.
            strSQL = "SELECT NVL(CYOUAI, 0) AS CYOUAI, NVL(HAHOU, 0) AS HAHOU" _
                   & " FROM SIIRE WHERE KAISYA = :KAISYA AND CD = :CD"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    subParam(cmdMate, "KAISYA", mudtSIIRE(0).mintKAISYA)
                    subParam(cmdMate, "CD", mudtSIIRE(0).mintCD)
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        If rdrMate.Read() Then
                            mudtSIIRE(0).mintCYOUAI = rdrMate("CYOUAI")
                            mudtSIIRE(0).mintHAHOU = rdrMate("HAHOU")
                            fnc仕入先_get = True
                        End If
                    End Using
                End Using
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsSIIRE", strSQL, ex)
            End Try
        End Function

        ''' <summary>
        ''' 呼出し側がキー列（CD）と PrimaryKey を作った dtb に NM 列を足し、会社の全行を積む。
        ''' 文字列は Trim する。
        ''' </summary>
        Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
            ' dtb needs a CD column with the PrimaryKey; a duplicate CD makes the load stop and
            ' return False.
            Return fncDataTable_NM_Get(dtb, mcnnMate, mobjcommDB, "clsSIIRE",
                                       "SELECT CD, NM FROM SIIRE WHERE KAISYA = :KAISYA ORDER BY CD", mintKAISYA)
        End Function


    End Class
End Namespace
