' Fills in the paired amount fields of one row of ModH1280MTA_Main.gudtSYOHN from whichever side
' of each pair is flagged in gudt項目Data. Each derived value comes from FncTAX_Comp, called with
' gintTaxBumon, gintTaxUKubn, today's date as a yyyyMMdd integer and a trailing 0. The sales pair
' 33/34 is driven by the row's mintURITAX and its base amount mdecUKIN_N. Every later pair runs
' only when exactly one of its two flags is 1 and the other is 0. It converts one way with False
' and the other way with True. When ModH0291MH_Main.gintAutoTaxInOut_Up is 1, the column of the
' flag that was 0 is also set True in gobjSyohn配列.mbln有効, so the flag tables and the row must be
' filled before this method is called.
Option Strict Off
Option Explicit On

Imports H0291MH

Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
	Inherits System.Windows.Forms.Form

    '''=========================================================================================
    '''<summary>条件セット処理_SS追加(消費税)データ</summary>
    '''<param name="intLine">追加データ行(0から開始)</param>
    '''<remarks></remarks>
    '''=========================================================================================
    Private Sub SubAutoTaxInOut_Main(ByVal intLine As Integer)

        '------------------------------------------------------------------------------------------------------処理開始
        ''-------------------------------------------------------------------------------------------------------------
        ''売上（項目Data[33]、項目Data[34]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(33).intFlag = 1 Or ModH1280MTA_Main.gudt項目Data(34).intFlag = 1 Then
            '''消費税率項目を使用するか
            Select Case ModH1280MTA_Main.gudtSYOHN(intLine).mintURITAX
                ' When mintURITAX is 0, the base amount mdecUKIN_N becomes mdecUKIN and mdecUKINS
                ' is derived from it with True. This is the same direction the later pairs use
                ' whenever an S-suffixed field is computed from its plain field.
                Case 0 '内税の場合
                    ' This copy must come before the next line, because FncTAX_Comp reads
                    ' mdecUKIN. Swapping the two lines would feed it the row's previous mdecUKIN
                    ' instead of the base amount.
                    ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN = ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN_N '元金額
                    ' Across this method only the first two arguments of FncTAX_Comp vary. The
                    ' department, the kind, the date and the final 0 are passed identically. Now
                    ' is read again on every call, so the date is rebuilt per call rather than
                    ' fixed once per row.
                    ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

                ' When mintURITAX is 1, case 0 is mirrored: the base goes into mdecUKINS and
                ' mdecUKIN is derived from it with False.
                Case 1 '外税の場合
                    ' As in case 0, the copy has to happen first so that the following call reads
                    ' the new mdecUKINS.
                    ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS = ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN_N
                    ' Here False marks the direction "plain field from S field", the same
                    ' direction the later pair blocks use in their first branch.
                    ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

                ' Any other mintURITAX value, for example 2 or -1, copies mdecUKIN_N into both
                ' fields without calling FncTAX_Comp, so the two sales amounts end up equal.
                Case Else
                    ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN = ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN_N
                    ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS = ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN_N

            End Select

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ' Only the side whose flag is 0 is marked. The enclosing test uses Or, so with
                ' both 33 and 34 at 1 both amounts are still recomputed from mdecUKIN_N, but
                ' neither 33 nor 34 is marked.
                If ModH1280MTA_Main.gudt項目Data(33).intFlag = 0 Then
                    ModH0291MH_Main.gobjSyohn配列.mbln有効(33) = True
                End If
                If ModH1280MTA_Main.gudt項目Data(34).intFlag = 0 Then
                    ModH0291MH_Main.gobjSyohn配列.mbln有効(34) = True
                End If

                ' Column 15 is marked every time this block runs in update mode, whichever of 33
                ' or 34 was flagged.
                ModH0291MH_Main.gobjSyohn配列.mbln有効(15) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''仮入（項目Data[35]、項目Data[36]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(35).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(36).intFlag = 0 Then
            ' Pair 35/36 converts two amounts per branch, this one and the SDKIN one below. Flags
            ' 35=1 and 36=0 derive mdecDKIN from mdecDKINS with False. With both flags 1, both 0,
            ' or any value other than 0 or 1, neither branch of the pair runs and the row keeps
            ' its amounts.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKIN = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKINS, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ' The column marked is always the one whose flag was 0, here 36. The same holds in
                ' every pair block below, though which field it stands for depends on the block.
                ModH0291MH_Main.gobjSyohn配列.mbln有効(36) = True
            End If

            ' mdecSDKIN is derived in the same direction from mdecSDKINS. Its marks go to 125 and
            ' 126, whose flags this method never tests.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecSDKIN = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecSDKINS, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ' In update mode these two columns end up True whichever branch of pair 35/36 ran.
                ModH0291MH_Main.gobjSyohn配列.mbln有効(125) = True
                ModH0291MH_Main.gobjSyohn配列.mbln有効(126) = True
            End If

        End If
        ' The two conditions of a pair contradict each other, so at most one branch per pair runs
        ' in a call. The second branch therefore never reads a value the first one just wrote.
        If ModH1280MTA_Main.gudt項目Data(35).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(36).intFlag = 1 Then
            ' This is the reverse direction: the S field is derived from the plain field with
            ' True, mirroring mintURITAX 0 in the sales block.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKINS = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKIN, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ' Besides column 35, which had the 0 flag, this branch sets 125 and 126 before
                ' mdecSDKINS is computed as well as after. Setting an entry that is already True
                ' leaves it True.
                ModH0291MH_Main.gobjSyohn配列.mbln有効(35) = True
                ModH0291MH_Main.gobjSyohn配列.mbln有効(125) = True
                ModH0291MH_Main.gobjSyohn配列.mbln有効(126) = True
            End If

            ' mdecSDKIN is only read in this branch, never written, so it must already hold the
            ' row's value when the method is called.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecSDKINS = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecSDKIN, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(125) = True
                ModH0291MH_Main.gobjSyohn配列.mbln有効(126) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''手入（項目Data[37]、項目Data[38]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(37).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(38).intFlag = 0 Then
            ' Pair 37/38 handles only mdecTUKIN and mdecTUKINS. With flags 37=1 and 38=0,
            ' mdecTUKIN is filled from mdecTUKINS and column 38 is marked.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecTUKIN = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecTUKINS, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ' No extra columns such as 125 or 126 are marked for this pair; only its own
                ' 0-flag column is.
                ModH0291MH_Main.gobjSyohn配列.mbln有効(38) = True
            End If

        End If
        ' With flags 37=0 and 38=1 the direction reverses: mdecTUKINS is computed from mdecTUKIN
        ' with True and column 37 is marked.
        If ModH1280MTA_Main.gudt項目Data(37).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(38).intFlag = 1 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecTUKINS = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecTUKIN, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(37) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''出（項目Data[39]、項目Data[40]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(39).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(40).intFlag = 0 Then
            ' Pair 39/40 repeats the pattern for mdecTDKIN and mdecTDKINS. Flags 39=1 and 40=0
            ' fill the plain field from the S field and mark 40.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecTDKIN = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecTDKINS, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(40) = True
            End If

        End If
        ' Flags 39=0 and 40=1 fill mdecTDKINS from mdecTDKIN and mark 39.
        If ModH1280MTA_Main.gudt項目Data(39).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(40).intFlag = 1 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecTDKINS = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecTDKIN, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(39) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''売上額１（項目Data[42]、項目Data[43]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(42).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(43).intFlag = 0 Then
            ' Pair 42/43 covers mdecUKIN1 and mdecUKINS1, which are independent of the sales pair
            ' above. These fields are converted only by this pair's own flags, never by
            ' mintURITAX.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN1 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS1, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(43) = True
            End If

        End If
        ' Flags 42=0 and 43=1 take the True direction and mark 42. If the CSV flags both 42 and
        ' 43, both values are kept as given.
        If ModH1280MTA_Main.gudt項目Data(42).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(43).intFlag = 1 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS1 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN1, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(42) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''仮入額１（項目Data[44]、項目Data[45]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(44).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(45).intFlag = 0 Then
            ' Pair 44/45 handles mdecDKIN1 and mdecDKINS1 in the same layout as the pairs above:
            ' the lower flag at 1 derives the plain field and marks the higher column.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKIN1 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKINS1, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(45) = True
            End If

        End If
        ' Flags 44=0 and 45=1 derive mdecDKINS1 and mark 44.
        If ModH1280MTA_Main.gudt項目Data(44).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(45).intFlag = 1 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKINS1 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKIN1, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(44) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''売上額２（項目Data[47]、項目Data[48]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(47).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(48).intFlag = 0 Then
            ' Pair 47/48 handles mdecUKIN2 and mdecUKINS2. Each pair block reads and writes only
            ' its own two fields and its own two flags.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN2 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS2, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(48) = True
            End If

        End If
        ' Flags 47=0 and 48=1 derive mdecUKINS2 with True and mark 47.
        If ModH1280MTA_Main.gudt項目Data(47).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(48).intFlag = 1 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKINS2 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecUKIN2, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(47) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''仮入額２（項目Data[49]、項目Data[50]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(49).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(50).intFlag = 0 Then
            ' Pair 49/50 handles mdecDKIN2 and mdecDKINS2, again with the lower flag set for the
            ' False direction.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKIN2 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKINS2, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(50) = True
            End If

        End If
        ' Flags 49=0 and 50=1 derive mdecDKINS2 and mark 49.
        If ModH1280MTA_Main.gudt項目Data(49).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(50).intFlag = 1 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKINS2 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecDKIN2, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(49) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額１（項目Data[76]、項目Data[77]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(76).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(77).intFlag = 1 Then
            ' From pair 76/77 onward the flag test is reversed. The plain field is filled from its
            ' S field when the lower flag is 0 and the higher is 1, and the lower column is
            ' marked. The marked column is still the one whose flag was 0.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin1 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin1S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(76) = True
            End If

        End If
        ' Flags 76=1 and 77=0 derive mdecHUkin1S from mdecHUkin1 with True and mark 77, the
        ' opposite of the layout used for pairs 35 to 50.
        If ModH1280MTA_Main.gudt項目Data(76).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(77).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin1S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin1, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(77) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額２（項目Data[78]、項目Data[79]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(78).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(79).intFlag = 1 Then
            ' Pair 78/79 follows the reversed layout of 76/77. With 78=0 and 79=1, mdecHUkin2 is
            ' computed from mdecHUkin2S with False and column 78 is marked.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin2 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin2S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(78) = True
            End If

        End If
        ' With 78=1 and 79=0, mdecHUkin2S is computed with True and column 79 is marked.
        If ModH1280MTA_Main.gudt項目Data(78).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(79).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin2S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin2, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(79) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額３（項目Data[80]、項目Data[81]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(80).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(81).intFlag = 1 Then
            ' Pair 80/81 has the same reversed layout for mdecHUkin3 and mdecHUkin3S. Here a lower
            ' flag of 0 means the plain field is the one derived.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin3 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin3S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(80) = True
            End If

        End If
        ' With 80=1 and 81=0, mdecHUkin3S is derived and column 81 is marked.
        If ModH1280MTA_Main.gudt項目Data(80).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(81).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin3S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin3, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(81) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額４（項目Data[82]、項目Data[83]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(82).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(83).intFlag = 1 Then
            ' Pair 82/83 works on mdecHUkin4 and mdecHUkin4S. Flags 82=0 and 83=1 give the False
            ' direction and mark 82.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin4 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin4S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(82) = True
            End If

        End If
        ' Flags 82=1 and 83=0 give the True direction and mark 83.
        If ModH1280MTA_Main.gudt項目Data(82).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(83).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin4S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin4, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(83) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額５（項目Data[84]、項目Data[85]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(84).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(85).intFlag = 1 Then
            ' Pair 84/85 works on mdecHUkin5 and mdecHUkin5S. Because no block reads another
            ' block's fields, these pair blocks can be reordered without changing what this method
            ' computes.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin5 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin5S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(84) = True
            End If

        End If
        ' With 84=1 and 85=0, mdecHUkin5S is derived and column 85 is marked.
        If ModH1280MTA_Main.gudt項目Data(84).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(85).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin5S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin5, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(85) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額６（項目Data[86]、項目Data[87]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(86).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(87).intFlag = 1 Then
            ' Pair 86/87 works on mdecHUkin6 and mdecHUkin6S. Flags 86=0 and 87=1 derive the plain
            ' field and mark 86.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin6 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin6S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(86) = True
            End If

        End If
        ' With 86=1 and 87=0, mdecHUkin6S is derived with True and column 87 is marked.
        If ModH1280MTA_Main.gudt項目Data(86).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(87).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin6S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin6, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(87) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額７（項目Data[88]、項目Data[89]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(88).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(89).intFlag = 1 Then
            ' Pair 88/89 works on mdecHUkin7 and mdecHUkin7S with the same reversed flag layout.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin7 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin7S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(88) = True
            End If

        End If
        ' With 88=1 and 89=0, mdecHUkin7S is derived and column 89 is marked.
        If ModH1280MTA_Main.gudt項目Data(88).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(89).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin7S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin7, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(89) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額８（項目Data[90]、項目Data[91]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(90).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(91).intFlag = 1 Then
            ' Pair 90/91 works on mdecHUkin8 and mdecHUkin8S. Flags 90=0 and 91=1 fill mdecHUkin8
            ' from mdecHUkin8S and mark 90.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin8 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin8S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(90) = True
            End If

        End If
        ' With 90=1 and 91=0, mdecHUkin8S is derived and column 91 is marked.
        If ModH1280MTA_Main.gudt項目Data(90).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(91).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin8S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin8, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(91) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額９（項目Data[92]、項目Data[93]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(92).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(93).intFlag = 1 Then
            ' Pair 92/93 works on mdecHUkin9 and mdecHUkin9S. The False call derives the plain
            ' field here as well.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin9 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin9S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(92) = True
            End If

        End If
        ' With 92=1 and 93=0, mdecHUkin9S is derived with True and column 93 is marked.
        If ModH1280MTA_Main.gudt項目Data(92).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(93).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin9S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin9, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(93) = True
            End If

        End If

        ''-------------------------------------------------------------------------------------------------------------
        ''保留金額１０（項目Data[94]、項目Data[95]）
        ''-------------------------------------------------------------------------------------------------------------
        If ModH1280MTA_Main.gudt項目Data(94).intFlag = 0 And ModH1280MTA_Main.gudt項目Data(95).intFlag = 1 Then
            ' Pair 94/95 is the last pair and works on mdecHUkin10 and mdecHUkin10S. Flags 94=0
            ' and 95=1 fill mdecHUkin10 and mark 94.
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin10 = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin10S, False, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(94) = True
            End If

        End If
        ' With 94=1 and 95=0, mdecHUkin10S is derived and column 95 is marked. After this block
        ' the row holds both sides of every pair that had exactly one flag set.
        If ModH1280MTA_Main.gudt項目Data(94).intFlag = 1 And ModH1280MTA_Main.gudt項目Data(95).intFlag = 0 Then
            ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin10S = FncTAX_Comp(ModH1280MTA_Main.gudtSYOHN(intLine).mdecHUkin10, True, ModH1280MTA_Main.gintTaxBumon, ModH1280MTA_Main.gintTaxUKubn, CInt(Format(Now, "yyyyMMdd")), 0)

            ''via画面Updateの時
            If ModH0291MH_Main.gintAutoTaxInOut_Up = 1 Then
                ModH0291MH_Main.gobjSyohn配列.mbln有効(95) = True
            End If

        End If

    End Sub

End Class
End Namespace
