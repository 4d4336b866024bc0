' Recomputes one product row's derived unit prices from its source prices plus surcharge amounts,
' and sets the two globals passed to FncTAX_Comp. Each of four price tiers is handled the same
' way. A positive untaxed source price is added to a per-tier amount and to mintBUDUMI_KIN, which
' all tiers share. Otherwise, if the tier's item flag is 1 and its taxed source is positive, that
' source is first converted by FncTAX_Comp with False. Either way the paired field is then filled
' by FncTAX_Comp with True, and two slots of mbln有効 are set. SubBudumiGenka reads gintTaxBumon and
' gintTaxUKubn as they stand, so they hold the values from whichever row last ran
' SubBumonTaxkubn_Get_Insert.
Imports cntFkeyPanel
Imports cntFkeySet.cntFkeyButton
Imports System.Math
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Export.Text
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Extensibility.Export.Text
Imports GrapeCity.ActiveReports.Extensibility.Rendering
Imports H0291MH


Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

#Region "初期処理"
#Region "消費単価再計算"
    ''' <summary>
    ''' 消費単価再計算(仕入額が先に入ってきた場合再計算する。)
    ''' </summary>
    ''' <param name="intLine">表示されている行番号</param>
    ''' <remarks></remarks>
    Private Sub SubBudumiGenka(ByVal intLine As Integer)
        '//単価（第一）
        If gudtSYOHN(intLine).mdecSDKIN > 0 Then
            ' Example: mdecSDKIN 100, mdecBUDUMI_PKIN 5 and mintBUDUMI_KIN 2 give mdecDKIN 107. A
            ' zero or negative mdecSDKIN falls through to the ElseIf.
            gudtSYOHN(intLine).mdecDKIN = gudtSYOHN(intLine).mdecSDKIN + gudtSYOHN(intLine).mdecBUDUMI_PKIN + gudtSYOHN(intLine).mintBUDUMI_KIN
            ' Each tier flags its own pair of slots: 36/35 here, then 45/44, 50/49 and 40/39.
            gobjSyohn配列.mbln有効(36) = True
            ' The date argument is today as an eight-digit yyyyMMdd integer, rebuilt from Now() on
            ' every call.
            gudtSYOHN(intLine).mdecDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(35) = True
        ElseIf gudt項目Data(114).intFlag = 1 And gudtSYOHN(intLine).mdecSDKINS > 0 Then
            ' The taxed source is converted before the surcharges are added, so the surcharges
            ' apply to the converted value and not to the taxed one.
            gudtSYOHN(intLine).mdecDKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecSDKINS, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0) + gudtSYOHN(intLine).mdecBUDUMI_PKIN + gudtSYOHN(intLine).mintBUDUMI_KIN
            gobjSyohn配列.mbln有効(36) = True
            gudtSYOHN(intLine).mdecDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(35) = True
        End If

        '//単価（第二）
        If gudtSYOHN(intLine).mdecSDKIN1 > 0 Then
            ' This tier uses the fields ending in 1, item 116 and slots 45/44.
            gudtSYOHN(intLine).mdecDKIN1 = gudtSYOHN(intLine).mdecSDKIN1 + gudtSYOHN(intLine).mdecBUDUMI_PKIN1 + gudtSYOHN(intLine).mintBUDUMI_KIN
            gobjSyohn配列.mbln有効(45) = True
            gudtSYOHN(intLine).mdecDKINS1 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN1, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(44) = True
        ElseIf gudt項目Data(116).intFlag = 1 And gudtSYOHN(intLine).mdecSDKINS1 > 0 Then
            gudtSYOHN(intLine).mdecDKIN1 = FncTAX_Comp(gudtSYOHN(intLine).mdecSDKINS1, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0) + gudtSYOHN(intLine).mdecBUDUMI_PKIN1 + gudtSYOHN(intLine).mintBUDUMI_KIN
            gobjSyohn配列.mbln有効(45) = True
            gudtSYOHN(intLine).mdecDKINS1 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN1, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(44) = True
        End If

        '//単価（第三）
        If gudtSYOHN(intLine).mdecSDKIN2 > 0 Then
            ' This tier uses the fields ending in 2, item 118 and slots 50/49.
            gudtSYOHN(intLine).mdecDKIN2 = gudtSYOHN(intLine).mdecSDKIN2 + gudtSYOHN(intLine).mdecBUDUMI_PKIN2 + gudtSYOHN(intLine).mintBUDUMI_KIN
            gobjSyohn配列.mbln有効(50) = True
            gudtSYOHN(intLine).mdecDKINS2 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN2, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(49) = True
        ElseIf gudt項目Data(118).intFlag = 1 And gudtSYOHN(intLine).mdecSDKINS2 > 0 Then
            gudtSYOHN(intLine).mdecDKIN2 = FncTAX_Comp(gudtSYOHN(intLine).mdecSDKINS2, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0) + gudtSYOHN(intLine).mdecBUDUMI_PKIN2 + gudtSYOHN(intLine).mintBUDUMI_KIN
            gobjSyohn配列.mbln有効(50) = True
            gudtSYOHN(intLine).mdecDKINS2 = FncTAX_Comp(gudtSYOHN(intLine).mdecDKIN2, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(49) = True
        End If

        '//単価（税込）
        If gudtSYOHN(intLine).mdecTSDKIN > 0 Then
            ' This tier uses the T fields, with mdecBUDUMI_TPKIN as its per-tier amount, item 120
            ' and slots 40/39.
            gudtSYOHN(intLine).mdecTDKIN = gudtSYOHN(intLine).mdecTSDKIN + gudtSYOHN(intLine).mdecBUDUMI_TPKIN + gudtSYOHN(intLine).mintBUDUMI_KIN
            gobjSyohn配列.mbln有効(40) = True
            gudtSYOHN(intLine).mdecTDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecTDKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(39) = True
        ElseIf gudt項目Data(120).intFlag = 1 And gudtSYOHN(intLine).mdecTSDKINS > 0 Then
            gudtSYOHN(intLine).mdecTDKIN = FncTAX_Comp(gudtSYOHN(intLine).mdecTSDKINS, False, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0) + gudtSYOHN(intLine).mdecBUDUMI_TPKIN + gudtSYOHN(intLine).mintBUDUMI_KIN
            gobjSyohn配列.mbln有効(40) = True
            gudtSYOHN(intLine).mdecTDKINS = FncTAX_Comp(gudtSYOHN(intLine).mdecTDKIN, True, gintTaxBumon, gintTaxUKubn, CInt(Format(Now(), "yyyyMMdd")), 0)
            gobjSyohn配列.mbln有効(39) = True
        End If

    End Sub
#End Region

#Region "部門・仕入先税区分取得"
    Private Sub SubBumonTaxkubn_Get_Insert(ByVal intLine As Integer)
        ' When item 8's flag is 1, the row's mintBUMON is used; otherwise the value is 0.
        If gudt項目Data(8).intFlag = 1 Then
            gintTaxBumon = gudtSYOHN(intLine).mintBUMON
        Else
            gintTaxBumon = 0
        End If

        ' When item 15's flag is 1, the row's mintURITAX is used; otherwise the value is 9.
        If gudt項目Data(15).intFlag = 1 Then
            gintTaxUKubn = gudtSYOHN(intLine).mintURITAX
        Else
            gintTaxUKubn = 9
        End If
    End Sub
#End Region

#End Region

End Class
End Namespace
