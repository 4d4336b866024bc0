Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsSYOHN配列
    ''' <summary>
    ''' 商品マスター関連の一括書込み。呼出し側が配列の 0 ～ gintMax - 1 に行を詰めてから Fnc…配列 を
    ''' 1つ呼ぶ。各行は mtrnOracle の中で1文ずつ実行する。DB エラーはログに書いて False を返し、
    ''' ロールバックは呼出し側に任せる。
    ''' </summary>
    Public Class mclsSYOHN配列

        ''' <summary>
        ''' Every command built by Fnc実行 and FncSelect_F1280MTA runs on this connection.
        ''' </summary>
        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' Receives each caught exception, with the source "clsSYOHN配列." plus the name of the
        ''' public method and the SQL text.
        ''' </summary>
        Public mobjcommDB As clsCommDB.mclsCommDB
        ''' <summary>
        ''' Attached to each command before it runs, so every row of every batch shares this
        ''' transaction until the caller ends it. A failure on row k leaves rows 0 to k - 1 already
        ''' executed in it.
        ''' </summary>
        Public mtrnOracle As OracleTransaction

        '処理行数（配列の 0 ～ gintMax - 1）
        Public gintMax As Integer
        '棚管理ワーク（TANAKAN）の持ち主
        Public gintKAISYA As Integer
        ''' <summary>
        ''' Together with gintKAISYA and gintTNMTNO, these fixed values let FncTanakan_Delete and
        ''' the F1280MTA selects find the work rows of one owner.
        ''' </summary>
        Public gintTENPO As Integer
        Public gintTNMTNO As Integer

        '更新項目の有効区分。添字は取込項目番号（2,3 はキー）。103→108、104→121、111～121→122～132。
        '発注ファイル更新では 4～9 を HKUBN, HATEN, HALOT, TZAIKO, HATDATE, ZHADATE に使う。
        Public mbln有効(132) As Boolean

        '商品変更履歴（SYOHNPR）のヘッダー
        Public mintPR_MODE As Integer
        ''' <summary>
        ''' The header values go into SYOHNPR as fixed values. They are bound once per call, so they
        ''' are the same for every row of the batch.
        ''' </summary>
        Public mintPR_TNMTNO As Integer
        Public mlngPR_TANTO As Long
        Public mstrPR_PGMID As String
        Public mintPR_DATE As Integer
        Public mintPR_TIME As Integer

        '棚管理ワーク（TANAKAN）
        Public mintTTENPO() As Integer
        ''' <summary>
        ''' None of the ReDim subs below sizes these work-table arrays. The caller must size them to
        ''' at least gintMax before calling FncTanakan_Insert配列.
        ''' </summary>
        Public mintTBUMON() As Integer
        Public mlngTJAN() As Long
        Public mintTYOU() As Integer
        Public mintTANA() As Integer

        '商品マスター（SYOHN）。キー、発注・最終仕入・品番と共用の配列を含む
        Public mintKAISYA() As Integer
        ''' <summary>
        ''' Together with mintKAISYA and mlngCD, these arrays form the key of each row. The key
        ''' arrays, the stamp arrays and several value arrays are shared by the SYOHN, SYOHNH,
        ''' LASTSIIRE and HINBAN batches. Resizing for one batch therefore wipes what was filled for
        ''' another.
        ''' </summary>
        Public mintTENPO() As Integer
        Public mlngCD() As Long
        Public mlngSCD() As Long
        Public mstrNM() As String
        Public mstrKANA() As String
        Public mstrKIKAKU() As String
        Public mintBUMON() As Integer
        Public mintMAKER() As Integer
        Public mintCLASS() As Integer
        Public mintREPOT() As Integer
        Public mstrHINBAN() As String
        Public mstrCOLOR() As String
        Public mstrSSIZE() As String
        Public mintURITAX() As Integer
        Public mintSIRTAX() As Integer
        Public mintITAK() As Integer
        Public mintSETKUB() As Integer
        Public mintNKUBN1() As Integer
        Public mintNKUBN2() As Integer
        Public mintPBAISU() As Integer
        Public mintMIX() As Integer
        Public mintTANABAN() As Integer
        Public mlngTANTO() As Long
        Public mintSYUKYU() As Integer
        Public mdecDOSUU() As Decimal
        Public mdecYOURYOU() As Decimal
        Public mdecIRISUU() As Decimal
        Public mintTANI() As Integer
        Public mdecTEIKA() As Decimal
        Public mdecIDKIN() As Decimal
        Public mintSIIRE() As Integer
        Public mdecUKINS() As Decimal
        Public mdecUKIN() As Decimal
        Public mdecDKINS() As Decimal
        Public mdecDKIN() As Decimal
        Public mdecTUKINS() As Decimal
        Public mdecTUKIN() As Decimal
        Public mdecTDKINS() As Decimal
        Public mdecTDKIN() As Decimal
        Public mintSIIRE1() As Integer
        Public mdecUKINS1() As Decimal
        Public mdecUKIN1() As Decimal
        Public mdecDKINS1() As Decimal
        Public mdecDKIN1() As Decimal
        Public mintSIIRE2() As Integer
        Public mdecUKINS2() As Decimal
        Public mdecUKIN2() As Decimal
        Public mdecDKINS2() As Decimal
        Public mdecDKIN2() As Decimal
        Public mdecKUKIN1() As Decimal
        Public mdecKUKIN2() As Decimal
        Public mdecKUKIN3() As Decimal
        Public mintUDATE() As Integer
        Public mintSSDATE() As Integer
        Public mintESDATE() As Integer
        Public mintCOLONO() As Integer
        Public mintSIZENO() As Integer
        Public mintKISETU() As Integer
        Public mintGENKA() As Integer
        Public mintPRES() As Integer
        Public mintKIKAKCD1() As Integer
        Public mintKIKAKCD2() As Integer
        Public mintKIKAKCD3() As Integer
        Public mintKIKAKCD4() As Integer
        Public mintKIKAKCD5() As Integer
        Public mintKIKAKCD6() As Integer
        Public mintHINKUBN1() As Integer
        Public mintHINKUBN2() As Integer
        Public mdecZKOSU() As Decimal
        Public mdecZDKEI() As Decimal
        Public mdecZUKEI() As Decimal
        Public mstrOPEN1() As String
        Public mintKINKYU() As Integer
        Public mintKDATE() As Integer
        Public mdecHUkin1() As Decimal
        Public mdecHUkin1S() As Decimal
        Public mdecHUkin2() As Decimal
        Public mdecHUkin2S() As Decimal
        Public mdecHUkin3() As Decimal
        Public mdecHUkin3S() As Decimal
        Public mdecHUkin4() As Decimal
        Public mdecHUkin4S() As Decimal
        Public mdecHUkin5() As Decimal
        Public mdecHUkin5S() As Decimal
        Public mdecHUkin6() As Decimal
        Public mdecHUkin6S() As Decimal
        Public mdecHUkin7() As Decimal
        Public mdecHUkin7S() As Decimal
        Public mdecHUkin8() As Decimal
        Public mdecHUkin8S() As Decimal
        Public mdecHUkin9() As Decimal
        Public mdecHUkin9S() As Decimal
        Public mdecHUkin10() As Decimal
        Public mdecHUkin10S() As Decimal
        Public mintHTDATE() As Integer
        Public mintSMDATE() As Integer
        Public mstrMEMO() As String
        Public mintNBRitu() As Integer
        Public mintHMINSUU() As Integer
        Public mintHMAXSUU() As Integer
        Public mstrGAZOU() As String
        Public mintHINBAN_N() As Integer
        Public mintCOLOR_N() As Integer
        Public mintHKOSU() As Integer
        Public mintHCDATE() As Integer
        Public mintBHDATE() As Integer
        Public mintMenKubn() As Integer
        Public mintFPOINT() As Integer
        Public mdecBUDUMI_P() As Decimal
        Public mdecBUDUMI_PKIN() As Decimal
        Public mintBUDUMI_KIN() As Integer
        Public mintBUDUMI_FLG() As Integer
        Public mdecSDKIN() As Decimal
        Public mdecSDKINS() As Decimal
        Public mintSETDATE() As Integer
        Public mintHENDATE() As Integer
        Public mintDELDATE() As Integer
        Public mintKOSDATE() As Integer
        Public mintKOSTIME() As Integer
        Public mintTNMTNO() As Integer
        Public mstrPGMID() As String
        '処理日（最終仕入の仕入日）
        Public mintDATE() As Integer

        '発注ファイル（SYOHNH）
        Public mintHKUBN() As Integer
        ''' <summary>
        ''' Sized only by SubSyohn配列_RedimSyohnH. The ReDim for SYOHN leaves these arrays alone.
        ''' </summary>
        Public mintHATEN() As Integer
        Public mdecHALOT() As Decimal
        Public mdecTZAIKO() As Decimal
        Public mintZHADATE() As Integer
        Public mintHATDATE() As Integer

        ''' <summary>
        ''' SQL の1列：列名（= パラメータ名）、値の配列（行ごと）か固定値、更新の有効区分の添字（0 = 更新しない）。
        ''' </summary>
        Private Structure 列定義
            Dim strCOL As String
            ''' <summary>
            ''' When this is Nothing, Fnc実行 binds obj値 for every row instead.
            ''' </summary>
            Dim ary As Array
            Dim obj値 As Object
            ''' <summary>
            ''' Index into mbln有効. A value of 0 keeps the column out of the SET list that
            ''' FncUpdate_SQL builds, but the INSERTs still write the column.
            ''' </summary>
            Dim int有効 As Integer
        End Structure

        ''' <summary>
        ''' The entry holds the array object as it is at call time. That is why each public method
        ''' builds its column list anew, after the caller's ReDim. A list built before a ReDim would
        ''' still point at the old arrays.
        ''' </summary>
        Private Shared Function 列(ByVal strCOL As String, ByVal ary As Array, Optional ByVal int有効 As Integer = 0) As 列定義
            列.strCOL = strCOL
            列.ary = ary
            列.int有効 = int有効
        End Function

        ''' <summary>
        ''' Leaves ary as Nothing and int有効 as 0. The same value therefore goes to every row, and no
        ''' flag ever selects the column for an UPDATE.
        ''' </summary>
        Private Shared Function 値(ByVal strCOL As String, ByVal obj値 As Object) As 列定義
            値.strCOL = strCOL
            値.obj値 = obj値
        End Function

#Region "列一覧"
        Private Function Fncキー列() As 列定義()
            ' The order KAISYA, TENPO, CD matches Fncキー条件. FncUpdate_SQL appends this list last,
            ' matching the key placeholders that end the UPDATE text.
            Return {列("KAISYA", mintKAISYA), 列("TENPO", mintTENPO), 列("CD", mlngCD)}
        End Function

        ''' <summary>
        ''' SYOHN のキー以外の列（SSYOHN, SYOHNPR へ写す列も同じ）。BUDUMI_PKIN は率（122）と一緒に更新する。
        ''' 127～132（SDKINS1 ～ TSDKIN）は画面から配列に渡されないので書かない。
        ''' </summary>
        Private Function Fnc商品列() As 列定義()
            ' Flag numbers jump from 102 to 108 and 121, then 122 to 126, as the field comment
            ' maps them. The columns from HINBAN_N onward have no flag, so an update by flags
            ' never changes them, while FncSyohn_InSert配列 writes them all. The SSYOHN and SYOHNPR
            ' copies use this same list, so a column added here must exist in all three tables.
            Return {列("SCD", mlngSCD, 4), 列("NM", mstrNM, 5), 列("KANA", mstrKANA, 6), 列("KIKAKU", mstrKIKAKU, 7),
                    列("BUMON", mintBUMON, 8), 列("MAKER", mintMAKER, 9), 列("CLASS", mintCLASS, 10), 列("REPOT", mintREPOT, 11),
                    列("HINBAN", mstrHINBAN, 12), 列("COLOR", mstrCOLOR, 13), 列("SSIZE", mstrSSIZE, 14),
                    列("URITAX", mintURITAX, 15), 列("SIRTAX", mintSIRTAX, 16), 列("ITAK", mintITAK, 17), 列("SETKUB", mintSETKUB, 18),
                    列("NKUBN1", mintNKUBN1, 19), 列("NKUBN2", mintNKUBN2, 20), 列("PBAISU", mintPBAISU, 21), 列("MIX", mintMIX, 22),
                    列("TANABAN", mintTANABAN, 23), 列("TANTO", mlngTANTO, 24), 列("SYUKYU", mintSYUKYU, 25),
                    列("DOSUU", mdecDOSUU, 26), 列("YOURYOU", mdecYOURYOU, 27), 列("IRISUU", mdecIRISUU, 28), 列("TANI", mintTANI, 29),
                    列("TEIKA", mdecTEIKA, 30), 列("IDKIN", mdecIDKIN, 31), 列("SIIRE", mintSIIRE, 32),
                    列("UKINS", mdecUKINS, 33), 列("UKIN", mdecUKIN, 34), 列("DKINS", mdecDKINS, 35), 列("DKIN", mdecDKIN, 36),
                    列("TUKINS", mdecTUKINS, 37), 列("TUKIN", mdecTUKIN, 38), 列("TDKINS", mdecTDKINS, 39), 列("TDKIN", mdecTDKIN, 40),
                    列("SIIRE1", mintSIIRE1, 41), 列("UKINS1", mdecUKINS1, 42), 列("UKIN1", mdecUKIN1, 43),
                    列("DKINS1", mdecDKINS1, 44), 列("DKIN1", mdecDKIN1, 45),
                    列("SIIRE2", mintSIIRE2, 46), 列("UKINS2", mdecUKINS2, 47), 列("UKIN2", mdecUKIN2, 48),
                    列("DKINS2", mdecDKINS2, 49), 列("DKIN2", mdecDKIN2, 50),
                    列("KUKIN1", mdecKUKIN1, 51), 列("KUKIN2", mdecKUKIN2, 52), 列("KUKIN3", mdecKUKIN3, 53),
                    列("UDATE", mintUDATE, 54), 列("SSDATE", mintSSDATE, 55), 列("ESDATE", mintESDATE, 56),
                    列("COLONO", mintCOLONO, 57), 列("SIZENO", mintSIZENO, 58), 列("KISETU", mintKISETU, 59),
                    列("GENKA", mintGENKA, 60), 列("PRES", mintPRES, 61),
                    列("KIKAKCD1", mintKIKAKCD1, 62), 列("KIKAKCD2", mintKIKAKCD2, 63), 列("KIKAKCD3", mintKIKAKCD3, 64),
                    列("KIKAKCD4", mintKIKAKCD4, 65), 列("KIKAKCD5", mintKIKAKCD5, 66), 列("KIKAKCD6", mintKIKAKCD6, 67),
                    列("HINKUBN1", mintHINKUBN1, 68), 列("HINKUBN2", mintHINKUBN2, 69),
                    列("ZKOSU", mdecZKOSU, 70), 列("ZDKEI", mdecZDKEI, 71), 列("ZUKEI", mdecZUKEI, 72),
                    列("OPEN1", mstrOPEN1, 73), 列("KINKYU", mintKINKYU, 74), 列("KDATE", mintKDATE, 75),
                    列("HUKIN1", mdecHUkin1, 76), 列("HUKIN1S", mdecHUkin1S, 77), 列("HUKIN2", mdecHUkin2, 78), 列("HUKIN2S", mdecHUkin2S, 79),
                    列("HUKIN3", mdecHUkin3, 80), 列("HUKIN3S", mdecHUkin3S, 81), 列("HUKIN4", mdecHUkin4, 82), 列("HUKIN4S", mdecHUkin4S, 83),
                    列("HUKIN5", mdecHUkin5, 84), 列("HUKIN5S", mdecHUkin5S, 85), 列("HUKIN6", mdecHUkin6, 86), 列("HUKIN6S", mdecHUkin6S, 87),
                    列("HUKIN7", mdecHUkin7, 88), 列("HUKIN7S", mdecHUkin7S, 89), 列("HUKIN8", mdecHUkin8, 90), 列("HUKIN8S", mdecHUkin8S, 91),
                    列("HUKIN9", mdecHUkin9, 92), 列("HUKIN9S", mdecHUkin9S, 93), 列("HUKIN10", mdecHUkin10, 94), 列("HUKIN10S", mdecHUkin10S, 95),
                    列("HTDATE", mintHTDATE, 96), 列("SMDATE", mintSMDATE, 97), 列("MEMO", mstrMEMO, 98),
                    列("NBRITU", mintNBRitu, 99), 列("HMINSUU", mintHMINSUU, 100), 列("HMAXSUU", mintHMAXSUU, 101), 列("GAZOU", mstrGAZOU, 102),
                    列("MENKUBN", mintMenKubn, 108), 列("FPOINT", mintFPOINT, 121),
                    列("BUDUMI_P", mdecBUDUMI_P, 122), 列("BUDUMI_PKIN", mdecBUDUMI_PKIN, 122),
                    列("BUDUMI_KIN", mintBUDUMI_KIN, 123), 列("BUDUMI_FLG", mintBUDUMI_FLG, 124),
                    列("SDKINS", mdecSDKINS, 125), 列("SDKIN", mdecSDKIN, 126),
                    列("HINBAN_N", mintHINBAN_N), 列("COLOR_N", mintCOLOR_N), 列("HKOSU", mintHKOSU),
                    列("HCDATE", mintHCDATE), 列("BHDATE", mintBHDATE),
                    列("SETDATE", mintSETDATE), 列("HENDATE", mintHENDATE), 列("DELDATE", mintDELDATE),
                    列("KOSDATE", mintKOSDATE), 列("KOSTIME", mintKOSTIME), 列("TNMTNO", mintTNMTNO), 列("PGMID", mstrPGMID)}
        End Function

        Private Function Fnc発注列() As 列定義()
            ' Flags 4 to 9 mean the order-file fields here, not SCD to MAKER as in Fnc商品列. The
            ' caller must set mbln有効 for the order file before calling FncSyohnH_Update配列.
            Return {列("HKUBN", mintHKUBN, 4), 列("HATEN", mintHATEN, 5), 列("HALOT", mdecHALOT, 6), 列("TZAIKO", mdecTZAIKO, 7),
                    列("HATDATE", mintHATDATE, 8), 列("ZHADATE", mintZHADATE, 9),
                    列("SETDATE", mintSETDATE), 列("HENDATE", mintHENDATE),
                    列("KOSDATE", mintKOSDATE), 列("KOSTIME", mintKOSTIME), 列("TNMTNO", mintTNMTNO), 列("PGMID", mstrPGMID)}
        End Function

        '更新で必ず書く列。変更日は更新日とする。
        Private Function Fnc更新スタンプ列() As 列定義()
            ' None of the four columns has a flag, so FncUpdate_SQL adds them itself to every
            ' UPDATE. Giving them a flag in a column list would put them into the SET twice.
            Return {列("KOSDATE", mintKOSDATE), 列("KOSTIME", mintKOSTIME), 列("TNMTNO", mintTNMTNO), 列("PGMID", mstrPGMID)}
        End Function
#End Region

#Region "SQL 組立・実行"
        Private Shared Function Fnc列名(ByVal udt列() As 列定義, Optional ByVal strPrefix As String = "") As String
            ' With strPrefix ":", the same list becomes the placeholders. For example, KAISYA and
            ' TENPO give "KAISYA, TENPO" without a prefix and ":KAISYA, :TENPO" with one.
            Return String.Join(", ", udt列.Select(Function(c) strPrefix & c.strCOL))
        End Function

        Private Shared Function FncInsert_SQL(ByVal strTable As String, ByVal udt列() As 列定義) As String
            ' Example: for LASTSIIRE this yields INSERT INTO LASTSIIRE (KAISYA, TENPO, CD, SDATE,
            ' ...) VALUES (:KAISYA, :TENPO, :CD, :SDATE, ...). Every column in the list is
            ' inserted, and mbln有効 plays no part.
            Return "INSERT INTO " & strTable & " (" & Fnc列名(udt列) & ") VALUES (" & Fnc列名(udt列, ":") & ")"
        End Function

        Private Shared Function Fncキー条件() As String
            ' The shared WHERE for the UPDATEs, the DELETEs and the INSERT ... SELECT copies. Its
            ' three values come from Fncキー列.
            Return " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"
        End Function

        ''' <summary>
        ''' mbln有効 で有効な列だけを SET し、変更日・更新スタンプを付ける。使う列は udt使用列 に返す。
        ''' </summary>
        Private Function FncUpdate_SQL(ByVal strTable As String, ByVal udt列() As 列定義, ByRef udt使用列() As 列定義) As String
            Dim lst使用 As New List(Of 列定義)
            Dim lstSet As New List(Of String)

            For Each c In udt列
                ' Columns with int有効 0 are skipped before mbln有効 is read, so mbln有効(0) is never
                ' consulted.
                If c.int有効 > 0 AndAlso mbln有効(c.int有効) Then
                    lst使用.Add(c)
                    lstSet.Add(c.strCOL & " = :" & c.strCOL)
                End If
            Next
            ' HENDATE reuses the :KOSDATE placeholder, so no HENDATE parameter is added and the
            ' change date always equals the update date.
            lstSet.Add("HENDATE = :KOSDATE")
            For Each c In Fnc更新スタンプ列()
                lst使用.Add(c)
                lstSet.Add(c.strCOL & " = :" & c.strCOL)
            Next
            ' The keys are added after every SET column, matching their place at the end of the
            ' SQL.
            lst使用.AddRange(Fncキー列())
            udt使用列 = lst使用.ToArray()

            ' Example with only mbln有効(5) and mbln有効(33) on: UPDATE SYOHN SET NM = :NM, UKINS =
            ' :UKINS, HENDATE = :KOSDATE, KOSDATE = :KOSDATE, KOSTIME = :KOSTIME, TNMTNO =
            ' :TNMTNO, PGMID = :PGMID WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD.
            ' udt使用列 then holds NM, UKINS, KOSDATE, KOSTIME, TNMTNO, PGMID, KAISYA, TENPO and CD.
            ' With every flag off, the stamps and HENDATE are still written.
            Return "UPDATE " & strTable & " SET " & String.Join(", ", lstSet) & Fncキー条件()
        End Function

        ''' <summary>
        ''' strSQL を行 0 ～ intRows - 1 について mtrnOracle の中で実行する。エラーはログに書いて False。
        ''' </summary>
        Private Function Fnc実行(ByVal strPGM As String, ByVal strSQL As String, ByVal udt列() As 列定義, ByVal intRows As Integer) As Boolean
            Dim intI As Integer
            Dim intJ As Integer

            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    cmdMate.Transaction = mtrnOracle
                    ' The parameters are created once with the column names, and only their values
                    ' change per row. Each row therefore costs one ExecuteNonQuery on the same
                    ' command.
                    For intJ = 0 To udt列.Length - 1
                        Dim prm = cmdMate.CreateParameter()
                        prm.ParameterName = udt列(intJ).strCOL
                        cmdMate.Parameters.Add(prm)
                    Next
                    ' An intRows of 0 runs nothing and returns True. An array shorter than intRows
                    ' throws at GetValue, and that is logged and returned as False like a DB
                    ' error.
                    For intI = 0 To intRows - 1
                        For intJ = 0 To udt列.Length - 1
                            If udt列(intJ).ary Is Nothing Then
                                ' Fixed values from 値 go to every row unchanged.
                                cmdMate.Parameters(intJ).Value = udt列(intJ).obj値
                            Else
                                cmdMate.Parameters(intJ).Value = udt列(intJ).ary.GetValue(intI)
                            End If
                        Next
                        cmdMate.ExecuteNonQuery()
                    Next
                End Using
                Return True
            Catch ex As Exception
                ' The log source names the public method, for example
                ' clsSYOHN配列.FncSyohn_UpDate配列.
                mobjcommDB.psbログ出力ERR("clsSYOHN配列." & strPGM, strSQL, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' 棚管理ワークに載った商品を読み、dtb（キー TENPO, CD）に行を足す。列は SELECT の別名で決まる。
        ''' </summary>
        Private Function FncSelect_F1280MTA(ByVal strPGM As String, ByVal strSQL As String, ByVal dtb As DataTable) As Boolean
            Dim dr As DataRow
            Dim intI As Integer

            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    cmdMate.Transaction = mtrnOracle
                    ' The owner values come from the gint fields, not from the row arrays, so no
                    ' ReDim is needed before a select.
                    For Each c In {値("KAISYA", gintKAISYA), 値("TENPO", gintTENPO), 値("TNMTNO", gintTNMTNO)}
                        Dim prm = cmdMate.CreateParameter()
                        prm.ParameterName = c.strCOL
                        prm.Value = c.obj値
                        cmdMate.Parameters.Add(prm)
                    Next
                    Using rdrMate = cmdMate.ExecuteReader()
                        While rdrMate.Read()
                            dr = dtb.NewRow()
                            ' Each value is stored under its SELECT name or alias, so dtb must
                            ' already have those columns: TENPO and CD, plus BUMON, SIIRE, URITAX,
                            ' DKIN, DKINS, UKIN and UKINS for SYOHN. An unknown name throws, and
                            ' the function logs and returns False while keeping the rows already
                            ' added.
                            For intI = 0 To rdrMate.FieldCount - 1
                                dr(rdrMate.GetName(intI)) = rdrMate.GetValue(intI)
                            Next
                            dtb.Rows.Add(dr)
                        End While
                    End Using
                End Using
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsSYOHN配列." & strPGM, strSQL, ex)
                Return False
            End Try
        End Function

        '棚管理ワークに載った商品だけを選ぶ条件（同じ商品が何度載っても1行）
        Private Const C_棚管理条件 As String = " WHERE S.KAISYA = :KAISYA AND EXISTS (SELECT 1 FROM TANAKAN T" _
                                            & " WHERE T.KAISYA = :KAISYA AND T.TENPO = :TENPO AND T.TNMTNO = :TNMTNO" _
                                            & " AND T.TTENPO = S.TENPO AND T.TJAN = S.CD)"
#End Region

#Region "棚管理ワーク"
        Public Function FncTanakan_Delete() As Boolean
            ' All three values are fixed, so the DELETE runs once and removes every work row of
            ' the owner.
            Return Fnc実行("FncTanakan_Delete",
                           "DELETE FROM TANAKAN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND TNMTNO = :TNMTNO",
                           {値("KAISYA", gintKAISYA), 値("TENPO", gintTENPO), 値("TNMTNO", gintTNMTNO)}, 1)
        End Function

        Public Function FncTanakan_Insert配列() As Boolean
            ' The owner columns KAISYA, TENPO and TNMTNO are taken per row from mintKAISYA,
            ' mintTENPO and mintTNMTNO, not from the gint fields. FncTanakan_Delete and the
            ' selects find these rows only when those arrays hold the same values as gintKAISYA,
            ' gintTENPO and gintTNMTNO.
            Dim udt列() As 列定義 = {列("KAISYA", mintKAISYA), 列("TENPO", mintTENPO), 列("TNMTNO", mintTNMTNO),
                                     列("TTENPO", mintTTENPO), 列("TBUMON", mintTBUMON), 列("TJAN", mlngTJAN),
                                     列("TYOU", mintTYOU), 列("TANA", mintTANA)}
            Return Fnc実行("FncTanakan_Insert配列", FncInsert_SQL("TANAKAN", udt列), udt列, gintMax)
        End Function

        Public Function FncSyohn_Select_F1280MTA(ByVal dtb As DataTable) As Boolean
            ' NVL turns null codes and prices into 0 before they reach dtb. S.TENPO and S.CD are
            ' matched to the TTENPO and TJAN of the work rows.
            Return FncSelect_F1280MTA("FncSyohn_Select_F1280MTA",
                                      "SELECT S.TENPO, S.CD, NVL(S.BUMON, 0) AS BUMON, NVL(S.SIIRE, 0) AS SIIRE," _
                                      & " NVL(S.URITAX, 0) AS URITAX, NVL(S.DKIN, 0) AS DKIN, NVL(S.DKINS, 0) AS DKINS," _
                                      & " NVL(S.UKIN, 0) AS UKIN, NVL(S.UKINS, 0) AS UKINS FROM SYOHN S" & C_棚管理条件,
                                      dtb)
        End Function

        Public Function FncSyohnH_Select_F1280MTA(ByVal dtb As DataTable) As Boolean
            ' Reads only the keys, giving the SYOHNH rows that exist for the products in the work
            ' table.
            Return FncSelect_F1280MTA("FncSyohnH_Select_F1280MTA",
                                      "SELECT S.TENPO, S.CD FROM SYOHNH S" & C_棚管理条件, dtb)
        End Function
#End Region

#Region "商品マスター"
        Public Function FncSyohn_InSert配列() As Boolean
            ' Every column of the key and product lists is inserted, whatever mbln有効 holds. All
            ' arrays sized by SubSyohn配列_ReDim need values, including SETDATE, HENDATE and
            ' DELDATE.
            Dim udt列() As 列定義 = Fncキー列().Concat(Fnc商品列()).ToArray()
            Return Fnc実行("FncSyohn_InSert配列", FncInsert_SQL("SYOHN", udt列), udt列, gintMax)
        End Function

        ''' <summary>
        ''' mbln有効 で有効な列と更新スタンプだけを書く。新規用の登録日・変更日・削除日は書かない。
        ''' </summary>
        Public Function FncSyohn_UpDate配列() As Boolean
            Dim udt使用列() As 列定義 = Nothing
            ' udt使用列 comes back holding exactly the parameters that this SQL uses, in SET-then-key
            ' order.
            Dim strSQL As String = FncUpdate_SQL("SYOHN", Fnc商品列(), udt使用列)
            Return Fnc実行("FncSyohn_UpDate配列", strSQL, udt使用列, gintMax)
        End Function

        Public Function FncSSyohn_Delete配列() As Boolean
            ' Removes the SSYOHN rows under the row keys, so that a following copy by
            ' FncSSyohn_InsertSelect配列 or its _Ten0 form leaves one copy per key.
            Return Fnc実行("FncSSyohn_Delete配列", "DELETE FROM SSYOHN" & Fncキー条件(), Fncキー列(), gintMax)
        End Function

        '商品マスターの同じ店舗の行を商品マスタートランへ写す
        Public Function FncSSyohn_InsertSelect配列() As Boolean
            ' Copies by column name, using the same list as the SYOHN insert, and binds only the
            ' key values. A key with no SYOHN row copies nothing and raises no error, so the SYOHN
            ' write must come first in the transaction.
            Dim str列 As String = Fnc列名(Fncキー列().Concat(Fnc商品列()).ToArray())
            Return Fnc実行("FncSSyohn_InsertSelect配列",
                           "INSERT INTO SSYOHN (" & str列 & ") SELECT " & str列 & " FROM SYOHN" & Fncキー条件(),
                           Fncキー列(), gintMax)
        End Function

        '店舗固定：店舗 0 の商品マスターを、配列の店舗の商品マスタートランとして写す
        Public Function FncSSyohn_InsertSelect配列_Ten0() As Boolean
            Dim str列 As String = Fnc列名(Fnc商品列())
            ' :TENPO appears only in the select list, so the row's store becomes the new SSYOHN
            ' store while the source is always store 0. For example, a row with TENPO 5 copies
            ' SYOHN (KAISYA, 0, CD) as (KAISYA, 5, CD).
            Return Fnc実行("FncSSyohn_InsertSelect配列_Ten0",
                           "INSERT INTO SSYOHN (KAISYA, TENPO, CD, " & str列 & ") SELECT KAISYA, :TENPO, CD, " & str列 _
                           & " FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = 0 AND CD = :CD",
                           Fncキー列(), gintMax)
        End Function

        '登録・更新後の商品マスターを履歴ヘッダー付きで商品変更履歴へ写す
        Public Function FncSyohnPR_InsertSelect配列() As Boolean
            ' Bound as fixed values, so every row of the batch gets the same mode, operator,
            ' program, date and time.
            Dim udtPR() As 列定義 = {値("PR_MODE", mintPR_MODE), 値("PR_TNMTNO", mintPR_TNMTNO), 値("PR_TANTO", mlngPR_TANTO),
                                     値("PR_PGMID", mstrPR_PGMID), 値("PR_DATE", mintPR_DATE), 値("PR_TIME", mintPR_TIME)}
            Dim str列 As String = Fnc列名(Fncキー列().Concat(Fnc商品列()).ToArray())
            ' The bound parameters are the six header values followed by the keys. The product
            ' columns are read from SYOHN as they stand, so running this after the SYOHN insert or
            ' update records the new values.
            Return Fnc実行("FncSyohnPR_InsertSelect配列",
                           "INSERT INTO SYOHNPR (" & Fnc列名(udtPR) & ", " & str列 & ") SELECT " & Fnc列名(udtPR, ":") & ", " _
                           & str列 & " FROM SYOHN" & Fncキー条件(),
                           udtPR.Concat(Fncキー列()).ToArray(), gintMax)
        End Function
#End Region

#Region "発注ファイル・最終仕入・品番"
        Public Function FncSyohnH_Insert配列() As Boolean
            Dim udt列() As 列定義 = Fncキー列().Concat(Fnc発注列()).ToArray()
            ' Writes every order-file column whatever the flags are, using arrays sized by
            ' SubSyohn配列_RedimSyohnH.
            Return Fnc実行("FncSyohnH_Insert配列", FncInsert_SQL("SYOHNH", udt列), udt列, gintMax)
        End Function

        Public Function FncSyohnH_Update配列() As Boolean
            Dim udt使用列() As 列定義 = Nothing
            Dim strSQL As String = FncUpdate_SQL("SYOHNH", Fnc発注列(), udt使用列)
            ' Only the SYOHNH columns flagged 4 to 9 change, plus HENDATE and the update stamps.
            Return Fnc実行("FncSyohnH_Update配列", strSQL, udt使用列, gintMax)
        End Function

        Public Function FncLastSiire_Delete配列() As Boolean
            ' Deletes by the row keys. Followed by FncLasrSiire_Insert配列 in the same transaction,
            ' this replaces the stored last purchase with the new one.
            Return Fnc実行("FncLastSiire_Delete配列", "DELETE FROM LASTSIIRE" & Fncキー条件(), Fncキー列(), gintMax)
        End Function

        Public Function FncLasrSiire_Insert配列() As Boolean
            ' SDATE takes mintDATE. The supplier and price arrays are shared with the SYOHN batch
            ' and sized by SubSyohn配列_ReDimLastSiire.
            Dim udt列() As 列定義 = Fncキー列().Concat({列("SDATE", mintDATE), 列("SIIRE", mintSIIRE),
                                     列("UKINS", mdecUKINS), 列("UKIN", mdecUKIN), 列("DKINS", mdecDKINS), 列("DKIN", mdecDKIN),
                                     列("KOSDATE", mintKOSDATE), 列("KOSTIME", mintKOSTIME), 列("TNMTNO", mintTNMTNO),
                                     列("PGMID", mstrPGMID)}).ToArray()
            Return Fnc実行("FncLasrSiire_Insert配列", FncInsert_SQL("LASTSIIRE", udt列), udt列, gintMax)
        End Function

        Public Function FncHinban_Insert配列() As Boolean
            ' No TENPO or CD is written. Every value comes from arrays sized by
            ' SubSyohn配列_ReDimHinban.
            Dim udt列() As 列定義 = {列("KAISYA", mintKAISYA), 列("MAKER", mintMAKER), 列("HINBAN", mstrHINBAN), 列("NM", mstrNM),
                                     列("KISETU", mintKISETU), 列("UKIN", mdecUKIN), 列("ITAK", mintITAK),
                                     列("SETDATE", mintSETDATE), 列("HENDATE", mintHENDATE), 列("KOSDATE", mintKOSDATE),
                                     列("KOSTIME", mintKOSTIME), 列("TNMTNO", mintTNMTNO), 列("PGMID", mstrPGMID)}
            Return Fnc実行("FncHinban_Insert配列", FncInsert_SQL("HINBAN", udt列), udt列, gintMax)
        End Function
#End Region

#Region "配列の初期化"
        Public Sub SubSyohn配列_Clear()
            ' Setting gintMax to 0 means a batch called before the next ReDim runs no rows.
            gintMax = 0
            ' Erase sets each array to Nothing. The work-table arrays and the order-file-only
            ' arrays are left as they are.
            Erase mintKAISYA, mintTENPO, mlngCD, mlngSCD, mstrNM, mstrKANA, mstrKIKAKU, mintBUMON, mintMAKER, mintCLASS,
                  mintREPOT, mstrHINBAN, mstrCOLOR, mstrSSIZE, mintURITAX, mintSIRTAX, mintITAK, mintSETKUB, mintNKUBN1,
                  mintNKUBN2, mintPBAISU, mintMIX, mintTANABAN, mlngTANTO, mintSYUKYU, mdecDOSUU, mdecYOURYOU, mdecIRISUU,
                  mintTANI, mdecTEIKA, mdecIDKIN, mintSIIRE, mdecUKINS, mdecUKIN, mdecDKINS, mdecDKIN, mdecTUKINS, mdecTUKIN,
                  mdecTDKINS, mdecTDKIN, mintSIIRE1, mdecUKINS1, mdecUKIN1, mdecDKINS1, mdecDKIN1, mintSIIRE2, mdecUKINS2,
                  mdecUKIN2, mdecDKINS2, mdecDKIN2, mdecKUKIN1, mdecKUKIN2, mdecKUKIN3, mintUDATE, mintSSDATE, mintESDATE,
                  mintCOLONO, mintSIZENO, mintKISETU, mintGENKA, mintPRES, mintKIKAKCD1, mintKIKAKCD2, mintKIKAKCD3,
                  mintKIKAKCD4, mintKIKAKCD5, mintKIKAKCD6, mintHINKUBN1, mintHINKUBN2, mdecZKOSU, mdecZDKEI, mdecZUKEI,
                  mstrOPEN1, mintKINKYU, mintKDATE, mdecHUkin1, mdecHUkin1S, mdecHUkin2, mdecHUkin2S, mdecHUkin3, mdecHUkin3S,
                  mdecHUkin4, mdecHUkin4S, mdecHUkin5, mdecHUkin5S, mdecHUkin6, mdecHUkin6S, mdecHUkin7, mdecHUkin7S,
                  mdecHUkin8, mdecHUkin8S, mdecHUkin9, mdecHUkin9S, mdecHUkin10, mdecHUkin10S, mintHTDATE, mintSMDATE,
                  mstrMEMO, mintNBRitu, mintHMINSUU, mintHMAXSUU, mstrGAZOU, mintHINBAN_N, mintCOLOR_N, mintHKOSU,
                  mintHCDATE, mintBHDATE, mintMenKubn, mintFPOINT, mdecBUDUMI_P, mdecBUDUMI_PKIN, mintBUDUMI_KIN,
                  mintBUDUMI_FLG, mdecSDKIN, mdecSDKINS, mintSETDATE, mintHENDATE, mintDELDATE, mintKOSDATE, mintKOSTIME,
                  mintTNMTNO, mstrPGMID, mintDATE
        End Sub

        '商品マスターの配列を intRows 行（0 ～ intRows - 1）にする
        Public Sub SubSyohn配列_ReDim(ByVal intRows As Integer)
            ' An intRows of 0 gives n = -1, which ReDim accepts as an empty array. ReDim without
            ' Preserve resets every element to 0 or Nothing, and gintMax is not changed here, so
            ' the caller must set it.
            Dim n As Integer = intRows - 1
            ReDim mintKAISYA(n), mintTENPO(n), mlngCD(n), mlngSCD(n), mstrNM(n), mstrKANA(n), mstrKIKAKU(n), mintBUMON(n),
                  mintMAKER(n), mintCLASS(n), mintREPOT(n), mstrHINBAN(n), mstrCOLOR(n), mstrSSIZE(n), mintURITAX(n),
                  mintSIRTAX(n), mintITAK(n), mintSETKUB(n), mintNKUBN1(n), mintNKUBN2(n), mintPBAISU(n), mintMIX(n),
                  mintTANABAN(n), mlngTANTO(n), mintSYUKYU(n), mdecDOSUU(n), mdecYOURYOU(n), mdecIRISUU(n), mintTANI(n),
                  mdecTEIKA(n), mdecIDKIN(n), mintSIIRE(n), mdecUKINS(n), mdecUKIN(n), mdecDKINS(n), mdecDKIN(n),
                  mdecTUKINS(n), mdecTUKIN(n), mdecTDKINS(n), mdecTDKIN(n), mintSIIRE1(n), mdecUKINS1(n), mdecUKIN1(n),
                  mdecDKINS1(n), mdecDKIN1(n), mintSIIRE2(n), mdecUKINS2(n), mdecUKIN2(n), mdecDKINS2(n), mdecDKIN2(n),
                  mdecKUKIN1(n), mdecKUKIN2(n), mdecKUKIN3(n), mintUDATE(n), mintSSDATE(n), mintESDATE(n), mintCOLONO(n),
                  mintSIZENO(n), mintKISETU(n), mintGENKA(n), mintPRES(n), mintKIKAKCD1(n), mintKIKAKCD2(n),
                  mintKIKAKCD3(n), mintKIKAKCD4(n), mintKIKAKCD5(n), mintKIKAKCD6(n), mintHINKUBN1(n), mintHINKUBN2(n),
                  mdecZKOSU(n), mdecZDKEI(n), mdecZUKEI(n), mstrOPEN1(n), mintKINKYU(n), mintKDATE(n), mdecHUkin1(n),
                  mdecHUkin1S(n), mdecHUkin2(n), mdecHUkin2S(n), mdecHUkin3(n), mdecHUkin3S(n), mdecHUkin4(n),
                  mdecHUkin4S(n), mdecHUkin5(n), mdecHUkin5S(n), mdecHUkin6(n), mdecHUkin6S(n), mdecHUkin7(n),
                  mdecHUkin7S(n), mdecHUkin8(n), mdecHUkin8S(n), mdecHUkin9(n), mdecHUkin9S(n), mdecHUkin10(n),
                  mdecHUkin10S(n), mintHTDATE(n), mintSMDATE(n), mstrMEMO(n), mintNBRitu(n), mintHMINSUU(n),
                  mintHMAXSUU(n), mstrGAZOU(n), mintHINBAN_N(n), mintCOLOR_N(n), mintHKOSU(n), mintHCDATE(n),
                  mintBHDATE(n), mintMenKubn(n), mintFPOINT(n), mdecBUDUMI_P(n), mdecBUDUMI_PKIN(n), mintBUDUMI_KIN(n),
                  mintBUDUMI_FLG(n), mdecSDKIN(n), mdecSDKINS(n), mintSETDATE(n), mintHENDATE(n), mintDELDATE(n),
                  mintKOSDATE(n), mintKOSTIME(n), mintTNMTNO(n), mstrPGMID(n), mintDATE(n)
        End Sub

        Public Sub SubSyohn配列_ClearSyohnH()
            gintMax = 0
            ' Also erases the key and stamp arrays that the SYOHN batch fills.
            Erase mintKAISYA, mintTENPO, mlngCD, mintHKUBN, mintHATEN, mdecHALOT, mdecTZAIKO, mintZHADATE, mintHATDATE,
                  mintSETDATE, mintHENDATE, mintKOSDATE, mintKOSTIME, mintTNMTNO, mstrPGMID
        End Sub

        Public Sub SubSyohn配列_RedimSyohnH(ByVal intRows As Integer)
            Dim n As Integer = intRows - 1
            ' Resizes the shared key and stamp arrays as well, so any SYOHN values they held are
            ' lost.
            ReDim mintKAISYA(n), mintTENPO(n), mlngCD(n), mintHKUBN(n), mintHATEN(n), mdecHALOT(n), mdecTZAIKO(n),
                  mintZHADATE(n), mintHATDATE(n), mintSETDATE(n), mintHENDATE(n), mintKOSDATE(n), mintKOSTIME(n),
                  mintTNMTNO(n), mstrPGMID(n)
        End Sub

        Public Sub SubSyohn配列_ClearLastSiire()
            gintMax = 0
            ' Includes the shared supplier and price arrays, so the SYOHN values in them are lost
            ' as well.
            Erase mintKAISYA, mintTENPO, mlngCD, mintDATE, mintSIIRE, mdecUKINS, mdecUKIN, mdecDKINS, mdecDKIN,
                  mintKOSDATE, mintKOSTIME, mintTNMTNO, mstrPGMID
        End Sub

        Public Sub SubSyohn配列_ReDimLastSiire(ByVal intRows As Integer)
            Dim n As Integer = intRows - 1
            ' Resizing the shared price arrays resets them to 0, so the last-purchase values must
            ' be filled after this call.
            ReDim mintKAISYA(n), mintTENPO(n), mlngCD(n), mintDATE(n), mintSIIRE(n), mdecUKINS(n), mdecUKIN(n),
                  mdecDKINS(n), mdecDKIN(n), mintKOSDATE(n), mintKOSTIME(n), mintTNMTNO(n), mstrPGMID(n)
        End Sub

        Public Sub SubSyohn配列_ClearHinban()
            gintMax = 0
            ' Also erases the shared mintMAKER, mstrHINBAN, mstrNM, mintKISETU, mdecUKIN and
            ' mintITAK arrays of the SYOHN batch.
            Erase mintKAISYA, mintMAKER, mstrHINBAN, mstrNM, mintKISETU, mdecUKIN, mintITAK, mintSETDATE, mintHENDATE,
                  mintKOSDATE, mintKOSTIME, mintTNMTNO, mstrPGMID
        End Sub

        Public Sub SubSyohn配列_ReDimHinban(ByVal intRows As Integer)
            Dim n As Integer = intRows - 1
            ' Like the other ReDims, this leaves gintMax unchanged and resets every element of the
            ' shared arrays.
            ReDim mintKAISYA(n), mintMAKER(n), mstrHINBAN(n), mstrNM(n), mintKISETU(n), mdecUKIN(n), mintITAK(n),
                  mintSETDATE(n), mintHENDATE(n), mintKOSDATE(n), mintKOSTIME(n), mintTNMTNO(n), mstrPGMID(n)
        End Sub
#End Region

    End Class
End Namespace
