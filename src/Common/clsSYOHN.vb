Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsSYOHN
    ''' <summary>
    ''' 商品マスター（SYOHN）の読込みと、商品取込の JAN 既存チェック・同一品番検索・JAN 自動採番。
    ''' mcnnMate は共有の接続、エラーは mobjcommDB のログに書く。
    ''' </summary>
    Public Class mclsSYOHN

        ''' <summary>
        ''' One product row as filled by fnc商品_Read. It carries only the columns in C_SYOHN_COLUMNS,
        ''' and the NVL there means that every non-key member holds 0 or an empty string, never a
        ''' null, when the stored row has gaps.
        ''' </summary>
        Public Structure Data
            Dim mintKAISYA As Integer   '会社ｺｰﾄﾞ
            Dim mintTENPO As Integer    '店舗ｺｰﾄﾞ
            Dim mlngCD As Long          'JANｺｰﾄﾞ
            Dim mstrNM As String        '商品名
            Dim mintMAKER As Integer    'ﾒｰｶｰｺｰﾄﾞ
            Dim mintBUMON As Integer    '部門ｺｰﾄﾞ
            Dim mstrHINBAN As String    '品番
            Dim mintCOLONO As Integer   'ｶﾗｰNo
            Dim mintSIZENO As Integer   'ｻｲｽﾞNo
            Dim mstrCOLOR As String     'カラー
            Dim mstrSSIZE As String     'サイズ
            Dim mintTANABAN As Integer  '棚番
            Dim mintITAK As Integer     '委託区分
            Dim mintKISETU As Integer   '季節
            Dim mintSIIRE As Integer    '仕入先ｺｰﾄﾞ
            Dim mlngTANTO As Long       '担当者ｺｰﾄﾞ
            Dim mintSIRTAX As Integer   '仕入税区分
            Dim mdecTEIKA As Decimal    '定価
            Dim mdecUKIN As Decimal     '売価（税抜）
            Dim mdecUKINS As Decimal    '売価（税込）
            Dim mdecDKIN As Decimal     '原価（税抜）
            Dim mdecDKINS As Decimal    '原価（税込）
        End Structure

        ''' <summary>
        ''' Every lookup in this class creates its command on this connection without a transaction.
        ''' If the connection is not usable, each lookup fails inside its Try, logs the error and
        ''' returns False or 0.
        ''' </summary>
        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' Every caught exception is passed here, tagged "clsSYOHN", together with the SQL text
        ''' that failed.
        ''' </summary>
        Public mobjcommDB As clsCommDB.mclsCommDB

        ''' <summary>
        ''' Only element 0 is used. fnc商品_get takes its keys from it, and each successful read
        ''' overwrites it with the row that was found.
        ''' </summary>
        Public mudtSYOHN() As Data = New Data(0) {}

        '更新項目の有効区分（添字は取込項目番号、0 ～ 132）
        Public mbln有効(132) As Boolean
        '店舗固定（SNAME 999/40）
        Public mintSyohnTenpoLock As Integer

        'fncSyohn_Check_All・Fnc品番カラーサイズ_検索・FncAuto_JAN_Get のキー
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long

        'この実行で FncAuto_JAN_Get が払い出したｺｰﾄﾞ（登録は実行時なので SYOHN にはまだ無い）
        Private mhsh払出JAN As New HashSet(Of Long)

        ''' <summary>
        ''' Shared select list for fnc商品_Read, which reads the columns by these aliases. Null
        ''' strings become a single space, which Trim later turns into "", and null numbers become
        ''' 0. The key columns KAISYA, TENPO and CD are read as stored.
        ''' </summary>
        Private Const C_SYOHN_COLUMNS As String =
            "SELECT KAISYA, TENPO, CD, NVL(NM, ' ') AS NM, NVL(MAKER, 0) AS MAKER, NVL(BUMON, 0) AS BUMON" _
            & ", NVL(HINBAN, ' ') AS HINBAN, NVL(COLONO, 0) AS COLONO, NVL(SIZENO, 0) AS SIZENO" _
            & ", NVL(COLOR, ' ') AS COLOR, NVL(SSIZE, ' ') AS SSIZE, NVL(TANABAN, 0) AS TANABAN" _
            & ", NVL(ITAK, 0) AS ITAK, NVL(KISETU, 0) AS KISETU, NVL(SIIRE, 0) AS SIIRE, NVL(TANTO, 0) AS TANTO" _
            & ", NVL(SIRTAX, 0) AS SIRTAX, NVL(TEIKA, 0) AS TEIKA, NVL(UKIN, 0) AS UKIN, NVL(UKINS, 0) AS UKINS" _
            & ", NVL(DKIN, 0) AS DKIN, NVL(DKINS, 0) AS DKINS FROM SYOHN"

        Public Sub sub商品_Clear_All()
            ' Replaces the array with a new one-element array whose members are all 0 or Nothing.
            ' The caller then sets the keys of element 0 before calling fnc商品_get.
            mudtSYOHN = New Data(0) {}
        End Sub

        ''' <summary>
        ''' mudtSYOHN(0) の会社・店舗・JAN で SYOHN を読み、mudtSYOHN(0) に入れる。無ければ False。
        ''' </summary>
        Public Function fnc商品_get() As Boolean
            ' The keys are read from mudtSYOHN(0) before the read overwrites it. When no row
            ' matches, element 0 keeps its keys and every other member unchanged.
            fnc商品_get = fnc商品_Read(C_SYOHN_COLUMNS & " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD",
                                       New Object() {"KAISYA", mudtSYOHN(0).mintKAISYA, "TENPO", mudtSYOHN(0).mintTENPO,
                                                     "CD", mudtSYOHN(0).mlngCD})
        End Function

        ''' <summary>
        ''' JAN mlngCd が会社 mintKaisya の SYOHN にあれば True（どの店舗の行でも）。mintTenpo は見ない。
        ''' </summary>
        Public Function fncSyohn_Check_All() As Boolean
            Dim strSQL As String

            fncSyohn_Check_All = False
            strSQL = "SELECT COUNT(*) FROM SYOHN WHERE KAISYA = :KAISYA AND CD = :CD"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    subParam(cmdMate, "KAISYA", mintKaisya)
                    subParam(cmdMate, "CD", mlngCd)
                    ' COUNT(*) comes back as a numeric object, hence CInt. A row for this JAN in
                    ' any store of the company gives True. A failed query is logged and also
                    ' leaves False, so the caller sees it the same as "not found".
                    fncSyohn_Check_All = (CInt(cmdMate.ExecuteScalar()) > 0)
                End Using
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsSYOHN", strSQL, ex)
            End Try
        End Function

        ''' <summary>
        ''' 会社 mintKaisya で、メーカー・部門・品番・カラー・サイズ・原価・売価（税込）が同じで JAN が
        ''' lngJanFrom ～ lngJanTo の商品を探し、JAN の一番小さい行を mudtSYOHN(0) に入れる。無ければ False。
        ''' 品番・カラー・サイズは後ろの空白を除いて比べ、空白・NULL は空と同じに扱う。
        ''' </summary>
        Public Function Fnc品番カラーサイズ_検索(ByVal intMaker As Integer, ByVal intBumon As Integer, ByVal strHinban As String,
                                              ByVal strColor As String, ByVal strSsize As String, ByVal decDkin As Decimal,
                                              ByVal decUkins As Decimal, ByVal lngJanFrom As Long, ByVal lngJanTo As Long) As Boolean
            Dim strSQL As String

            ' '*' || 値 は NULL でも '' でも '*' になる（Oracle も NULL を連結で無視する）
            strSQL = C_SYOHN_COLUMNS & " WHERE KAISYA = :KAISYA AND MAKER = :MAKER AND BUMON = :BUMON" _
                   & " AND '*' || RTRIM(HINBAN) = '*' || RTRIM(:HINBAN)" _
                   & " AND '*' || RTRIM(COLOR) = '*' || RTRIM(:COLOR)" _
                   & " AND '*' || RTRIM(SSIZE) = '*' || RTRIM(:SSIZE)" _
                   & " AND DKIN = :DKIN AND UKINS = :UKINS AND CD BETWEEN :JANFROM AND :JANTO" _
                   & " ORDER BY CD, TENPO"
            ' Values are trimmed on the VB side and RTRIM'med in SQL. A stored HINBAN of "AB  "
            ' and a strHinban of " AB" both become '*AB' and match. The ORDER BY matters because
            ' fnc商品_Read keeps only the first row: it picks the lowest JAN and, within that JAN,
            ' the lowest store.
            Fnc品番カラーサイズ_検索 = fnc商品_Read(strSQL, New Object() {
                "KAISYA", mintKaisya, "MAKER", intMaker, "BUMON", intBumon, "HINBAN", Trim(strHinban),
                "COLOR", Trim(strColor), "SSIZE", Trim(strSsize), "DKIN", decDkin, "UKINS", decUkins,
                "JANFROM", lngJanFrom, "JANTO", lngJanTo})
        End Function

        ''' <summary>
        ''' lngJanFrom ～ lngJanTo で、チェックデジットが正しく、会社 mintKaisya の SYOHN に無く、
        ''' この実行でまだ払い出していない一番小さい JAN を返す。無ければ 0。
        ''' </summary>
        Public Function FncAuto_JAN_Get(ByVal lngJanFrom As Long, ByVal lngJanTo As Long) As Long
            Dim strSQL As String
            ' Codes of the company that are already in SYOHN within the range, from every store.
            ' Together with mhsh払出JAN, these are the codes the search skips.
            Dim hsh使用JAN As New HashSet(Of Long)
            Dim lngBody As Long
            Dim lngJan As Long

            FncAuto_JAN_Get = 0
            strSQL = "SELECT DISTINCT CD FROM SYOHN WHERE KAISYA = :KAISYA AND CD BETWEEN :JANFROM AND :JANTO"
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    subParam(cmdMate, "KAISYA", mintKaisya)
                    subParam(cmdMate, "JANFROM", lngJanFrom)
                    subParam(cmdMate, "JANTO", lngJanTo)
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        Do While rdrMate.Read()
                            ' CLng converts whatever numeric type the reader returns for CD, so
                            ' the codes compare correctly with the Long candidates below.
                            hsh使用JAN.Add(CLng(rdrMate("CD")))
                        Loop
                    End Using
                End Using
            Catch ex As Exception
                mobjcommDB.psbログ出力ERR("clsSYOHN", strSQL, ex)
                ' On a failed read nothing is issued and the result stays 0. The caller therefore
                ' sees the same value for "no free code" and "query failed".
                Exit Function
            End Try

            'JAN = 本体（先頭12桁）× 10 ＋ チェックデジット
            For lngBody = lngJanFrom \ 10 To lngJanTo \ 10
                ' Each body has exactly one valid JAN, so stepping through the bodies visits every
                ' valid code in the range. Example for 2000000000000 to 2099999999999: body
                ' 200000000000 gives check digit 8, so the JAN is 2000000000008. If that code is
                ' taken, body 200000000001 gives 2000000000015.
                lngJan = lngBody * 10 + fncチェックデジット(lngBody)
                ' The first and last bodies can produce a JAN outside the range, so the bounds are
                ' checked again. For example, with lngJanFrom 2000000000009, body 200000000000
                ' yields 2000000000008, which is rejected.
                If lngJan >= lngJanFrom AndAlso lngJan <= lngJanTo _
                   AndAlso Not hsh使用JAN.Contains(lngJan) AndAlso Not mhsh払出JAN.Contains(lngJan) Then
                    ' The code is recorded at once, so a later call on the same instance skips it
                    ' even though it is not yet in SYOHN. The set lives as long as this object.
                    mhsh払出JAN.Add(lngJan)
                    Return lngJan
                End If
            Next
        End Function

        ''' <summary>
        ''' インストアコード intHead（SNAME 999/48）で始まる 13 桁の範囲で FncAuto_JAN_Get(from, to) と同じ採番をする。
        ''' 例: 20 なら 2000000000000 ～ 2099999999999。
        ''' </summary>
        Public Function FncAuto_JAN_Get(ByVal intHead As Integer) As Long
            ' Padding with '0' and with '9' gives the lowest and highest 13-digit numbers that
            ' start with the head. For example, 49 gives 4900000000000 and 4999999999999.
            ' Substring(0, 13) keeps both values at 13 characters.
            FncAuto_JAN_Get = FncAuto_JAN_Get(CLng(intHead.ToString.PadRight(13, "0"c).Substring(0, 13)),
                                              CLng(intHead.ToString.PadRight(13, "9"c).Substring(0, 13)))
        End Function

        'JAN の本体（チェックデジットを除く桁）のモジュラス10／ウェイト3・1 のチェックデジット
        Private Function fncチェックデジット(ByVal lngBody As Long) As Integer
            Dim intSum As Integer
            ' Weight 3 goes to the rightmost digit of the body. Moving left, the weight then
            ' alternates with 1, because 4 - 3 = 1 and 4 - 1 = 3.
            Dim intWeight As Integer = 3

            Do While lngBody > 0
                intSum += CInt(lngBody Mod 10) * intWeight
                intWeight = 4 - intWeight
                lngBody \= 10
            Loop
            ' Example: body 200000000001 has digit 1 at weight 3 and digit 2 at weight 1, so the
            ' sum is 5 and the check digit is (10 - 5) Mod 10 = 5. The outer Mod 10 turns a sum
            ' ending in 0 into a check digit of 0 instead of 10. A body of 0 gives 0.
            fncチェックデジット = (10 - intSum Mod 10) Mod 10
        End Function

        'strSQL（C_SYOHN_COLUMNS で始まる）の最初の行を mudtSYOHN(0) に入れる。objParam は名前と値を交互に並べたもの
        Private Function fnc商品_Read(ByVal strSQL As String, ByVal objParam() As Object) As Boolean
            Dim intI As Integer

            fnc商品_Read = False
            Try
                Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                    ' objParam holds name, value, name, value, and the loop steps by 2. An odd
                    ' length fails at intI + 1, and that failure is logged like any DB error.
                    For intI = 0 To objParam.Length - 1 Step 2
                        subParam(cmdMate, objParam(intI), objParam(intI + 1))
                    Next
                    Using rdrMate As OracleDataReader = cmdMate.ExecuteReader()
                        ' Only the first row is read and any further rows are ignored, so the
                        ' caller's ORDER BY decides which row wins.
                        If rdrMate.Read() Then
                            With mudtSYOHN(0)
                                ' Each value is assigned from Object by implicit conversion. The
                                ' NVL in C_SYOHN_COLUMNS keeps DBNull out of every member except
                                ' the three keys.
                                .mintKAISYA = rdrMate("KAISYA")
                                .mintTENPO = rdrMate("TENPO")
                                .mlngCD = rdrMate("CD")
                                ' Trim removes the single space that NVL put in for a null, so a
                                ' null name arrives here as "".
                                .mstrNM = Trim(rdrMate("NM"))
                                .mintMAKER = rdrMate("MAKER")
                                .mintBUMON = rdrMate("BUMON")
                                .mstrHINBAN = Trim(rdrMate("HINBAN"))
                                .mintCOLONO = rdrMate("COLONO")
                                .mintSIZENO = rdrMate("SIZENO")
                                .mstrCOLOR = Trim(rdrMate("COLOR"))
                                .mstrSSIZE = Trim(rdrMate("SSIZE"))
                                .mintTANABAN = rdrMate("TANABAN")
                                .mintITAK = rdrMate("ITAK")
                                .mintKISETU = rdrMate("KISETU")
                                .mintSIIRE = rdrMate("SIIRE")
                                .mlngTANTO = rdrMate("TANTO")
                                .mintSIRTAX = rdrMate("SIRTAX")
                                .mdecTEIKA = rdrMate("TEIKA")
                                .mdecUKIN = rdrMate("UKIN")
                                .mdecUKINS = rdrMate("UKINS")
                                .mdecDKIN = rdrMate("DKIN")
                                .mdecDKINS = rdrMate("DKINS")
                            End With
                            fnc商品_Read = True
                        End If
                    End Using
                End Using
            Catch ex As Exception
                ' The error is logged with its SQL text, and the result stays False.
                mobjcommDB.psbログ出力ERR("clsSYOHN", strSQL, ex)
            End Try
        End Function


    End Class
End Namespace
