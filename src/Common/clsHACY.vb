Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsHACY
    ''' <summary>
    ''' 発注伝票（HACYU）と値札依頼（TAGTR）の書込み。呼出し側が伝票キー mudtKey と明細
    ''' mudtM(1 ～ mintM_udt_Max) を渡して FncHACYU_OverwriteS を呼ぶ。1回の呼出しが1トランザクションで、
    ''' 成功すればコミット、DB エラーならロールバックしてログに書き False を返す。
    ''' </summary>
    Public Class ClsHACY

        '伝票キー
        Public Structure HACYU_KEY
            ''' <summary>
            ''' HACYU rows are keyed by all six fields plus the row number, while TAGTR rows use
            ''' only KAISYA, TENPO, SIIRE and DENP plus the row number.
            ''' </summary>
            Dim intKAISYA As Integer
            Dim intS_DATE As Integer
            Dim intTENPO As Integer
            Dim intKUBN As Integer
            Dim intSIIRE As Integer
            Dim intDENP As Integer
        End Structure

        '伝票明細（intTAG_Flag = 2 の明細は値札依頼も書く）
        Public Structure HACYU_MEISAI
            ''' <summary>
            ''' intGYO, together with the key, identifies both the HACYU row and the TAGTR row that
            ''' FncHACYU_OverwriteS replaces.
            ''' </summary>
            Dim intGYO As Integer
            Dim intLine As Integer
            Dim intNDATE As Integer
            Dim lngTANTO As Long
            Dim intMAKER As Integer
            Dim intBUMON As Integer
            Dim lngJAN As Long
            Dim intTOKUBAI As Integer
            Dim intHAKUBN As Integer
            Dim intHAHOU As Integer
            Dim intITAK As Integer
            Dim intTAXKUBN As Integer
            Dim decKOSU As Decimal
            Dim intIRISUU As Integer
            ''' <summary>
            ''' decSDKIN and decSDKINS are written to the HACYU columns DKIN and DKINS.
            ''' </summary>
            Dim decSDKIN As Decimal
            Dim decSDKINS As Decimal
            Dim decUKIN As Decimal
            Dim decUKINS As Decimal
            ''' <summary>
            ''' strMEMO1 is also written as the COMMENT of the value tag request.
            ''' </summary>
            Dim strMEMO1 As String
            Dim strMEMO2 As String
            Dim intNDATE1 As Integer
            Dim strHINBAN As String
            Dim intCOLONO As Integer
            Dim intSIZENO As Integer
            Dim intKISETU As Integer
            Dim strCOLONAME As String
            Dim strSIZENAME As String
            Dim strImportFile As String
            '値札
            Dim intTAG_Flag As Integer
            Dim intLABELNO As Integer
            Dim strBumonNm As String
            Dim decTAGKOSU As Decimal
            Dim strNAME As String
            Dim decTAGTEIKA As Decimal
            ''' <summary>
            ''' This is used as TAGTR H_DATE only when gblnTagHDate is True.
            ''' </summary>
            Dim intTagHDate As Integer
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKaisya As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String
        Public mintTNMTNO As Integer
        '値札日付に明細の intTagHDate を使う（False なら伝票の処理日）
        Public gblnTagHDate As Boolean

        Public mudtKey As HACYU_KEY
        ''' <summary>
        ''' FncHACYU_OverwriteS reads indexes 1 to mintM_udt_Max and never index 0, so the array
        ''' needs at least mintM_udt_Max + 1 elements.
        ''' </summary>
        Public mudtM() As HACYU_MEISAI
        '明細数（mudtM の 1 ～ mintM_udt_Max、空なら -1 か 0）
        Public mintM_udt_Max As Integer

        Private Const C_HACYU_DEL As String = "DELETE FROM HACYU WHERE KAISYA = :KAISYA AND S_DATE = :S_DATE AND TENPO = :TENPO" _
                                            & " AND KUBN = :KUBN AND SIIRE = :SIIRE AND DENP = :DENP AND GYO = :GYO"
        Private Const C_HACYU_INS As String = "INSERT INTO HACYU (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DENP, GYO, LINE, NDATE, NDATE1," _
                                            & " TANTO, MAKER, BUMON, JAN, TOKUBAI, HAKUBN, HAHOU, ITAK, TAXKUBN, KOSU, IRISUU, DKIN, DKINS," _
                                            & " UKIN, UKINS, MEMO1, MEMO2, HINBAN, COLONO, SIZENO, KISETU, COLONAME, SIZENAME, IMPORT_FILE," _
                                            & " KOSDATE, KOSTIME, TNMTNO, PGMID)" _
                                            & " VALUES (:KAISYA, :S_DATE, :TENPO, :KUBN, :SIIRE, :DENP, :GYO, :LINE, :NDATE, :NDATE1," _
                                            & " :TANTO, :MAKER, :BUMON, :JAN, :TOKUBAI, :HAKUBN, :HAHOU, :ITAK, :TAXKUBN, :KOSU, :IRISUU, :DKIN, :DKINS," _
                                            & " :UKIN, :UKINS, :MEMO1, :MEMO2, :HINBAN, :COLONO, :SIZENO, :KISETU, :COLONAME, :SIZENAME, :IMPORT_FILE," _
                                            & " :KOSDATE, :KOSTIME, :TNMTNO, :PGMID)"
        ''' <summary>
        ''' S_DATE and KUBN are not part of this condition, so two slips that differ only in those
        ''' fields share the same TAGTR rows.
        ''' </summary>
        Private Const C_TAGTR_DEL As String = "DELETE FROM TAGTR WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND SIIRE = :SIIRE" _
                                            & " AND DENP = :DENP AND GYO = :GYO"
        Private Const C_TAGTR_INS As String = "INSERT INTO TAGTR (KAISYA, TENPO, JAN, LABELNO, TAG_FLAG, H_DATE, BUMON, BUMON_NM, NAME," _
                                            & " TEIKA, KOSU, HINBAN, COLONAME, SIZENAME, COMMENT, SIIRE, DENP, GYO, IMPORT_FILE," _
                                            & " KOSDATE, KOSTIME, TNMTNO, PGMID)" _
                                            & " VALUES (:KAISYA, :TENPO, :JAN, :LABELNO, :TAG_FLAG, :H_DATE, :BUMON, :BUMON_NM, :NAME," _
                                            & " :TEIKA, :KOSU, :HINBAN, :COLONAME, :SIZENAME, :COMMENT, :SIIRE, :DENP, :GYO, :IMPORT_FILE," _
                                            & " :KOSDATE, :KOSTIME, :TNMTNO, :PGMID)"

        ''' <summary>
        ''' 伝票を書く。明細ごとに同じキー・行番号の行を置き換えるので、同じ伝票キーで先に書いた
        ''' 別の行は残る。明細が無ければ何もせず True。
        ''' </summary>
        Public Function FncHACYU_OverwriteS() As Boolean
            Dim trnMate As OracleTransaction = Nothing
            Dim strSQL As String = ""
            ' Format returns a string that is converted to Integer, for example 09:05:03 becomes
            ' 90503. Both values are taken once from the client clock, so every row written in one
            ' call shares the same KOSDATE and KOSTIME.
            Dim intKOSDATE As Integer = Format(Now, "yyyyMMdd")
            Dim intKOSTIME As Integer = Format(Now, "HHmmss")
            Dim intI As Integer

            ' With -1 or 0 rows, no transaction is started.
            If mintM_udt_Max < 1 Then
                Return True
            End If

            Try
                ' If this throws (for example, when the connection is not open), trnMate stays
                ' Nothing, so the Catch skips Rollback and only logs the error.
                trnMate = mcnnMate.BeginTransaction()
                For intI = 1 To mintM_udt_Max
                    With mudtM(intI)
                        ' Deleting by the full key plus row number before inserting lets an
                        ' existing row be rewritten without a duplicate key. When no such row
                        ' exists, the delete affects zero rows and raises no error.
                        strSQL = C_HACYU_DEL
                        ' strSQL is assigned before each statement, so the Catch logs the
                        ' statement that failed.
                        Call Sub実行(trnMate, strSQL, Fncキー(.intGYO))

                        strSQL = C_HACYU_INS
                        ' The key pairs come first and the rest follow in the column order of
                        ' C_HACYU_INS, because parameters are bound by position and not by name.
                        Call Sub実行(trnMate, strSQL, Fncキー(.intGYO).Concat(New Object() {
                            "LINE", .intLine, "NDATE", .intNDATE, "NDATE1", .intNDATE1, "TANTO", .lngTANTO, "MAKER", .intMAKER,
                            "BUMON", .intBUMON, "JAN", .lngJAN, "TOKUBAI", .intTOKUBAI, "HAKUBN", .intHAKUBN, "HAHOU", .intHAHOU,
                            "ITAK", .intITAK, "TAXKUBN", .intTAXKUBN, "KOSU", .decKOSU, "IRISUU", .intIRISUU,
                            "DKIN", .decSDKIN, "DKINS", .decSDKINS, "UKIN", .decUKIN, "UKINS", .decUKINS,
                            "MEMO1", .strMEMO1, "MEMO2", .strMEMO2, "HINBAN", .strHINBAN, "COLONO", .intCOLONO,
                            "SIZENO", .intSIZENO, "KISETU", .intKISETU, "COLONAME", .strCOLONAME, "SIZENAME", .strSIZENAME,
                            "IMPORT_FILE", .strImportFile,
                            "KOSDATE", intKOSDATE, "KOSTIME", intKOSTIME, "TNMTNO", mintTNMTNO, "PGMID", mstrPGMID}).ToArray())

                        ' This runs for every row whatever its flag, so a row whose flag is no
                        ' longer 2 loses its earlier value tag request.
                        strSQL = C_TAGTR_DEL
                        Call Sub実行(trnMate, strSQL, New Object() {"KAISYA", mudtKey.intKAISYA, "TENPO", mudtKey.intTENPO,
                            "SIIRE", mudtKey.intSIIRE, "DENP", mudtKey.intDENP, "GYO", .intGYO})

                        If .intTAG_Flag = 2 Then
                            strSQL = C_TAGTR_INS
                            Call Sub実行(trnMate, strSQL, New Object() {
                                "KAISYA", mudtKey.intKAISYA, "TENPO", mudtKey.intTENPO, "JAN", .lngJAN, "LABELNO", .intLABELNO,
                                "TAG_FLAG", .intTAG_Flag, "H_DATE", If(gblnTagHDate, .intTagHDate, mudtKey.intS_DATE),
                                "BUMON", .intBUMON, "BUMON_NM", .strBumonNm, "NAME", .strNAME, "TEIKA", .decTAGTEIKA,
                                "KOSU", .decTAGKOSU, "HINBAN", .strHINBAN, "COLONAME", .strCOLONAME, "SIZENAME", .strSIZENAME,
                                "COMMENT", .strMEMO1, "SIIRE", mudtKey.intSIIRE, "DENP", mudtKey.intDENP, "GYO", .intGYO,
                                "IMPORT_FILE", .strImportFile,
                                "KOSDATE", intKOSDATE, "KOSTIME", intKOSTIME, "TNMTNO", mintTNMTNO, "PGMID", mstrPGMID})
                        End If
                    End With
                Next
                ' Commit is reached only after every row succeeds. Any failure rolls back all rows
                ' of this call, including the ones already written.
                trnMate.Commit()
                Return True
            Catch ex As Exception
                If trnMate IsNot Nothing Then
                    trnMate.Rollback()
                End If
                mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, ex)
                Return False
            End Try
        End Function

        '伝票キー＋行番号のパラメータ（名前と値の組）
        Private Function Fncキー(ByVal intGYO As Integer) As Object()
            ' Seven name/value pairs in the positional order of C_HACYU_DEL and the start of
            ' C_HACYU_INS.
            Return New Object() {"KAISYA", mudtKey.intKAISYA, "S_DATE", mudtKey.intS_DATE, "TENPO", mudtKey.intTENPO,
                                 "KUBN", mudtKey.intKUBN, "SIIRE", mudtKey.intSIIRE, "DENP", mudtKey.intDENP, "GYO", intGYO}
        End Function

        'objParam は名前と値を交互に並べたもの
        Private Sub Sub実行(ByVal trnMate As OracleTransaction, ByVal strSQL As String, ByVal objParam() As Object)
            Dim intI As Integer

            Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                ' This ties the command to the transaction that FncHACYU_OverwriteS later commits
                ' or rolls back.
                cmdMate.Transaction = trnMate
                ' Even indexes hold names and odd indexes hold values; for example {"GYO", 3} adds
                ' one parameter GYO = 3. An array of odd length throws on the last index.
                For intI = 0 To objParam.Length - 1 Step 2
                    Dim prm = cmdMate.CreateParameter()
                    prm.ParameterName = objParam(intI)
                    prm.Value = objParam(intI + 1)
                    cmdMate.Parameters.Add(prm)
                Next
                cmdMate.ExecuteNonQuery()
            End Using
        End Sub

    End Class
End Namespace
