' Writes validated rows of gudtSYOHN into several stores through the shared buffer object
' gobjSyohn配列, one routine per target: the master update, the 発注 insert and update, and the 最終仕入
' record. Each routine clears and resizes one part of that buffer, walks rows 1 to
' gstrCSV_File_Co, fills 0-based slots with an index that starts at -1, sets gintMax to the filled
' count and runs the buffer's batch calls. When gint店舗固定 is 0 this repeats per store in gintTenpo;
' otherwise the store is 0. The 発注 insert and update routines, in their per-store branch, and
' Fnc最終仕入_処理 only take rows whose mblnTaisyou is True, and Fnc商品MF_処理_Update is the routine here
' that sets that flag, so it has to run before them. Tax, 預り金 and 原価 helpers rewrite row fields
' before each row is copied.
Option Strict Off
Option Explicit On
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------------------------------
    '   商品マスターファイル処理　UPDATE[00402]
    '------------------------------------------------------------------------------------------------------------------
    Private Function Fnc商品MF_処理_Update() As Boolean

        ' Returns True unless a batch call fails. A failure sets the result to False but does not
        ' stop the loop, so the remaining stores are still processed. When gblnUpdate is False
        ' nothing is written and the result stays True.
        Dim i As Integer
        Dim j As Integer

        Dim EndCo As Integer

        Dim TenCo As Integer
        Dim ShohinCD As Long

        Dim intI1 As Integer

        '----------------------------------------------------------------
        '   初期処理
        '----------------------------------------------------------------
        Fnc商品MF_処理_Update = True
        ' Rows of gudtSYOHN are read from index 1 up to this bound. If it is 0, no row is visited
        ' and no batch call is made.
        EndCo = gstrCSV_File_Co
        ' Reset before the gblnUpdate test, so the count reads 0 whenever no update runs.
        gintTouroku_UCo = 0
        If gblnUpdate = True Then
            '----------------------------------------------------------------
            '   全店の場合
            '----------------------------------------------------------------
            If gint店舗固定 = 0 Then
                ' One full pass over all rows for each store. With gintTenpo_max at 0 the loop
                ' body never runs and the function returns True.
                For intI1 = 1 To gintTenpo_max
                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    '   配列設定
                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    gobjSyohn配列.SubSyohn配列_Clear()
                    ' Clearing and resizing the buffer on each pass keeps rows from the previous
                    ' store out of this store's batch.
                    gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)

                    ' i counts filled slots from -1, so after three matching rows i is 2 and
                    ' gintMax becomes 3. An i of -1 means nothing matched and every batch call is
                    ' skipped.
                    i = -1
                    For j = 1 To EndCo

                        With gudtSYOHN(j)
                            '------------------------------------------------ 更新対象か 
                            If .mintERR = 0 Then
                                '---------------------------------------------- 商品更新

                                '----------------------------------------------- 店舗
                                If gudt項目Data(2).intFlag = 1 Then   ' 項目にあれば
                                    ' When the store column is present in the data, each row's own
                                    ' store is used in place of the store of the current pass.
                                    TenCo = .mintTENPO
                                Else
                                    TenCo = gintTenpo(intI1)
                                End If
                                ShohinCD = .mlngCD

                                '------------------------------------------------ 商品ファイル 登録対象か 
                                If FncSyhon_Check(TenCo, ShohinCD) = True Then
                                    ' The 発注 and 最終仕入 routines read this flag in their per-store
                                    ' branches to choose rows, so it has to be set here first.
                                    .mblnTaisyou = True
                                    i = i + 1

                                    '消費税区分、６種類
                                    If gintAutoTaxInOut_Up = 1 Then

                                        Call SubBumonTaxkubn_Get_Insert(j)  '消費税区分取得

                                        Call SubAutoTaxInOut_Main(j)
                                    End If

                                    ' Order matters: SubBumonBudumi may fill mdecBUDUMI_P from the
                                    ' 部門 master, and SubPercentBudumi only computes when that rate
                                    ' is above 0.
                                    Call SubBumonBudumi(j)  '部門預り金率
                                    Call SubPercentBudumi(j) '預かり金算出
                                    Call SubBudumiGenka(j)

                                    ' Copies the row, after the helpers above have changed it,
                                    ' into slot i of the buffer for store TenCo.
                                    Call subSyohn配列_Data_In_set(TenCo, j, i)

                                    ' With Option Strict Off the formatted strings are turned into
                                    ' numbers implicitly. A leading zero in the time is lost, so
                                    ' "093015" is stored as 93015.
                                    .mintSyoriDate = Format(Now(), "yyyyMMdd")
                                    .mintSyoriTime = Format(Now(), "HHmmss")

                                End If
                            End If
                        End With
                    Next j

                    With gobjSyohn配列
                        If i > -1 Then
                            ' The batch methods read the slot count from gintMax, so it has to be
                            ' set before the first call.
                            .gintMax = i + 1
                            '+++++++++++++++
                            '商品マスタートラン更新
                            '+++++++++++++++
                            If .FncSyohn_UpDate配列() = True Then
                                '+++++++++++++++
                                '商品マスタートラン削除
                                '+++++++++++++++
                                If .FncSSyohn_Delete配列() = True Then          '再登録時重複エラー対策
                                    '+++++++++++++++
                                    '商品マスタートラン登録
                                    '+++++++++++++++
                                    If .FncSSyohn_InsertSelect配列() = True Then

                                        '★I/F商品変更履歴 作成する
                                        If gintInI商品変更履歴 = 1 Then

                                            '+++++++++++++++++++++++
                                            '商品変更履歴（I/F）登録
                                            '+++++++++++++++++++++++
                                            .mintPR_MODE = 2
                                            ' The history fields go onto the shared buffer just
                                            ' before FncSyohnPR_InsertSelect配列, and they take a
                                            ' fresh timestamp rather than the per-row ones.
                                            .mintPR_TNMTNO = gintIni端末
                                            .mlngPR_TANTO = glngIni担当者
                                            .mstrPR_PGMID = gstrPGMID
                                            .mintPR_DATE = Format(Now(), "yyyyMMdd")
                                            .mintPR_TIME = Format(Now(), "HHmmss")
                                            If .FncSyohnPR_InsertSelect配列() = True Then

                                            Else
                                                ' Any failure in the chain turns the overall result
                                                ' to False. Nothing here sets it back to True, so
                                                ' one failing store makes the whole call False.
                                                Fnc商品MF_処理_Update = False
                                            End If

                                        End If
                                    Else
                                        Fnc商品MF_処理_Update = False
                                    End If
                                Else
                                    Fnc商品MF_処理_Update = False
                                End If
                            Else
                                ' The chain is nested, so a failed update skips both the delete
                                ' and the insert for this store.
                                Fnc商品MF_処理_Update = False
                            End If
                        End If

                        ' Adds this store's slot count even when a batch call failed. For example,
                        ' 2 rows in store one and 0 in store two give a total of 2.
                        gintTouroku_UCo = gintTouroku_UCo + (i + 1)
                    End With
                Next intI1

            Else
                '++++++++++++++++++++++++++++++++++++++++++++++++++
                '   配列設定
                '++++++++++++++++++++++++++++++++++++++++++++++++++
                gobjSyohn配列.SubSyohn配列_Clear()
                ' Fixed-store branch: a first pass writes the master update with store 0, then a
                ' second phase repeats per store.
                gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)

                i = -1
                For j = 1 To EndCo

                    With gudtSYOHN(j)
                        '------------------------------------------------ 更新対象か 
                        If .mintERR = 0 Then
                            '---------------------------------------------- 商品更新

                            '----------------------------------------------- 店舗
                            TenCo = 0
                            ' Store 0 is used for both the check and the buffer in this pass.
                            ShohinCD = .mlngCD

                            '------------------------------------------------ 商品ファイル 登録対象か 
                            If FncSyhon_Check(TenCo, ShohinCD) = True Then
                                .mblnTaisyou = True
                                i = i + 1

                                '消費税区分、６種類
                                If gintAutoTaxInOut_Up = 1 Then
                                    '消費税区分取得
                                    Call SubBumonTaxkubn_Get_Insert(j)
                                    Call SubAutoTaxInOut_Main(j)
                                End If

                                Call SubBumonBudumi(j)  '部門預り金率
                                Call SubPercentBudumi(j) '預かり金算出
                                Call SubBudumiGenka(j)

                                Call subSyohn配列_Data_In_set(TenCo, j, i)

                                .mintSyoriDate = Format(Now(), "yyyyMMdd")
                                .mintSyoriTime = Format(Now(), "HHmmss")

                            End If
                        End If
                    End With
                Next j

                With gobjSyohn配列
                    If i > -1 Then
                        .gintMax = i + 1
                        '+++++++++++++++
                        '商品マスタートラン
                        '+++++++++++++++
                        If .FncSyohn_UpDate配列() = True Then


                            ' Unlike the per-store branch, no delete or insert of the tran runs
                            ' after the update here. The history insert follows the update
                            ' directly.
                            If gintInI商品変更履歴 = 1 Then
                                '+++++++++++++++++++++++
                                '商品変更履歴（I/F）登録
                                '+++++++++++++++++++++++
                                .mintPR_MODE = 2
                                .mintPR_TNMTNO = gintIni端末
                                .mlngPR_TANTO = glngIni担当者
                                .mstrPR_PGMID = gstrPGMID
                                .mintPR_DATE = Format(Now(), "yyyyMMdd")
                                .mintPR_TIME = Format(Now(), "HHmmss")
                                If .FncSyohnPR_InsertSelect配列() = True Then

                                Else
                                    Fnc商品MF_処理_Update = False
                                End If
                            End If

                        Else
                            Fnc商品MF_処理_Update = False
                        End If
                    End If

                    ' Assigned rather than accumulated, so the count reflects only this store-0
                    ' pass. The per-store phase below does not add to it.
                    gintTouroku_UCo = i + 1
                End With

                '---------------------------------------------- 商品マスター単価ファイルへ登録
                For intI1 = 1 To gintTenpo_max

                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    '   配列設定
                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    gobjSyohn配列.SubSyohn配列_Clear()
                    ' The buffer is rebuilt for each store, which also discards the store-0 rows
                    ' that were just written.
                    gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)

                    i = -1
                    For j = 1 To EndCo

                        With gudtSYOHN(j)
                            '------------------------------------------------ 更新対象か 
                            If .mintERR = 0 Then
                                '---------------------------------------------- 商品更新

                                '----------------------------------------------- 店舗
                                TenCo = gintTenpo(intI1)
                                ShohinCD = .mlngCD

                                '------------------------------------------------ 商品ファイル 登録対象か 
                                If FncSyhon_Check(0, ShohinCD) = True Then
                                    .mblnTaisyou = True
                                    i = i + 1

                                    '消費税区分、６種類
                                    If gintAutoTaxInOut_Up = 1 Then
                                        '消費税区分取得
                                        Call SubBumonTaxkubn_Get_Insert(j)
                                        Call SubAutoTaxInOut_Main(j)
                                    End If

                                    Call SubBumonBudumi(j)  '部門預り金率
                                    Call SubPercentBudumi(j) '預かり金算出
                                    Call SubBudumiGenka(j)


                                    ' The tax and 預り金 helpers run again for each store, on row
                                    ' fields that earlier passes may already have changed.
                                    Call subSyohn配列_Data_In_set(TenCo, j, i)

                                    .mintSyoriDate = Format(Now(), "yyyyMMdd")
                                    .mintSyoriTime = Format(Now(), "HHmmss")

                                End If
                            End If
                        End With
                    Next j

                    With gobjSyohn配列
                        If i > -1 Then
                            .gintMax = i + 1
                            '+++++++++++++++
                            '商品単価マスタートラン削除
                            '+++++++++++++++
                            If .FncSSyohn_Delete配列() = True Then
                                '+++++++++++++++
                                '商品単価マスタートラン登録
                                '+++++++++++++++
                                If .FncSSyohn_InsertSelect配列_Ten0() = True Then

                                Else
                                    Fnc商品MF_処理_Update = False
                                End If
                            Else
                                Fnc商品MF_処理_Update = False
                            End If
                        End If

                    End With
                Next intI1
            End If
        End If
    End Function

    '------------------------------------------------------------------------------------------------------------------
    '   発注ファイル処理　INSERT
    '------------------------------------------------------------------------------------------------------------------
    Private Function Fnc商品発注_Insert() As Boolean

        ' Builds 発注 rows and inserts them through FncSyohnH_Insert配列. The result starts as True
        ' and turns False if any batch insert fails. When gblnInsert is False nothing runs.
        Dim i As Integer
        Dim j As Integer

        Dim EndCo As Integer

        Dim TenCo As Integer
        Dim ShohinCD As Long

        Dim intI1 As Integer


        '----------------------------------------------------------------
        '   初期処理
        '----------------------------------------------------------------
        Fnc商品発注_Insert = True
        EndCo = gstrCSV_File_Co
        gintTouroku_ICo = 0
        ' Both counters are reset to 0 here, and nothing in this function adds to them afterwards.
        gintTouroku_UCo = 0

        If gblnInsert = True Then

            '----------------------------------------------------------------
            '   全店の場合
            '----------------------------------------------------------------
            If gint店舗固定 = 0 Then
                For intI1 = 1 To gintTenpo_max

                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    '   配列設定
                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                    gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)

                    i = -1
                    For j = 1 To EndCo
                        With gudtSYOHN(j)
                            '----------------------------------------------- 登録対象か
                            If .mintERR = 0 And .mblnTaisyou = True Then

                                '----------------------------------------------- 店舗
                                If gudt項目Data(2).intFlag = 1 Then   ' 項目にあれば
                                    TenCo = .mintTENPO
                                Else
                                    TenCo = gintTenpo(intI1)
                                End If
                                ShohinCD = .mlngCD

                                '----------------------------------------------- 発注ファイルに既に更新していれば、更新しないようにする
                                If FncSyhonH_Check(TenCo, ShohinCD) = False Then
                                    i = i + 1
                                    Call subSyohnH配列_Data_In_set(TenCo, j, i)
                                End If
                            End If
                        End With
                    Next j
                    '---------------------------------------------- 発注ファイルへ登録
                    With gobjSyohn配列
                        If i > -1 Then
                            ' Zero matches leave i at -1, so the insert is skipped for that store
                            ' and the result stays unchanged.
                            .gintMax = i + 1
                            '+++++++++++++++
                            '発注ファイル
                            '+++++++++++++++
                            If .FncSyohnH_Insert配列() = True Then

                            Else
                                ' A failure only marks the result False, and the loop goes on to
                                ' the next store.
                                Fnc商品発注_Insert = False
                            End If
                        End If

                    End With
                Next intI1

            Else
                '++++++++++++++++++++++++++++++++++++++++++++++++++
                '   配列設定
                '++++++++++++++++++++++++++++++++++++++++++++++++++
                gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                ' Fixed-store branch: one batch for store 0, with no per-store loop.
                gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)

                i = -1
                For j = 1 To EndCo
                    With gudtSYOHN(j)
                        '----------------------------------------------- 登録対象か
                        If .mintERR = 0 Then
                            '----------------------------------------------- 店舗
                            TenCo = 0
                            ShohinCD = .mlngCD

                            '----------------------------------------------- 発注ファイルに既に更新していれば、更新しないようにする
                            If FncSyhonH_Check(TenCo, ShohinCD) = False Then

                                '更新の場合 ＝ Check商品マスタートラン AND 更新フラグがOnであれば
                                If gblnUpdate = True And FncSyhon_Check(TenCo, ShohinCD) = True Then
                                    i = i + 1
                                    Call subSyohnH配列_Data_In_set(TenCo, j, i)
                                End If

                                '追加の場合 ＝ Not Check商品マスタートラン AND 追加フラグがOnであれば
                                If gblnInsert = True And FncSyhon_Check(TenCo, ShohinCD) = False Then
                                    i = i + 1
                                    Call subSyohnH配列_Data_In_set(TenCo, j, i)
                                End If
                            End If
                        End If
                    End With
                Next j

                With gobjSyohn配列
                    If i > -1 Then

                        ' Slots come from both cases above, and i counts them together.
                        .gintMax = i + 1
                        '+++++++++++++++
                        '発注ファイル
                        '+++++++++++++++
                        If .FncSyohnH_Insert配列() = True Then

                        Else
                            Fnc商品発注_Insert = False
                        End If
                    End If

                End With
            End If
        End If
    End Function


    '------------------------------------------------------------------------------------------------------------------
    '  発注ファイル処理　UPDATE
    '------------------------------------------------------------------------------------------------------------------
    Private Function Fnc商品発注_Update() As Boolean

        ' Updates existing 発注 rows through FncSyohnH_Update配列. It takes only codes for which
        ' FncSyhonH_Check returns True, which is the complement of the insert routine. The result
        ' is False if any batch update fails.
        Dim i As Integer
        Dim j As Integer

        Dim EndCo As Integer

        Dim TenCo As Integer
        Dim ShohinCD As Long

        Dim intI1 As Integer

        '----------------------------------------------------------------
        '   初期処理
        '----------------------------------------------------------------
        Fnc商品発注_Update = True
        EndCo = gstrCSV_File_Co

        With gobjSyohn配列
            ' These flags on the shared buffer are set from the item flags before gblnUpdate is
            ' tested, so they change even when no update runs. The mapping is not in order: slot 5
            ' follows item 109 and slot 6 follows item 107.
            .mbln有効(4) = gudt項目Data(106).intFlag <> 0
            .mbln有効(5) = gudt項目Data(109).intFlag <> 0
            .mbln有効(6) = gudt項目Data(107).intFlag <> 0
            .mbln有効(7) = gudt項目Data(110).intFlag <> 0
            .mbln有効(8) = gudt項目Data(108).intFlag <> 0
            ' Slot 9 is always cleared, whatever the data holds.
            .mbln有効(9) = False

        End With

        If gblnUpdate = True Then
            '----------------------------------------------------------------
            '   全店の場合は、1店ずつ
            '----------------------------------------------------------------
            If gint店舗固定 = 0 Then

                For intI1 = 1 To gintTenpo_max

                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    '   配列設定
                    '++++++++++++++++++++++++++++++++++++++++++++++++++
                    gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                    gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)

                    i = -1
                    For j = 1 To EndCo
                        With gudtSYOHN(j)
                            '----------------------------------------------- 更新対象か
                            If .mintERR = 0 And .mblnTaisyou = True Then

                                '----------------------------------------------- 店舗
                                If gudt項目Data(2).intFlag = 1 Then   ' 項目にあれば
                                    TenCo = .mintTENPO
                                Else
                                    TenCo = gintTenpo(intI1)
                                End If
                                ShohinCD = .mlngCD

                                '----------------------------------------------- 発注ファイルに既に更新していれば更新する項目を格納する
                                If FncSyhonH_Check(TenCo, ShohinCD) = True Then
                                    i = i + 1
                                    Call subSyohnH配列_Data_In_set(TenCo, j, i)
                                End If
                            End If
                        End With
                    Next j
                    '------------------------------------------------ 発注ファイル更新 処理
                    With gobjSyohn配列
                        If i > -1 Then
                            .gintMax = i + 1

                            ' As in the other routines, a failure for one store does not stop the
                            ' remaining stores.
                            If .FncSyohnH_Update配列() = True Then

                            Else
                                Fnc商品発注_Update = False
                            End If
                        End If

                    End With
                Next intI1
                '----------------------------------------------------------------
                '   店舗固定の場合
                '----------------------------------------------------------------
            Else
                '++++++++++++++++++++++++++++++++++++++++++++++++++
                '   配列設定
                '++++++++++++++++++++++++++++++++++++++++++++++++++
                gobjSyohn配列.SubSyohn配列_ClearSyohnH()
                gobjSyohn配列.SubSyohn配列_RedimSyohnH(gintYukouMax)

                i = -1
                For j = 1 To EndCo
                    With gudtSYOHN(j)
                        '----------------------------------------------- 更新対象か
                        If .mintERR = 0 Then

                            '----------------------------------------------- 店舗
                            TenCo = 0
                            ShohinCD = .mlngCD

                            '----------------------------------------------- 発注ファイルに既に更新していれば更新する項目を格納する
                            If FncSyhonH_Check(TenCo, ShohinCD) = True Then

                                '更新の場合 ＝ Check商品マスタートラン AND 更新フラグがOnであれば
                                If gblnUpdate = True And FncSyhon_Check(TenCo, ShohinCD) = True Then
                                    i = i + 1
                                    Call subSyohnH配列_Data_In_set(TenCo, j, i)
                                End If

                                '追加の場合 ＝ Not Check商品マスタートラン AND 追加フラグがOnであれば
                                If gblnInsert = True And FncSyhon_Check(TenCo, ShohinCD) = False Then
                                    i = i + 1
                                    Call subSyohnH配列_Data_In_set(TenCo, j, i)
                                End If
                            End If
                        End If
                    End With
                Next j
                '------------------------------------------------ 発注ファイル更新 処理
                With gobjSyohn配列
                    If i > -1 Then
                        .gintMax = i + 1

                        ' One batch update covers every collected row for store 0.
                        If .FncSyohnH_Update配列() = True Then

                        Else
                            Fnc商品発注_Update = False
                        End If
                    End If

                End With

            End If
        End If
    End Function

    '------------------------------------------------------------------------------------------------------------------
    '   最終仕入
    '------------------------------------------------------------------------------------------------------------------
    Private Function Fnc最終仕入_処理() As Boolean


        ' Runs only when gintIni最終仕入Set is 1 and otherwise returns True untouched. It always loops
        ' over stores, with no gint店舗固定 branch. For each store it deletes and reinserts the rows
        ' that are new with a 仕入 value, or whose 仕入 or 原価 values changed.
        Dim i As Integer
        Dim j As Integer

        Dim intI1 As Integer

        Dim EndCo As Integer

        Dim TenCo As Integer
        Dim ShohinCD As Long

        '----------------------------------------------------------------
        '   初期処理
        '----------------------------------------------------------------
        Fnc最終仕入_処理 = True
        EndCo = gstrCSV_File_Co

        '----------------------------------------------------------
        '   最終仕入 ＳＥＴする時のみ発生
        '----------------------------------------------------------
        If gintIni最終仕入Set = 1 Then

            ' Reset only when the feature is on, so otherwise the count keeps whatever value it
            ' already had.
            gintLastSiire_Co = 0

            '----------------------------------------------------------------
            '   全店の場合
            '----------------------------------------------------------------
            For intI1 = 1 To gintTenpo_max

                '++++++++++++++++++++++++++++++++++++++++++++++++++
                '   配列設定
                '++++++++++++++++++++++++++++++++++++++++++++++++++
                gobjSyohn配列.SubSyohn配列_ClearLastSiire()
                ' Clears and resizes the part of the buffer used for 最終仕入, separate from the parts
                ' used by the other routines.
                gobjSyohn配列.SubSyohn配列_ReDimLastSiire(gintYukouMax)

                i = -1
                For j = 1 To EndCo
                    With gudtSYOHN(j)
                        '------------------------------------------------ 更新対象か 
                        If .mintERR = 0 And .mblnTaisyou = True Then
                            '---------------------------------------------- 商品更新

                            '----------------------------------------------- 店舗
                            If gudt項目Data(2).intFlag = 1 Then   ' 項目にあれば
                                TenCo = .mintTENPO
                            Else
                                TenCo = gintTenpo(intI1)
                            End If
                            ShohinCD = .mlngCD

                            '消費税区分、６種類
                            If gintAutoTaxInOut_In = 1 Then
                                Call SubBumonTaxkubn_Get_Insert(j)
                                Call SubAutoTaxInOut_Main(j)
                            End If

                            '------------------------------------------------ 商品ファイル 登録対象か 
                            If FncSyhon_Check(TenCo, ShohinCD) = False Then
                                '新規でも仕入があれば最終仕入に紐付ける
                                If .mintSIIRE > 0 Then
                                    ' A code that fails FncSyhon_Check is still linked when its
                                    ' mintSIIRE is above 0. With 0 it is skipped.
                                    i = i + 1
                                    Call subSyohn配列_Data_LastSiire_set(TenCo, j, i)
                                End If
                            Else

                                '前回との価格チェック
                                '最終仕入ファイル 登録対象か 
                                If FncLastSiire_Check(j, TenCo, ShohinCD) = True Then
                                    ' FncLastSiire_Check can overwrite mintSIIRE, mdecDKINS and
                                    ' mdecDKIN on the row before it is copied into slot i.
                                    i = i + 1
                                    Call subSyohn配列_Data_LastSiire_set(TenCo, j, i)

                                End If
                            End If
                        End If
                    End With
                Next j

                With gobjSyohn配列
                    If i > -1 Then
                        ' Delete runs before insert for this store. A failed delete skips the
                        ' insert and sets the result to False.
                        .gintMax = i + 1
                        '+++++++++++++++
                        '最終仕入削除
                        '+++++++++++++++

                        If .FncLastSiire_Delete配列() = True Then
                            '+++++++++++++++
                            '最終仕入登録
                            '+++++++++++++++
                            If .FncLasrSiire_Insert配列() = True Then

                            Else
                                Fnc最終仕入_処理 = False
                            End If
                        Else
                            Fnc最終仕入_処理 = False
                        End If

                    End If

                    ' Accumulated across stores. For example, 1 row plus 3 rows gives 4, and this
                    ' happens even when a batch call failed.
                    gintLastSiire_Co = gintLastSiire_Co + (i + 1)
                End With
            Next intI1

        End If

    End Function
    '------------------------------------------------------------------------------------------------------------------
    '   配列へセット
    '------------------------------------------------------------------------------------------------------------------
    Private Sub subSyohn配列_Data_LastSiire_set(ByVal intTenpo As Integer, ByVal intLine As Integer, ByVal intJ As Integer)

        ' Fills slot intJ of the 最終仕入 part of the buffer from row intLine. Company, terminal and
        ' program id come from globals, and the date fields come from the clock at the moment of
        ' the call.
        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社
            .mintTENPO(intJ) = intTenpo
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD
            ' Stored through the same implicit string-to-number conversion that Option Strict Off
            ' allows.
            .mintDATE(intJ) = Format(Now(), "yyyyMMdd")

            ' These values reflect any overwrite that FncLastSiire_Check made to the row just
            ' before.
            .mintSIIRE(intJ) = gudtSYOHN(intLine).mintSIIRE
            .mdecUKINS(intJ) = gudtSYOHN(intLine).mdecUKINS
            .mdecUKIN(intJ) = gudtSYOHN(intLine).mdecUKIN
            .mdecDKINS(intJ) = gudtSYOHN(intLine).mdecDKINS
            .mdecDKIN(intJ) = gudtSYOHN(intLine).mdecDKIN
            .mintKOSDATE(intJ) = Format(Now(), "yyyyMMdd")
            .mintKOSTIME(intJ) = Format(Now(), "HHmmss")
            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID
        End With

    End Sub

    '------------------------------------------------------------------------------------------------------------------
    '   前回との価格チェック
    '------------------------------------------------------------------------------------------------------------------
    Private Function FncLastSiire_Check(ByVal intLine As Integer, ByVal intTenpo As Integer, ByVal lngJAN As Long) As Boolean

        ' Looks up the previous values for store and code in gdtbSyohn. A missing row returns
        ' True. Otherwise it fills absent inputs from the old values, returns False when 仕入, 原価 小計
        ' and 原価 are unchanged, and returns True only when something changed and mintSIIRE is
        ' above 0.
        Dim key(1) As Object

        Dim Row_Chk As DataRow

        ' Stays True when no row is found, so a code missing from gdtbSyohn is always treated as a
        ' change.
        FncLastSiire_Check = True

        key(0) = intTenpo
        key(1) = lngJAN
        ' Rows.Find with two values needs gdtbSyohn's primary key to be two columns in this order,
        ' store then code. Otherwise Find throws.
        Row_Chk = gdtbSyohn.Rows.Find(key)

        If (Row_Chk Is Nothing) Then

            '----------------------------------------------- 新規データの場合
        Else

            '旧 更新前データ
            gintSIIRE_Old = CType(Row_Chk.Item("SIIRE"), Integer)
            gdecDkin_Old = CType(Row_Chk.Item("DKIN"), Decimal)
            gdecDkins_Old = CType(Row_Chk.Item("DKINS"), Decimal)

            '------------------------------- 取消で処理エラーにならないよう処理追加
            If gudt項目Data(32).intFlag <> 1 Then   ' 仕入先項目にデータが無ければ変更前のデータを使用する
                ' Besides the return value, this writes the old values into the shared row and the
                ' gintSIIRE_Old, gdecDkin_Old and gdecDkins_Old globals, so later steps see them.
                gudtSYOHN(intLine).mintSIIRE = gintSIIRE_Old
            End If

            ' The old value is kept only when the column is absent and the buffer flag for slot 35
            ' is also off.
            If gudt項目Data(35).intFlag <> 1 AndAlso _
               gobjSyohn配列.mbln有効(35) = False Then   ' 原価金額（小計）

                gudtSYOHN(intLine).mdecDKINS = gdecDkins_Old
            End If

            ' Same rule as above, using item 36 and buffer flag slot 36.
            If gudt項目Data(36).intFlag <> 1 AndAlso _
               gobjSyohn配列.mbln有効(36) = False Then   ' 原価金額

                gudtSYOHN(intLine).mdecDKIN = gdecDkin_Old
            End If
            '---------------------------------------------------------

            If gudtSYOHN(intLine).mintSIIRE = gintSIIRE_Old And
                 gudtSYOHN(intLine).mdecDKINS = gdecDkins_Old And
                 gudtSYOHN(intLine).mdecDKIN = gdecDkin_Old Then

                ' Example: old 仕入 5, 原価 100, 小計 200, and a file with no 仕入 column gives 5 again.
                ' If 原価 is still 100 and 小計 still 200, the result is False.
                Return False

            ElseIf gudtSYOHN(intLine).mintSIIRE > 0 Then

                ' In the same example, a new 原価 of 120 with 仕入 5 gives True.
                Return True

            Else
                ' A change with 仕入 at 0 or below is not recorded.
                Return False
            End If
        End If
    End Function

    '------------------------------------------------------------------------------------------------------------------
    '   部門預り金率がある場合は取得
    '------------------------------------------------------------------------------------------------------------------
    Private Sub SubBumonBudumi(ByVal intLine As Integer)

        '預り金率 設定
        If gudtSYOHN(intLine).mintBUDUMI_FLG = 0 Then


            '初期化
            gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
            '社コード
            gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
            '部門CD
            gobjBumon.mudtBUMON(0).mintCD = gudtSYOHN(intLine).mintBUMON
            '部門マスタ 検索
            If gobjBumon.fnc部門_get() Then
                ' Runs only when mintBUDUMI_FLG is 0. It builds a one-element 部門 query with
                ' company and 部門 code, and copies the rate and amount only when fnc部門_get returns
                ' True, so on a miss the row keeps its values.
                gudtSYOHN(intLine).mdecBUDUMI_P = gobjBumon.mudtBUMON(0).mdecBUDUMIP
                gudtSYOHN(intLine).mintBUDUMI_KIN = gobjBumon.mudtBUMON(0).mdecBUDUMIKIN
            End If
        End If

    End Sub

    ''' <summary>
    ''' For each of the four price fields that is above 0 while mdecBUDUMI_P is also above 0, it
    ''' passes price, rate and gintBudumiHasu to gobj共通BUDUMI. It then stores mdecBUDUMIInData minus
    ''' the price in the matching PKIN field. If the rate is 0, none of the fields change.
    ''' </summary>
    Private Sub SubPercentBudumi(ByVal intLine As Integer)

        '★PERCENT計算利用

        '画面No.114
        If gudtSYOHN(intLine).mdecSDKIN > 0 And
           gudtSYOHN(intLine).mdecBUDUMI_P > 0 Then

            ' Inputs go onto the shared gobj共通BUDUMI, so each block resets all four before calling
            ' subBUDUMIIN.
            gobj共通BUDUMI.mdecBUDUMIOutData = gudtSYOHN(intLine).mdecSDKIN
            gobj共通BUDUMI.mdecBUDUMIP = gudtSYOHN(intLine).mdecBUDUMI_P
            gobj共通BUDUMI.mintInType = gintBudumiHasu
            gobj共通BUDUMI.mintInKeta = 0
            Call gobj共通BUDUMI.subBUDUMIIN()
            ' Example: price 1000 with a returned mdecBUDUMIInData of 1100 stores 100 in
            ' mdecBUDUMI_PKIN.
            gudtSYOHN(intLine).mdecBUDUMI_PKIN = gobj共通BUDUMI.mdecBUDUMIInData - gudtSYOHN(intLine).mdecSDKIN

            ' Only this first block sets these two flags, and only to True. Nothing in this file
            ' turns them back off, so they stay set on the shared buffer for later rows.
            gobjSyohn配列.mbln有効(122) = True
            gobjSyohn配列.mbln有効(123) = True
        End If

        '画面No.115
        If gudtSYOHN(intLine).mdecSDKIN1 > 0 And
               gudtSYOHN(intLine).mdecBUDUMI_P > 0 Then

            gobj共通BUDUMI.mdecBUDUMIOutData = gudtSYOHN(intLine).mdecSDKIN1
            gobj共通BUDUMI.mdecBUDUMIP = gudtSYOHN(intLine).mdecBUDUMI_P
            gobj共通BUDUMI.mintInType = gintBudumiHasu
            gobj共通BUDUMI.mintInKeta = 0
            Call gobj共通BUDUMI.subBUDUMIIN()
            ' Same calculation as the first block, applied to mdecSDKIN1, without touching any
            ' buffer flag.
            gudtSYOHN(intLine).mdecBUDUMI_PKIN1 = gobj共通BUDUMI.mdecBUDUMIInData - gudtSYOHN(intLine).mdecSDKIN1

        End If

        '画面No.116
        If gudtSYOHN(intLine).mdecSDKIN2 > 0 And
               gudtSYOHN(intLine).mdecBUDUMI_P > 0 Then

            gobj共通BUDUMI.mdecBUDUMIOutData = gudtSYOHN(intLine).mdecSDKIN2
            gobj共通BUDUMI.mdecBUDUMIP = gudtSYOHN(intLine).mdecBUDUMI_P
            gobj共通BUDUMI.mintInType = gintBudumiHasu
            gobj共通BUDUMI.mintInKeta = 0
            Call gobj共通BUDUMI.subBUDUMIIN()
            ' Same calculation, applied to mdecSDKIN2.
            gudtSYOHN(intLine).mdecBUDUMI_PKIN2 = gobj共通BUDUMI.mdecBUDUMIInData - gudtSYOHN(intLine).mdecSDKIN2

        End If

        '画面No.117
        If gudtSYOHN(intLine).mdecTSDKIN > 0 And
               gudtSYOHN(intLine).mdecBUDUMI_P > 0 Then

            gobj共通BUDUMI.mdecBUDUMIOutData = gudtSYOHN(intLine).mdecTSDKIN
            gobj共通BUDUMI.mdecBUDUMIP = gudtSYOHN(intLine).mdecBUDUMI_P
            gobj共通BUDUMI.mintInType = gintBudumiHasu
            gobj共通BUDUMI.mintInKeta = 0
            Call gobj共通BUDUMI.subBUDUMIIN()
            ' Same calculation, applied to mdecTSDKIN, and the result goes into mdecBUDUMI_TPKIN.
            gudtSYOHN(intLine).mdecBUDUMI_TPKIN = gobj共通BUDUMI.mdecBUDUMIInData - gudtSYOHN(intLine).mdecTSDKIN

        End If

    End Sub


End Class
End Namespace
