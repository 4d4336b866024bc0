' Registers CSV-imported products in the product master when they are not already there.
' Fnc商品MF_処理_Insert walks the error-free rows of gudtSYOHN and uses FncSyhon_Check against the
' in-memory table gdtbSyohn to skip products already keyed by store and JAN code. It runs the tax
' and cost routines on each remaining row and copies it into the shared array object gobjSyohn配列
' through subSyohn配列_Data_In_set. The array's own Insert, Delete and InsertSelect methods then
' write each batch, with an optional change-history copy. Because the array is cleared and
' re-dimensioned per batch, each batch must be filled and written before the next begins.
Option Strict Off
Option Explicit On
Imports System.Math
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document

Imports H0291MH

Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True unless one of the array write methods reports failure, and counts inserted rows
    ''' in gintTouroku_ICo.
    ''' </summary>
    Private Function Fnc商品MF_処理_Insert() As Boolean

        Dim lngRecCo As Integer
        Dim lngTenpoCo As Integer

        Dim i As Integer
        Dim intRow As Integer
        Dim intTenpo As Integer
        Dim lngJAN As Long


        ' Failures only set the result to False; processing continues with later stores, so the
        ' caller learns only that some write failed, not which one.
        Fnc商品MF_処理_Insert = True

        ' Under Option Strict Off the record count is converted implicitly from gstrCSV_File_Co;
        ' text that is not numeric raises InvalidCastException here.
        lngRecCo = gstrCSV_File_Co

        gintTouroku_ICo = 0
        gintTouroku_UCo = 0

        ' When gblnInsert is not True nothing is written, the counters stay 0 and the function
        ' returns True.
        If gblnInsert = True Then

            ' A value of 0 builds one batch per store; any other value writes a single store-0
            ' batch first and then a per-store copy of the same products.
            If gint店舗固定 = 0 Then

                ' Each pass over gintTenpo_max builds and writes an independent batch for one
                ' store.
                For lngTenpoCo = 1 To gintTenpo_max
                    gobjSyohn配列.SubSyohn配列_Clear()
                    ' The array is emptied and sized to gintYukouMax slots, so slots left from the
                    ' previous store cannot leak into this batch.
                    gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)

                    ' intRow holds the last filled 0-based slot; -1 means the batch is still
                    ' empty.
                    intRow = -1

                    For i = 1 To lngRecCo

                        ' Rows carrying an error code from earlier validation are never
                        ' registered.
                        If gudtSYOHN(i).mintERR = 0 Then
                            ' When item 2 is flagged, the store comes from the CSV row itself;
                            ' otherwise every row is assigned the store of the current pass.
                            If gudt項目Data(2).intFlag = 1 Then
                                intTenpo = gudtSYOHN(i).mintTENPO
                            Else
                                intTenpo = gintTenpo(lngTenpoCo)
                            End If
                            lngJAN = gudtSYOHN(i).mlngCD

                            ' Only products with no existing row for this store and JAN code in
                            ' gdtbSyohn are collected.
                            If FncSyhon_Check(intTenpo, lngJAN) = False Then
                                ' Marks the source row as registered, so later steps can tell it
                                ' apart from skipped rows.
                                gudtSYOHN(i).mblnTaisyou = True
                                intRow = intRow + 1

                                ' Tax classification and automatic tax handling run only when
                                ' gintAutoTaxInOut_In is 1.
                                If gintAutoTaxInOut_In = 1 Then
                                    SubBumonTaxkubn_Get_Insert(i)

                                    SubAutoTaxInOut_Main(i)
                                End If

                                ' These cost routines run before the copy below, so whatever they
                                ' set on gudtSYOHN(i) is carried into the array.
                                SubBumonBudumi(i)
                                SubPercentBudumi(i)

                                SubBudumiGenka(i)


                                subSyohn配列_Data_In_set(intTenpo, i, intRow)
                                ' Format returns text that is converted implicitly to the Integer
                                ' fields, giving an 8-digit date and a 6-digit time.
                                gudtSYOHN(i).mintSyoriDate = Format(Now, "yyyyMMdd")
                                gudtSYOHN(i).mintSyoriTime = Format(Now, "HHmmss")

                            End If
                        End If

                    Next

                    With gobjSyohn配列
                        ' An empty batch skips every write call, leaving the result unchanged.
                        If intRow > -1 Then

                            ' gintMax is the row count: if rows 1 and 3 qualify, intRow goes -1,
                            ' 0, 1 and gintMax becomes 2.
                            .gintMax = intRow + 1
                            ' Each write runs only if the previous one returned True, so a failed
                            ' insert prevents the delete and insert-select that follow it.
                            If .FncSyohn_InSert配列() = True Then
                                If .FncSSyohn_Delete配列() = True Then
                                    If .FncSSyohn_InsertSelect配列() = True Then
                                        ' History fields are set on the array object before
                                        ' FncSyohnPR_InsertSelect配列 is called, since that call
                                        ' reads them from the object.
                                        If gintInI商品変更履歴 = 1 Then
                                            .mintPR_MODE = 1
                                            .mintPR_TNMTNO = gintIni端末
                                            .mlngPR_TANTO = glngIni担当者
                                            .mstrPR_PGMID = gstrPGMID
                                            .mintPR_DATE = Format(Now, "yyyyMMdd")
                                            .mintPR_TIME = Format(Now, "HHmmss")

                                            If .FncSyohnPR_InsertSelect配列() = True Then
                                            Else
                                                Fnc商品MF_処理_Insert = False
                                            End If
                                        End If
                                    Else
                                        Fnc商品MF_処理_Insert = False
                                    End If
                                Else
                                    Fnc商品MF_処理_Insert = False
                                End If
                            Else
                                Fnc商品MF_処理_Insert = False
                            End If

                        End If
                    End With

                    ' Adds intRow + 1, which is 0 for an empty batch; two stores with 2 and 3 new
                    ' products give a total of 5.
                    gintTouroku_ICo = gintTouroku_ICo + (intRow + 1)
                Next

            Else

                ' Fixed-store mode first registers every new product once under store 0.
                gobjSyohn配列.SubSyohn配列_Clear()
                gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)

                intRow = -1

                For i = 1 To lngRecCo

                    If gudtSYOHN(i).mintERR = 0 Then


                        lngJAN = gudtSYOHN(i).mlngCD

                        ' The existence check always uses store 0 in this mode, whatever store the
                        ' CSV row names.
                        If FncSyhon_Check(0, lngJAN) = False Then
                            gudtSYOHN(i).mblnTaisyou = True
                            intRow = intRow + 1

                            If gintAutoTaxInOut_In = 1 Then
                                SubBumonTaxkubn_Get_Insert(i)

                                SubAutoTaxInOut_Main(i)
                            End If

                            SubBumonBudumi(i)
                            SubPercentBudumi(i)

                            SubBudumiGenka(i)

                            ' The array slot is stamped with store 0 rather than a real store
                            ' number.
                            subSyohn配列_Data_In_set(0, i, intRow)
                            gudtSYOHN(i).mintSyoriDate = Format(Now, "yyyyMMdd")
                            gudtSYOHN(i).mintSyoriTime = Format(Now, "HHmmss")
                        End If
                    End If

                Next

                With gobjSyohn配列
                    If intRow > -1 Then
                        .gintMax = intRow + 1
                        ' The store-0 batch is written only by FncSyohn_InSert配列; the delete and
                        ' insert-select steps run later, per store.
                        If .FncSyohn_InSert配列() = True Then

                            If gintInI商品変更履歴 = 1 Then
                                .mintPR_MODE = 1
                                .mintPR_TNMTNO = gintIni端末
                                .mlngPR_TANTO = glngIni担当者
                                .mstrPR_PGMID = gstrPGMID
                                .mintPR_DATE = Format(Now, "yyyyMMdd")
                                .mintPR_TIME = Format(Now, "HHmmss")
                                If .FncSyohnPR_InsertSelect配列() = True Then
                                Else
                                    Fnc商品MF_処理_Insert = False
                                End If
                            End If
                        Else
                            Fnc商品MF_処理_Insert = False
                        End If

                    End If
                End With

                ' This assigns rather than adds, so the count reflects only the store-0 batch and
                ' later per-store batches do not change it.
                gintTouroku_ICo = intRow + 1

                ' Second phase: the same products are rebuilt once for each store in gintTenpo and
                ' written through the store-0 variant of the insert-select.
                For lngTenpoCo = 1 To gintTenpo_max
                    gobjSyohn配列.SubSyohn配列_Clear()
                    gobjSyohn配列.SubSyohn配列_ReDim(gintYukouMax)

                    intRow = -1

                    For i = 1 To lngRecCo

                        If gudtSYOHN(i).mintERR = 0 Then
                            intTenpo = gintTenpo(lngTenpoCo)
                            lngJAN = gudtSYOHN(i).mlngCD


                            ' Selection still uses the store-0 lookup, so each store receives the
                            ' same set of products as the store-0 batch.
                            If FncSyhon_Check(0, lngJAN) = False Then

                                ' Unlike the first phase, this pass neither marks the row as
                                ' registered nor stamps its processing time, and SubBudumiGenka is
                                ' not called.
                                intRow = intRow + 1

                                If gintAutoTaxInOut_In = 1 Then
                                    SubBumonTaxkubn_Get_Insert(i)

                                    SubAutoTaxInOut_Main(i)
                                End If

                                SubBumonBudumi(i)
                                SubPercentBudumi(i)


                                subSyohn配列_Data_In_set(intTenpo, i, intRow)
                            End If
                        End If

                    Next

                    With gobjSyohn配列
                        If intRow > -1 Then
                            .gintMax = intRow + 1
                            ' FncSSyohn_InsertSelect配列_Ten0 runs only after FncSSyohn_Delete配列
                            ' succeeds; either failure sets the result to False.
                            If .FncSSyohn_Delete配列() = True Then
                                If .FncSSyohn_InsertSelect配列_Ten0() = True Then
                                Else
                                    Fnc商品MF_処理_Insert = False
                                End If
                            Else
                                Fnc商品MF_処理_Insert = False
                            End If
                        End If
                    End With
                Next
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns True when gdtbSyohn already holds a row for the given store and JAN code, and False
    ''' otherwise.
    ''' </summary>
    Private Function FncSyhon_Check(ByVal intTenpo As Integer, ByVal lngJAN As Long) As Boolean

        Dim drSyohn As DataRow
        Dim drfoundrowsSyohn(1) As Object

        FncSyhon_Check = False

        ' Key values must follow the column order of the table's primary key, store first and JAN
        ' code second.
        drfoundrowsSyohn(0) = intTenpo
        drfoundrowsSyohn(1) = lngJAN

        ' DataRowCollection.Find needs a primary key on the table and throws
        ' MissingPrimaryKeyException without one.
        drSyohn = gdtbSyohn.Rows.Find(drfoundrowsSyohn)

        If drSyohn Is Nothing Then
            FncSyhon_Check = False
        Else
            FncSyhon_Check = True
        End If

    End Function

    ''' <summary>
    ''' Same lookup as FncSyhon_Check, applied to gdtbSyohnH, so it reports whether that table
    ''' already has the store and JAN code.
    ''' </summary>
    Private Function FncSyhonH_Check(ByVal intTenpo As Integer, ByVal lngJAN As Long) As Boolean

        Dim drSyohnH As DataRow
        Dim drfoundrowsSyohnH(1) As Object

        FncSyhonH_Check = False

        drfoundrowsSyohnH(0) = intTenpo
        drfoundrowsSyohnH(1) = lngJAN

        drSyohnH = gdtbSyohnH.Rows.Find(drfoundrowsSyohnH)

        If drSyohnH Is Nothing Then
            FncSyhonH_Check = False
        Else
            FncSyhonH_Check = True
        End If

    End Function


    ''' <summary>
    ''' Copies CSV row intLine into array slot intJ under store intTenpo, then overwrites the
    ''' bookkeeping fields with current values.
    ''' </summary>
    Private Sub subSyohn配列_Data_In_set(ByVal intTenpo As Integer, ByVal intLine As Integer, ByVal intJ As Integer)
        With gobjSyohn配列
            ' The company comes from the ini setting, not from the CSV row.
            .mintKAISYA(intJ) = gintIni会社
            .mintTENPO(intJ) = intTenpo
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD
            .mlngSCD(intJ) = gudtSYOHN(intLine).mlngSCD
            .mstrNM(intJ) = gudtSYOHN(intLine).mstrNM
            .mstrKANA(intJ) = gudtSYOHN(intLine).mstrKANA
            .mstrKIKAKU(intJ) = gudtSYOHN(intLine).mstrKIKAKU
            .mintBUMON(intJ) = gudtSYOHN(intLine).mintBUMON
            .mintMAKER(intJ) = gudtSYOHN(intLine).mintMAKER
            .mintCLASS(intJ) = gudtSYOHN(intLine).mintCLASS
            .mintREPOT(intJ) = gudtSYOHN(intLine).mintREPOT
            .mstrHINBAN(intJ) = gudtSYOHN(intLine).mstrHINBAN
            .mstrCOLOR(intJ) = gudtSYOHN(intLine).mstrCOLOR
            .mstrSSIZE(intJ) = gudtSYOHN(intLine).mstrSSIZE
            .mintURITAX(intJ) = gudtSYOHN(intLine).mintURITAX
            .mintSIRTAX(intJ) = gudtSYOHN(intLine).mintSIRTAX
            .mintITAK(intJ) = gudtSYOHN(intLine).mintITAK
            .mintSETKUB(intJ) = gudtSYOHN(intLine).mintSETKUB
            .mintNKUBN1(intJ) = gudtSYOHN(intLine).mintNKUBN1
            .mintNKUBN2(intJ) = gudtSYOHN(intLine).mintNKUBN2

            .mintPBAISU(intJ) = gudtSYOHN(intLine).mintPBAISU
            .mintMIX(intJ) = gudtSYOHN(intLine).mintMIX
            .mintTANABAN(intJ) = gudtSYOHN(intLine).mintTANABAN
            .mlngTANTO(intJ) = gudtSYOHN(intLine).mlngTANTO
            .mintSYUKYU(intJ) = gudtSYOHN(intLine).mintSYUKYU
            .mdecDOSUU(intJ) = gudtSYOHN(intLine).mdecDOSUU
            .mdecYOURYOU(intJ) = gudtSYOHN(intLine).mdecYOURYOU
            .mdecIRISUU(intJ) = gudtSYOHN(intLine).mdecIRISUU
            .mintTANI(intJ) = gudtSYOHN(intLine).mintTANI
            .mdecTEIKA(intJ) = gudtSYOHN(intLine).mdecTEIKA
            .mdecIDKIN(intJ) = gudtSYOHN(intLine).mdecIDKIN
            .mintSIIRE(intJ) = gudtSYOHN(intLine).mintSIIRE
            .mdecUKINS(intJ) = gudtSYOHN(intLine).mdecUKINS
            .mdecUKIN(intJ) = gudtSYOHN(intLine).mdecUKIN
            .mdecDKINS(intJ) = gudtSYOHN(intLine).mdecDKINS
            .mdecDKIN(intJ) = gudtSYOHN(intLine).mdecDKIN
            .mdecTUKINS(intJ) = gudtSYOHN(intLine).mdecTUKINS
            .mdecTUKIN(intJ) = gudtSYOHN(intLine).mdecTUKIN
            .mdecTDKINS(intJ) = gudtSYOHN(intLine).mdecTDKINS
            .mdecTDKIN(intJ) = gudtSYOHN(intLine).mdecTDKIN

            .mintSIIRE1(intJ) = gudtSYOHN(intLine).mintSIIRE1
            .mdecUKINS1(intJ) = gudtSYOHN(intLine).mdecUKINS1
            .mdecUKIN1(intJ) = gudtSYOHN(intLine).mdecUKIN1
            .mdecDKINS1(intJ) = gudtSYOHN(intLine).mdecDKINS1
            .mdecDKIN1(intJ) = gudtSYOHN(intLine).mdecDKIN1
            .mintSIIRE2(intJ) = gudtSYOHN(intLine).mintSIIRE2
            .mdecUKINS2(intJ) = gudtSYOHN(intLine).mdecUKINS2
            .mdecUKIN2(intJ) = gudtSYOHN(intLine).mdecUKIN2
            .mdecDKINS2(intJ) = gudtSYOHN(intLine).mdecDKINS2
            .mdecDKIN2(intJ) = gudtSYOHN(intLine).mdecDKIN2
            .mdecKUKIN1(intJ) = gudtSYOHN(intLine).mdecKUKIN1
            .mdecKUKIN2(intJ) = gudtSYOHN(intLine).mdecKUKIN2
            .mdecKUKIN3(intJ) = gudtSYOHN(intLine).mdecKUKIN3
            .mintUDATE(intJ) = gudtSYOHN(intLine).mintUDATE
            .mintSSDATE(intJ) = gudtSYOHN(intLine).mintSSDATE
            .mintESDATE(intJ) = gudtSYOHN(intLine).mintESDATE
            .mintCOLONO(intJ) = gudtSYOHN(intLine).mintCOLONO
            .mintSIZENO(intJ) = gudtSYOHN(intLine).mintSIZENO
            .mintKISETU(intJ) = gudtSYOHN(intLine).mintKISETU
            .mintGENKA(intJ) = gudtSYOHN(intLine).mintGENKA
            .mintPRES(intJ) = gudtSYOHN(intLine).mintPRES
            .mintKIKAKCD1(intJ) = gudtSYOHN(intLine).mintKIKAKCD1
            .mintKIKAKCD2(intJ) = gudtSYOHN(intLine).mintKIKAKCD2
            .mintKIKAKCD3(intJ) = gudtSYOHN(intLine).mintKIKAKCD3
            .mintKIKAKCD4(intJ) = gudtSYOHN(intLine).mintKIKAKCD4
            .mintKIKAKCD5(intJ) = gudtSYOHN(intLine).mintKIKAKCD5
            .mintKIKAKCD6(intJ) = gudtSYOHN(intLine).mintKIKAKCD6
            .mintHINKUBN1(intJ) = gudtSYOHN(intLine).mintHINKUBN1
            .mintHINKUBN2(intJ) = gudtSYOHN(intLine).mintHINKUBN2

            .mdecZKOSU(intJ) = gudtSYOHN(intLine).mdecZKOSU
            .mdecZDKEI(intJ) = gudtSYOHN(intLine).mdecZDKEI
            .mdecZUKEI(intJ) = gudtSYOHN(intLine).mdecZUKEI
            .mstrOPEN1(intJ) = gudtSYOHN(intLine).mstrOPEN1
            .mintKINKYU(intJ) = gudtSYOHN(intLine).mintKINKYU
            .mintKDATE(intJ) = gudtSYOHN(intLine).mintKDATE

            .mdecHUkin1(intJ) = gudtSYOHN(intLine).mdecHUkin1
            .mdecHUkin1S(intJ) = gudtSYOHN(intLine).mdecHUkin1S
            .mdecHUkin2(intJ) = gudtSYOHN(intLine).mdecHUkin2
            .mdecHUkin2S(intJ) = gudtSYOHN(intLine).mdecHUkin2S
            .mdecHUkin3(intJ) = gudtSYOHN(intLine).mdecHUkin3
            .mdecHUkin3S(intJ) = gudtSYOHN(intLine).mdecHUkin3S
            .mdecHUkin4(intJ) = gudtSYOHN(intLine).mdecHUkin4
            .mdecHUkin4S(intJ) = gudtSYOHN(intLine).mdecHUkin4S
            .mdecHUkin5(intJ) = gudtSYOHN(intLine).mdecHUkin5
            .mdecHUkin5S(intJ) = gudtSYOHN(intLine).mdecHUkin5S
            .mdecHUkin6(intJ) = gudtSYOHN(intLine).mdecHUkin6
            .mdecHUkin6S(intJ) = gudtSYOHN(intLine).mdecHUkin6S
            .mdecHUkin7(intJ) = gudtSYOHN(intLine).mdecHUkin7
            .mdecHUkin7S(intJ) = gudtSYOHN(intLine).mdecHUkin7S
            .mdecHUkin8(intJ) = gudtSYOHN(intLine).mdecHUkin8
            .mdecHUkin8S(intJ) = gudtSYOHN(intLine).mdecHUkin8S
            .mdecHUkin9(intJ) = gudtSYOHN(intLine).mdecHUkin9
            .mdecHUkin9S(intJ) = gudtSYOHN(intLine).mdecHUkin9S
            .mdecHUkin10(intJ) = gudtSYOHN(intLine).mdecHUkin10
            .mdecHUkin10S(intJ) = gudtSYOHN(intLine).mdecHUkin10S

            .mintHTDATE(intJ) = gudtSYOHN(intLine).mintHTDATE
            .mintSMDATE(intJ) = gudtSYOHN(intLine).mintSMDATE

            .mstrMEMO(intJ) = gudtSYOHN(intLine).mstrMEMO
            .mintNBRitu(intJ) = gudtSYOHN(intLine).mintNBRITU
            .mintHMINSUU(intJ) = gudtSYOHN(intLine).mintHMINSUU
            .mintHMAXSUU(intJ) = gudtSYOHN(intLine).mintHMAXSUU
            .mstrGAZOU(intJ) = gudtSYOHN(intLine).mstrGAZOU
            .mintHINBAN_N(intJ) = gudtSYOHN(intLine).mintHinban_N
            .mintCOLOR_N(intJ) = gudtSYOHN(intLine).mintColor_N
            .mintHKOSU(intJ) = gudtSYOHN(intLine).mintHKosu
            .mintHCDATE(intJ) = gudtSYOHN(intLine).mintHCDate
            .mintBHDATE(intJ) = gudtSYOHN(intLine).mintBHDate

            .mintMenKubn(intJ) = gudtSYOHN(intLine).mintMenKubn

            'FPOINT 2013.03.04
            .mintFPOINT(intJ) = gudtSYOHN(intLine).mintFPOINT
            .mdecBUDUMI_P(intJ) = gudtSYOHN(intLine).mdecBUDUMI_P
            .mdecBUDUMI_PKIN(intJ) = gudtSYOHN(intLine).mdecBUDUMI_PKIN
            .mintBUDUMI_KIN(intJ) = gudtSYOHN(intLine).mintBUDUMI_KIN
            .mintBUDUMI_FLG(intJ) = gudtSYOHN(intLine).mintBUDUMI_FLG
            .mdecSDKIN(intJ) = gudtSYOHN(intLine).mdecSDKIN
            .mdecSDKINS(intJ) = gudtSYOHN(intLine).mdecSDKINS

            ' Registration date, creation date and time, and update date are taken from the clock
            ' at copy time, not from the CSV.
            .mintSETDATE(intJ) = Format(Now, "yyyyMMdd")
            ' A newly registered product starts with change and deletion dates of 0.
            .mintHENDATE(intJ) = 0
            .mintDELDATE(intJ) = 0
            .mintKOSDATE(intJ) = Format(Now, "yyyyMMdd")
            .mintKOSTIME(intJ) = Format(Now, "HHmmss")
            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID
            .mintDATE(intJ) = Format(Now, "yyyyMMdd")
        End With
    End Sub

    ''' <summary>
    ''' Fills the order-related fields of slot intJ in the same gobjSyohn配列 object; the shared
    ''' columns such as company, store and dates use the same fields as subSyohn配列_Data_In_set, so
    ''' whichever call runs last for a slot wins.
    ''' </summary>
    Private Sub subSyohnH配列_Data_In_set(ByVal intTenpo As Integer, ByVal intLine As Integer, ByVal intJ As Integer)
        With gobjSyohn配列
            .mintKAISYA(intJ) = gintIni会社
            .mintTENPO(intJ) = intTenpo
            .mlngCD(intJ) = gudtSYOHN(intLine).mlngCD
            .mintHKUBN(intJ) = gudtSYOHN(intLine).mintHKUBN
            .mintHATEN(intJ) = gudtSYOHN(intLine).mintHATEN
            .mdecHALOT(intJ) = gudtSYOHN(intLine).mdecHALOT
            .mdecTZAIKO(intJ) = gudtSYOHN(intLine).mdecTZAIKO
            ' The last-order date starts at 0, while the other dates use the import time or the
            ' CSV value.
            .mintZHADATE(intJ) = 0
            .mintHATDATE(intJ) = gudtSYOHN(intLine).mintHATDATE
            .mintSETDATE(intJ) = Format(Now, "yyyyMMdd")
            .mintHENDATE(intJ) = 0
            .mintKOSDATE(intJ) = Format(Now, "yyyyMMdd")
            .mintKOSTIME(intJ) = Format(Now, "HHmmss")
            .mintTNMTNO(intJ) = gintIni端末
            .mstrPGMID(intJ) = gstrPGMID

        End With
    End Sub

    ''' <summary>
    ''' Returns the next value of the product sequence, or 0 if no row comes back or the query
    ''' fails.
    ''' </summary>
    Private Function FncSyohnSEQ_Get() As Integer
        Dim intNextVal As Integer
        Dim strSQL As String

        intNextVal = 0
        FncSyohnSEQ_Get = 0

        ' Reads the sequence through Oracle's DUAL table, so each call consumes one sequence
        ' number.
        strSQL = "SELECT SYOHNSEQ_888.NEXTVAL FROM DUAL "

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            mdrdMate = mcmdMate.ExecuteReader()

            With mdrdMate
                If .Read() Then
                    ' Under Option Strict Off the column value is converted to Integer; a value
                    ' beyond Integer range throws inside the Try, is logged, and 0 is returned.
                    intNextVal = .Item(0)
                End If
            End With
        Catch ex As Exception
            ' Errors are logged with the SQL text and not rethrown, so callers see only the 0
            ' result.
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
        End Try

        ' The reader is a shared field; it is closed after the Try so it does not hold the
        ' connection for later commands.
        If mdrdMate IsNot Nothing Then mdrdMate.Close()

        Return intNextVal

    End Function


End Class
End Namespace
