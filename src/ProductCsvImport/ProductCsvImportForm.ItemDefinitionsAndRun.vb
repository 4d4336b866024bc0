' Builds the item definitions and runs the product import against the Oracle database. Comma-split
' definition rows are stored by sub各項目定義変換処理 into gudt項目Data, and the item flags there decide
' which columns are enabled in gobjSyohn and gobjSyohn配列; items 75 to 102 get fixed rows from the
' subXml routines. sub実行処理 fills the store list, then sub実行処理_Main enables the columns and runs
' each step in order inside transactions, stopping at the first failure: the work-row rebuild
' (Fnc商品MF_Get), product insert and update, last-purchase, part-number and ordering steps. They
' all share the module-level arrays gudtSYOHN, gudt項目Data, gintTenpo and gobjSyohn配列.
Option Explicit On

Imports Oracle.DataAccess.Client

Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
    Inherits Form

    ''' <summary>
    ''' Stores one comma-split definition row as item intI. Field 0 is unused text, field 1 is the
    ''' name (kept with its padding) and field 2 is the flag. Field 3 is the column, fields 4 to 7
    ''' are the check, numeric, zero and byte settings, and field 8 is read only for item 3. The
    ''' fields are assigned straight to the item's members, so a row with fewer than eight fields
    ''' (nine for item 3) fails on the array index. Example: the row for item 75 gives flag 0,
    ''' column 0, numeric 1 and byte 8.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, intI As Integer)
        Dim i As Integer

        i = intI

        gudt項目Data(i).strDummy = strData(0)
        gudt項目Data(i).strName = strData(1)
        gudt項目Data(i).intFlag = strData(2)

        ' Items 103 and 104 switch columns 108 and 121 of gobjSyohn.mbln有効 rather than their own
        ' index. Items 106 to 110 and 201 to 203 change no column here. Every other item enables
        ' the column with its own number when its flag is nonzero.
        Select Case intI
            Case 103
                gobjSyohn.mbln有効(108) = (gudt項目Data(i).intFlag <> 0)
            Case 104
                gobjSyohn.mbln有効(121) = (gudt項目Data(i).intFlag <> 0)
            Case 106, 107, 108, 109, 110, 201, 202, 203
            Case Else
                gobjSyohn.mbln有効(intI) = (gudt項目Data(i).intFlag <> 0)
        End Select
        gudt項目Data(i).intColam = strData(3)
        gudt項目Data(i).intCheck = strData(4)
        gudt項目Data(i).intNumeric = strData(5)
        gudt項目Data(i).intZero = strData(6)
        gudt項目Data(i).intByte = strData(7)

        ' gintMax_colam keeps the highest CSV column of any enabled item, so a flag of 0 leaves
        ' the maximum untouched even when a column is given.
        If gudt項目Data(i).intFlag > 0 Then
            If gudt項目Data(i).intColam > gintMax_colam Then
                gintMax_colam = gudt項目Data(i).intColam
            End If
        End If

        ' Only item 3 reads field 8; a blank or all-space value becomes "0" before it is stored in
        ' intSyohnAuto.
        If intI = 3 Then
            If Trim(strData(8)) = vbNullString Then
                strData(8) = "0"
            End If
            gudt項目Data(i).intSyohnAuto = strData(8)
        End If
    End Sub
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a definition row into the thirty header names of report item intI.
    ''' Field 0 is ignored, so the row must split into at least 31 parts.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, intI As Integer)
        Dim i As Integer

        i = intI

        gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm30 = strData(30)
    End Sub
    ''' <summary>
    ''' Defines items 75 to 97 from rows written in the code, each passed through sub各項目定義変換処理 so
    ''' the same parsing applies. Every row has flag 0000, so these items leave their gobjSyohn
    ''' column off and do not raise gintMax_colam; all are numeric with byte length 8.
    ''' </summary>
    Private Sub subXml75_To_97_SET()
        Dim strBuf As String = ""
        Dim i As Integer
        Dim strData() As String

        For i = 75 To 97
            Select Case i
                Case 75
                    strBuf = "Dummy,               決済日付,0000,000,00000,001,0000,0008,,"
                Case 76
                    strBuf = "Dummy,       顧客売価1(抜き),0000,000,00000,001,0000,0008,,"
                Case 77
                    strBuf = "Dummy,      顧客売価1(込み),0000,000,00000,001,0000,0008,,"
                Case 78
                    strBuf = "Dummy,       顧客売価2(抜き),0000,000,00000,001,0000,0008,,"
                Case 79
                    strBuf = "Dummy,      顧客売価2(込み),0000,000,00000,001,0000,0008,,"
                Case 80
                    strBuf = "Dummy,       顧客売価3(抜き),0000,000,00000,001,0000,0008,,"
                Case 81
                    strBuf = "Dummy,      顧客売価3(込み),0000,000,00000,001,0000,0008,,"
                Case 82
                    strBuf = "Dummy,       顧客売価4(抜き),0000,000,00000,001,0000,0008,,"
                Case 83
                    strBuf = "Dummy,      顧客売価4(込み),0000,000,00000,001,0000,0008,,"
                Case 84
                    strBuf = "Dummy,       顧客売価5(抜き),0000,000,00000,001,0000,0008,,"
                Case 85
                    strBuf = "Dummy,      顧客売価5(込み),0000,000,00000,001,0000,0008,,"
                Case 86
                    strBuf = "Dummy,       顧客売価6(抜き),0000,000,00000,001,0000,0008,,"
                Case 87
                    strBuf = "Dummy,      顧客売価6(込み),0000,000,00000,001,0000,0008,,"
                Case 88
                    strBuf = "Dummy,       顧客売価7(抜き),0000,000,00000,001,0000,0008,,"
                Case 89
                    strBuf = "Dummy,      顧客売価7(込み),0000,000,00000,001,0000,0008,,"
                Case 90
                    strBuf = "Dummy,       顧客売価8(抜き),0000,000,00000,001,0000,0008,,"
                Case 91
                    strBuf = "Dummy,      顧客売価8(込み),0000,000,00000,001,0000,0008,,"
                Case 92
                    strBuf = "Dummy,       顧客売価9(抜き),0000,000,00000,001,0000,0008,,"
                Case 93
                    strBuf = "Dummy,      顧客売価9(込み),0000,000,00000,001,0000,0008,,"
                Case 94
                    strBuf = "Dummy,     顧客売価10(抜き),0000,000,00000,001,0000,0008,,"
                Case 95
                    strBuf = "Dummy,    顧客売価10(込み),0000,000,00000,001,0000,0008,,"
                Case 96
                    strBuf = "Dummy,                   発売日,0000,000,00000,001,0000,0008,,"
                Case 97
                    strBuf = "Dummy,               　　締切日,0000,000,00000,001,0000,0008,,"
            End Select
            ' Split keeps the padded name and yields ten fields because of the two trailing
            ' commas, which covers the eight indexes sub各項目定義変換処理 reads for items other than 3.
            strData = Split(strBuf, ",")
            Call sub各項目定義変換処理(strData, i)
        Next i
    End Sub
    Private Sub subXml98_SET()
        Dim strBuf As String = ""
        Dim strData() As String

        ' Item 98 is the only item here with numeric set to 000 and a byte length of 50; its flag
        ' is 0 like the others.
        strBuf = "Dummy,                       メモ,0000,000,00000,000,0000,0050,,"
        strData = Split(strBuf, ",")
        Call sub各項目定義変換処理(strData, 98)
    End Sub

    Private Sub subXml99_To_101_SET()
        Dim strBuf As String = ""
        Dim i As Integer
        Dim strData() As String

        ' Items 99 to 101 are numeric, with byte lengths 3, 6 and 6, and all start disabled.
        For i = 99 To 101
            Select Case i
                Case 99
                    strBuf = "Dummy,          売上値引率,0000,000,00000,001,0000,0003,,"
                Case 100
                    strBuf = "Dummy,          最小発注数,0000,000,00000,001,0000,0006,,"
                Case 101
                    strBuf = "Dummy,          最大発注数,0000,000,00000,001,0000,0006,,"
            End Select
            strData = Split(strBuf, ",")
            Call sub各項目定義変換処理(strData, i)
        Next i
    End Sub

    Private Sub subXml102_To_102_SET()
        Dim strBuf As String = ""
        Dim i As Integer
        Dim strData() As String

        ' A single-pass loop shaped like the other routines; item 102 is non-numeric with byte
        ' length 30 and starts disabled.
        For i = 102 To 102
            Select Case i
                Case 102
                    strBuf = "Dummy,          画像ファイル名,0000,000,00000,000,0000,0030,,"
            End Select
            strData = Split(strBuf, ",")
            Call sub各項目定義変換処理(strData, i)
        Next i
    End Sub

    ''' <summary>
    ''' Rebuilds the work rows for this company, store and terminal, then loads the matching product
    ''' data. It counts error-free records into gintYukouMax and deletes the old work rows. It then
    ''' inserts one row per error-free record (per store unless the store is fixed) and selects into
    ''' gdtbSyohn. When any ordering item 106 to 110 is on, it also selects into gdtbSyohnH. A
    ''' failed delete or select returns False at once. In per-store mode a failed insert only marks
    ''' the result: the remaining stores are still written, but the selects are skipped.
    ''' </summary>
    Private Function Fnc商品MF_Get() As Boolean
        Fnc商品MF_Get = True

        Dim Max_Gyou As Integer = gstrCSV_File_Co '  Ver1.1.0②  del 個数 + 1（ヘッダー行）+ 1（データ終わりDummy行)
        Dim dtbKanriCode As New DataTable
        Dim intI As Integer
        Dim intj As Integer
        Dim intT As Integer

        '有効データＭＡＸカウント
        gintYukouMax = 0
        ' Example: five records with rows 2 and 4 in error give gintYukouMax = 3, so the arrays
        ' below get indexes 0 to 2.
        For intI = 1 To gstrCSV_File_Co   '  Ver1.1.0②  add
            'エラーの無いレコードをカウント
            If gudtSYOHN(intI).mintERR = 0 Then
                gintYukouMax += 1
            End If
        Next

        '取消フラグＯＮ（未使用にする）
        gdtbSyohn.Clear()
        gdtbSyohnH.Clear()
        Dim blnRet As Boolean
        ' 0 means the store is not fixed, so rows are written once per store in gintTenpo, from
        ' index 1 to gintTenpo_max.
        If gint店舗固定 = 0 Then
            With gobjSyohn配列
                .gintKAISYA = gintIni会社
                .gintTENPO = gintIni店舗
                .gintTNMTNO = gintIni端末
                blnRet = .FncTanakan_Delete()
            End With
            If blnRet Then
                'いったん全てのレコードを未使用にするため、店舗に関するものもコード指定を解除

                For intT = 1 To gintTenpo_max
                    With gobjSyohn配列
                        ReDim .mintKAISYA(gintYukouMax - 1)
                        ReDim .mintTENPO(gintYukouMax - 1)
                        ReDim .mintTNMTNO(gintYukouMax - 1)
                        ReDim .mintTTENPO(gintYukouMax - 1)
                        ReDim .mintTBUMON(gintYukouMax - 1)
                        ReDim .mlngTJAN(gintYukouMax - 1)
                        ReDim .mintTYOU(gintYukouMax - 1)
                        ReDim .mintTANA(gintYukouMax - 1)
                        intj = -1
                        For intI = 1 To Max_Gyou
                            'エラーの無いレコード
                            If gudtSYOHN(intI).mintERR = 0 Then
                                intj += 1
                                .mintKAISYA(intj) = gintIni会社
                                .mintTENPO(intj) = gintIni店舗
                                .mintTNMTNO(intj) = gintIni端末
                                ' When item 2 is enabled the store comes from each record; sub実行処理
                                ' then sets gintTenpo_max to 1, so there is exactly one pass.
                                If gudt項目Data(2).intFlag = 1 Then
                                    .mintTTENPO(intj) = gudtSYOHN(intI).mintTENPO
                                Else
                                    .mintTTENPO(intj) = gintTenpo(intT)
                                End If
                                .mintTBUMON(intj) = 0
                                .mlngTJAN(intj) = gudtSYOHN(intI).mlngCD

                                .mintTYOU(intj) = 0
                                .mintTANA(intj) = 0
                            End If
                        Next
                        ' intj is the last filled index, so the row count is intj + 1; with no
                        ' error-free records intj stays -1 and the count is 0.
                        .gintMax = intj + 1
                        If .FncTanakan_Insert配列() = False Then
                            Fnc商品MF_Get = False
                        End If
                    End With
                Next

                If Fnc商品MF_Get Then
                    With gobjSyohn配列
                        If .FncSyohn_Select_F1280MTA(gdtbSyohn) Then
                            If gudt項目Data(106).intFlag = 1 _
                            Or gudt項目Data(107).intFlag = 1 _
                            Or gudt項目Data(108).intFlag = 1 _
                            Or gudt項目Data(109).intFlag = 1 _
                            Or gudt項目Data(110).intFlag = 1 Then
                                If .FncSyohnH_Select_F1280MTA(gdtbSyohnH) = False Then
                                    Return False
                                End If
                            End If
                        Else
                            Return False
                        End If
                    End With
                End If
            Else
                '商品Ｆデータ削除処理がエラーで終了した場合の処理
                Return False
            End If

        Else
            '店舗固定の時
            With gobjSyohn配列
                .gintKAISYA = gintIni会社
                .gintTENPO = gintIni店舗
                .gintTNMTNO = gintIni端末
                blnRet = .FncTanakan_Delete()
                If blnRet Then
                    ' Fixed-store mode writes a single set with target store 0. Any failure here,
                    ' including the insert, ends the function with False.
                    ReDim .mintKAISYA(gintYukouMax - 1)
                    ReDim .mintTENPO(gintYukouMax - 1)
                    ReDim .mintTNMTNO(gintYukouMax - 1)
                    ReDim .mintTTENPO(gintYukouMax - 1)
                    ReDim .mintTBUMON(gintYukouMax - 1)
                    ReDim .mlngTJAN(gintYukouMax - 1)
                    ReDim .mintTYOU(gintYukouMax - 1)
                    ReDim .mintTANA(gintYukouMax - 1)
                    intj = -1
                    For intI = 1 To Max_Gyou
                        'エラーの無いレコード
                        If gudtSYOHN(intI).mintERR = 0 Then
                            intj += 1
                            .mintKAISYA(intj) = gintIni会社
                            .mintTENPO(intj) = gintIni店舗
                            .mintTNMTNO(intj) = gintIni端末

                            .mintTTENPO(intj) = 0
                            .mintTBUMON(intj) = 0
                            .mlngTJAN(intj) = gudtSYOHN(intI).mlngCD

                            .mintTYOU(intj) = 0
                            .mintTANA(intj) = 0

                        End If
                    Next
                    .gintMax = intj + 1
                    blnRet = .FncTanakan_Insert配列()
                    If blnRet Then
                        If .FncSyohn_Select_F1280MTA(gdtbSyohn) Then
                            ' As in the all-store branch, any ordering item, 106 to 110, triggers the
                            ' second select.
                            If gudt項目Data(106).intFlag = 1 _
                            Or gudt項目Data(107).intFlag = 1 _
                            Or gudt項目Data(108).intFlag = 1 _
                            Or gudt項目Data(109).intFlag = 1 _
                            Or gudt項目Data(110).intFlag = 1 Then
                                If .FncSyohnH_Select_F1280MTA(gdtbSyohnH) = False Then
                                    Return False
                                End If
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    '商品Ｆデータ削除処理がエラーで終了した場合の処理
                    Return False
                End If
            End With
        End If

    End Function
    ''' <summary>
    ''' Builds gintTenpo, a 1-based store list with index 0 unused, then runs the main process. With
    ''' item 2 enabled, one slot is made and left at 0 because the store is taken from each record.
    ''' Otherwise every CD of gdtbTenpo is appended in row order, so an empty table leaves
    ''' gintTenpo_max at 0.
    ''' </summary>
    Public Function sub実行処理() As Boolean
        Dim intTenpo As Integer
        gblnInsert = True '統合フラグ初期化
        gblnUpdate = True '統合フラグ初期化

        If gudt項目Data(2).intFlag = 1 Then
            gintTenpo_max = 1
            ReDim gintTenpo(gintTenpo_max)

        Else
            gintTenpo_max = 0
            For Each drTenpo As DataRow In gdtbTenpo.Rows
                intTenpo = drTenpo("CD")
                gintTenpo_max = gintTenpo_max + 1
                ReDim Preserve gintTenpo(gintTenpo_max)
                gintTenpo(gintTenpo_max) = intTenpo
            Next
        End If

        Return sub実行処理_Main()
    End Function

    Private Function sub実行処理_Main() As Boolean
        Dim intI As Integer
        Dim brlRet As Boolean = True

        RaiseEvent FooterMessageChanged("商品実行処理を開始しました。" _
                                            , False _
                                            )
        ' The bar runs to 1 + 2 × stores + 5, so with three stores it is 12. This method reports
        ' 1, then 2, then 8 to 12; steps 10 and 11 are reported only when ordering items are on.
        RaiseEvent ProgressInitialize(1 + gintTenpo_max * 2 + 5)

        ' All enabled flags from index 2 up are cleared first, so the item flags below alone
        ' decide which columns are sent, whatever an earlier run left.
        For intI = 2 To UBound(gobjSyohn配列.mbln有効, 1)
            gobjSyohn配列.mbln有効(intI) = False
        Next
        ' Items 111 to 121 move to columns 122 to 132 (an offset of 11), and items 103 and 104
        ' move to columns 108 and 121. Because item 108 falls in the no-op case and item 121 maps
        ' to 132, those two columns follow only items 103 and 104.
        For intI = 2 To gintSyohn_Max
            '商品マスターＦからの転送項目の内追加したもの
            Select Case intI
                Case 103 '消費税率
                    gobjSyohn配列.mbln有効(108) = (gudt項目Data(intI).intFlag <> 0)
                Case 104 'PC計上区分
                    gobjSyohn配列.mbln有効(121) = (gudt項目Data(intI).intFlag <> 0)
                Case 106, 107, 108, 109, 110
                    'このケースで何もせず、マスターＦ一括更新SQ文で更新条件に合わせて更新する。
                    '通常のケースでは更新項目をgobjSyohn配列.mbln有効(intI)に設定して一括更新対象になるが、
                    '商品Ｆなので一括更新条件に決定コード入力を必須にしているため、必須項目である場合、
                    '65137 OracleWow.dll:アクセス ‘mbln有効’ は Public メンバー ‘Get’ で無効です。 が発生するため。
                    '更新の可否は、各ケースで判定している。（この行下方）
                Case 111 '商品名2
                    gobjSyohn配列.mbln有効(122) = (gudt項目Data(intI).intFlag <> 0)
                Case 112 '規格2
                    gobjSyohn配列.mbln有効(123) = (gudt項目Data(intI).intFlag <> 0)
                Case 113 '規格単位
                    gobjSyohn配列.mbln有効(124) = (gudt項目Data(intI).intFlag <> 0)
                Case 114 '部門2
                    gobjSyohn配列.mbln有効(125) = (gudt項目Data(intI).intFlag <> 0)
                Case 115 '商品種別2
                    gobjSyohn配列.mbln有効(126) = (gudt項目Data(intI).intFlag <> 0)
                Case 116 '親aｷｰ2
                    gobjSyohn配列.mbln有効(127) = (gudt項目Data(intI).intFlag <> 0)
                Case 117 '親bｷｰ2
                    gobjSyohn配列.mbln有効(128) = (gudt項目Data(intI).intFlag <> 0)
                Case 118 '正札
                    gobjSyohn配列.mbln有効(129) = (gudt項目Data(intI).intFlag <> 0)
                Case 119 '変更区分
                    gobjSyohn配列.mbln有効(130) = (gudt項目Data(intI).intFlag <> 0)
                Case 120 '経費区分
                    gobjSyohn配列.mbln有効(131) = (gudt項目Data(intI).intFlag <> 0)
                Case 121 '改訂フラグ
                    gobjSyohn配列.mbln有効(132) = (gudt項目Data(intI).intFlag <> 0)
                Case Else
                    gobjSyohn配列.mbln有効(intI) = (gudt項目Data(intI).intFlag <> 0)
                    ' Items run in rising order, so columns 13 and 14 are already set when items
                    ' 57 and 58 are reached; turning them on here is not undone later. Example:
                    ' item 57 on and item 13 off still sends column 13, while item 57 off but item
                    ' 13 on with check 1 sends column 57.
                    If intI = 57 Then
                        '消費税区分が値入れ有なら軽減税率適用区分も値入れする
                        If gudt項目Data(intI).intFlag > 0 Then
                            If gudt項目Data(13).intFlag = 0 Then gobjSyohn配列.mbln有効(13) = True
                        ElseIf gudt項目Data(13).intFlag > 0 And gudt項目Data(13).intCheck = 1 Then
                            gobjSyohn配列.mbln有効(57) = True   'カラー名から取ったカラー番号も値入れする
                        End If
                    ElseIf intI = 58 Then
                        If gudt項目Data(intI).intFlag > 0 Then
                            '軽減税率適用区分が値入れ有なら消費税計上区分も値入れする
                            If gudt項目Data(14).intFlag = 0 Then gobjSyohn配列.mbln有効(14) = True
                        ElseIf gudt項目Data(14).intFlag > 0 And gudt項目Data(14).intCheck = 1 Then
                            gobjSyohn配列.mbln有効(58) = True   'サイズ名から取ったサイズ番号も値入れする
                        End If
                    End If
            End Select
        Next

        ' The transaction is handed to gobjSyohn配列 so its database calls share it. It must be
        ' handed over again each time a new one is started, as done after the commit below.
        mcnnMate = gobjCommDB.mcnnMate
        mtrnOracle = mcnnMate.BeginTransaction()
        gobjSyohn配列.mtrnOracle = mtrnOracle

        RaiseEvent ProgressChanged(1)
        ' Each step runs only when every earlier step succeeded; brlRet records the first failure
        ' and all later steps are skipped.
        If Fnc商品MF_Get() = False Then
            brlRet = False
        Else
            mtrnOracle.Commit() '1280MTAのケースで更新件数をカウントするため、再度トランザクション開始
            mtrnOracle = mcnnMate.BeginTransaction()
            gobjSyohn配列.mtrnOracle = mtrnOracle

            RaiseEvent ProgressChanged(2)
            If Fnc商品MF_処理_Insert() = False Then
                brlRet = False
            Else
                If Fnc商品MF_処理_Update() = False Then
                    brlRet = False
                Else
                    RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 1)
                    If Fnc最終仕入_処理() = False Then
                        brlRet = False
                    Else
                        RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 2)
                        If Fnc品番_処理() = False Then
                            brlRet = False
                        Else
                            If gudt項目Data(106).intFlag = 1 _
                                Or gudt項目Data(107).intFlag = 1 _
                                Or gudt項目Data(108).intFlag = 1 _
                                Or gudt項目Data(109).intFlag = 1 _
                                Or gudt項目Data(110).intFlag = 1 Then

                                RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 3)
                                If Fnc商品発注_Insert() = False Then
                                    brlRet = False
                                Else
                                    RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 4)
                                    If Fnc商品発注_Update() = False Then
                                        brlRet = False
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Only the transaction begun after Fnc商品MF_Get is committed or rolled back here. The work
        ' rows from Fnc商品MF_Get were already committed, so they stay even when a later step fails.
        If brlRet = True Then
            mtrnOracle.Commit()
            RaiseEvent FooterMessageChanged("商品実行処理を終了しました。" _
                                     , False _
                                     )
            RaiseEvent ProgressChanged(1 + gintTenpo_max * 2 + 5)
        Else
            mtrnOracle.Rollback()
            RaiseEvent FooterMessageChanged("商品実行処理中にエラーが発生しました。" _
                                     , True _
                                     )
        End If

        Return brlRet
    End Function
    ''' <summary>
    ''' Registers new part numbers, only when gintHinban_Syori is 1 and items 9 and 12 are both
    ''' enabled. Each error-free target record is checked against gdtbHinban by maker (or supplier,
    ''' when gintSwitchMakerSiire is not 0) and part number. Only pairs not seen before are copied
    ''' into gobjSyohn配列 and inserted in one call. gintHinban_Co is set to the number of rows sent
    ''' only when this step runs.
    ''' </summary>
    Private Function Fnc品番_処理() As Boolean
        Fnc品番_処理 = True
        Dim intI As Integer
        Dim intj As Integer
        Dim intMaker As Integer
        Dim Max_Gyou As Integer = gstrCSV_File_Co '  Ver1.1.0②  del 個数 + 1（ヘッダー行）+ 1（データ終わりDummy行)

        If gintHinban_Syori = 1 And gudt項目Data(9).intFlag = 1 And gudt項目Data(12).intFlag = 1 Then
            gintHinban_Co = 0
            gobjSyohn配列.SubSyohn配列_ClearHinban()
            gobjSyohn配列.SubSyohn配列_ReDimHinban(gintYukouMax)
            intj = -1
            For intI = 1 To Max_Gyou
                'エラーの無いレコード
                With gudtSYOHN(intI)
                    If .mintERR = 0 And .mblnTaisyou = True Then
                        If gintSwitchMakerSiire = 0 Then
                            intMaker = .mintMAKER
                        Else
                            intMaker = .mintSIIRE
                        End If
                        If FncHinban_Check1(intMaker, .mstrHINBAN) = False Then
                            intj = intj + 1

                            Call subSyohn配列_Data_Hinban_set(intI, intj)
                        End If
                    End If
                End With
            Next
            With gobjSyohn配列
                ' No insert call is made when every pair was already known, leaving the result
                ' True.
                If intj > -1 Then
                    .gintMax = intj + 1
                    If .FncHinban_Insert配列() = False Then
                        Fnc品番_処理 = False
                    End If
                End If
            End With
            gintHinban_Co = intj + 1
        End If

    End Function
    ''' <summary>
    ''' Returns True when (intMaker, strHinban) is already in gdtbHinban; otherwise it adds the pair
    ''' and returns False. Because the pair is added, a later record with the same pair in this run
    ''' returns True and is skipped. Rows.Find with two values needs gdtbHinban to have a two-column
    ''' primary key in maker, part-number order. Example: pairs (10,"A"), (10,"A"), (10,"B") give
    ''' False, True, False, so two rows are sent.
    ''' </summary>
    Private Function FncHinban_Check1(ByVal intMaker As Integer _
                                      , ByVal strHinban As String _
                                      ) As Boolean

        FncHinban_Check1 = True
        Dim dr As DataRow
        Dim objkey(1) As Object

        objkey(0) = intMaker
        objkey(1) = strHinban
        dr = gdtbHinban.Rows.Find(objkey)

        If dr Is Nothing Then
            dr = gdtbHinban.NewRow
            dr("MAKER") = intMaker
            dr("HINBAN") = strHinban
            gdtbHinban.Rows.Add(dr)
            FncHinban_Check1 = False
        Else
            FncHinban_Check1 = True
        End If

    End Function
    ''' <summary>
    ''' Fills slot intJ of the part-number arrays from record intLine, using the same
    ''' maker-or-supplier choice as Fnc品番_処理 so the row matches the pair that was checked. The name
    ''' is trimmed and passed to fncTrimByteSize with 30. The set and creation dates take today's
    ''' date as eight yyyyMMdd digits, the creation time takes six HHmmss digits, and the change
    ''' date is 0.
    ''' </summary>
    Private Sub subSyohn配列_Data_Hinban_set(ByVal intLine As Integer, ByVal intJ As Integer)
        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社
            If gintSwitchMakerSiire = 0 Then
                .mintMAKER(intJ) = gudtSYOHN(intLine).mintMAKER
            Else
                .mintMAKER(intJ) = gudtSYOHN(intLine).mintSIIRE
            End If
            .mstrHINBAN(intJ) = gudtSYOHN(intLine).mstrHINBAN
            .mstrNM(intJ) = fncTrimByteSize(Trim(gudtSYOHN(intLine).mstrNM), 30)
            .mintKISETU(intJ) = gudtSYOHN(intLine).mintKISETU
            .mdecUKIN(intJ) = gudtSYOHN(intLine).mdecUKIN
            .mintITAK(intJ) = gudtSYOHN(intLine).mintITAK
            .mintSETDATE(intJ) = Format(Now, "yyyyMMdd")
            .mintHENDATE(intJ) = 0
            .mintKOSDATE(intJ) = Format(Now, "yyyyMMdd")
            .mintKOSTIME(intJ) = Format(Now, "HHmmss")
            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID
        End With
    End Sub
End Class
End Namespace
