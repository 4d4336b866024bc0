' Converts one raw CSV field for one product row and stores it in the matching member of
' gudtSYOHN(intLine), with the column number intXml choosing the member. Where gudt項目Data marks
' the column with intCheck = 1, the value is also checked against a master. A failed check sets
' the row's mintERR and appends a comma-prefixed message to mstrErr; the function does not stop,
' so one row can collect several errors. Some columns depend on values stored earlier for the same
' row, or fill each other in: colour and size name versus number, maker versus part number, and
' the two item-kind columns. The codes 190 to 192 carry error state instead of product data.
Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
    Inherits Form

    '------------------------------------------------------------------------------------
    ' FORMＣＳＶのデータセット（次の行へ）
    '
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        ' The result is set to True here and nothing below changes it, so a False result never
        ' comes from this function. Bad data shows up only in mintERR and mstrErr, or as a
        ' conversion exception.
        FncCSV_Data_Set = True
        Dim intChackFlag As Integer
        Dim strTitle As String = ""

        '項目の設定
        intChackFlag = 0
        ' The codes 190 to 192 skip the column-definition lookup, so for them strTitle stays empty
        ' and intChackFlag stays 0. No master check runs for them, and their messages carry no
        ' column title.
        If intXml < 190 Then
            strTitle = Trim(gudt項目Data(intXml).strName)
            intChackFlag = gudt項目Data(intXml).intCheck
        End If

        ' Every Case writes straight into the row selected by intLine, so each call adds to what
        ' earlier calls stored for the same row.
        With gudtSYOHN(intLine)
            ' A column number with no matching Case, such as 1, 105, or 122 through 189, is
            ' ignored: nothing is stored and no error is raised.
            Select Case intXml
                Case 2
                    ' On a failed check, mintERR becomes 1 and mstrErr grows by "," plus a
                    ' message. For example, failures on columns 2 and 8 leave mstrErr as ",<store
                    ' message>,<department message>", always with a leading comma.
                    .mintTENPO = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncTenpo_Check(.mintTENPO)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintTENPO)
                        End If
                    End If
                Case 3
                    .mlngCD = CLng(Trim(strData))
                    ' Only a positive code is checked; a zero or negative code is stored without
                    ' any check. The check then runs whatever intChackFlag says.
                    If 0 < .mlngCD Then
                        ' The company comes from gintIni会社 and the store is forced to 0 before the
                        ' lookup, so fncSyohn_Check_All always searches with the store set to 0,
                        ' whatever column 2 held.
                        gobjSyohn.mintKaisya = gintIni会社
                        gobjSyohn.mintTenpo = 0
                        gobjSyohn.mlngCd = gudtSYOHN(intLine).mlngCD
                        ' When fncSyohn_Check_All returns False, the code must still pass
                        ' fncＪＡＮ_Chk. When it returns True, the row is rejected with the "exists"
                        ' message, since an import code must not already be present.
                        If gobjSyohn.fncSyohn_Check_All = False Then
                            gobjJan.mlngInJAN = .mlngCD
                            If gobjJan.fncＪＡＮ_Chk = False Then
                                .mintERR = 1
                                .mstrErr = .mstrErr & "," & InvalidErrorMessage(strTitle, .mlngCD)
                            End If
                        Else
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & ExistsErrorMessage(strTitle, .mlngCD)
                        End If
                    End If

                Case 4
                    ' Unlike column 3, this code goes through fncＪＡＮ_Chk every time, even when it
                    ' is zero and even when intChackFlag is 0.
                    .mlngSCD = CLng(Trim(strData))
                    gobjJan.mlngInJAN = .mlngSCD
                    If gobjJan.fncＪＡＮ_Chk = False Then
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strTitle, .mlngSCD)
                    End If
                Case 5   '名称
                    .mstrNM = Trim(strData)
                Case 6
                    .mstrKANA = Trim(strData)
                Case 7
                    .mstrKIKAKU = Trim(strData)
                Case 8
                    .mintBUMON = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncBumon_Check(.mintBUMON)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintBUMON)
                        End If
                    End If
                Case 9
                    .mintMAKER = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncMaker_Check(.mintMAKER)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintMAKER)
                        End If
                    End If
                Case 10
                    .mintCLASS = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncClass_Check(.mintCLASS)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintCLASS)
                        End If
                    End If
                Case 11
                    .mintREPOT = CInt(Trim(strData))
                Case 12
                    .mstrHINBAN = Trim(strData)
                    If intChackFlag = 1 Then
                        ' The part-number check is paired with .mintMAKER, which column 9 sets. If
                        ' column 9 has not been processed yet for this row, the check uses
                        ' whatever maker value the row already holds.
                        If Not (FncHinban_Check(.mintMAKER, .mstrHINBAN)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mstrHINBAN)
                        End If
                    End If
                Case 13
                    Dim intNo As Integer
                    .mstrCOLOR = Trim(strData)
                    If intChackFlag = 1 Then
                        ' On a match, SNameNm_Check returns the number through intNo. The number
                        ' is copied to mintCOLONO only when the check flag is 1 and column 57's
                        ' intFlag is 0; sub実行処理_Main then updates column 57 with it.
                        If Not (SNameNm_Check(8, .mstrCOLOR, intNo)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mstrCOLOR)
                        Else
                            ' The colour number is copied to mintCOLONO only while column 57's
                            ' intFlag is 0, and it marks that column valid in gobjSyohn.
                            If gudt項目Data(57).intFlag = 0 Then
                                gobjSyohn.mbln有効(57) = True
                                .mintCOLONO = intNo
                            End If
                        End If
                    End If
                Case 14
                    Dim intNo As Integer
                    .mstrSSIZE = Trim(strData)
                    If intChackFlag = 1 Then
                        ' Same pattern as column 13, using code-name kind 6 instead of 8. A match
                        ' stores the number in mintSIZENO and marks column 58 valid, but only
                        ' while column 58's intFlag is 0.
                        If Not (SNameNm_Check(6, .mstrSSIZE, intNo)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mstrSSIZE)
                        Else
                            If gudt項目Data(58).intFlag = 0 Then
                                gobjSyohn.mbln有効(58) = True
                                .mintSIZENO = intNo
                            End If
                        End If
                    End If
                Case 15
                    .mintURITAX = CInt(Trim(strData))
                    ' Only 0, 1, 2 and 9 are accepted, and the check runs even when intChackFlag
                    ' is 0. For example, a value of 3 adds an "invalid" message and sets mintERR
                    ' to 1.
                    If .mintURITAX = 0 Or .mintURITAX = 1 Or .mintURITAX = 2 Or .mintURITAX = 9 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strTitle, .mintURITAX)
                    End If
                Case 16
                    .mintSIRTAX = CInt(Trim(strData))
                    ' Same fixed set as column 15 (0, 1, 2 or 9), also checked whatever the
                    ' column's check flag says.
                    If .mintSIRTAX = 0 Or .mintSIRTAX = 1 Or .mintSIRTAX = 2 Or .mintSIRTAX = 9 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strTitle, .mintSIRTAX)
                    End If
                Case 17
                    .mintITAK = CInt(Trim(strData))
                Case 18
                    .mintSETKUB = CInt(Trim(strData))
                    ' Only 0 or 1 is accepted, and this check does not depend on intChackFlag.
                    If .mintSETKUB = 0 Or .mintSETKUB = 1 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strTitle, .mintSETKUB)
                    End If
                Case 19
                    .mintNKUBN1 = CInt(Trim(strData))
                Case 20
                    .mintNKUBN2 = CInt(Trim(strData))
                Case 21
                    .mintPBAISU = CInt(Trim(strData))
                Case 22
                    .mintMIX = CInt(Trim(strData))
                Case 23
                    .mintTANABAN = CInt(Trim(strData))
                Case 24
                    .mlngTANTO = CLng(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncTanto_Check(.mlngTANTO)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mlngTANTO)
                        End If
                    End If
                Case 25
                    .mintSYUKYU = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        ' The same code-name check is used here and in later columns; the first
                        ' argument picks the kind, here 21, and the converted field is the code
                        ' looked up.
                        If Not (FncSName_Check(21, .mintSYUKYU)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintSYUKYU)
                        End If
                    End If
                Case 26
                    .mdecDOSUU = CDec(Trim(strData))
                Case 27
                    .mdecYOURYOU = CDec(Trim(strData))
                    If intChackFlag = 1 Then
                        ' CInt rounds the decimal to the nearest integer, with halves going to the
                        ' even number, before the lookup. For example, 12.5 is looked up as 12 and
                        ' 13.5 as 14, while mdecYOURYOU keeps 12.5 and the error message shows the
                        ' unrounded value.
                        If Not (FncSName_Check(17, CInt(.mdecYOURYOU))) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mdecYOURYOU)
                        End If
                    End If
                Case 28
                    .mdecIRISUU = CDec(Trim(strData))
                Case 29
                    .mintTANI = CInt(Trim(strData))
                Case 30
                    .mdecTEIKA = CDec(Trim(strData))
                Case 31
                    .mdecIDKIN = CDec(Trim(strData))
                Case 32
                    .mintSIIRE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSiire_Check(.mintSIIRE)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintSIIRE)
                        End If
                    End If
                Case 33
                    .mdecUKINS = CDec(Trim(strData))
                    ' Columns 33 and 34 both write mdecUKIN_N, so it ends up holding whichever of
                    ' the two was processed last for the row.
                    .mdecUKIN_N = CDec(Trim(strData))
                Case 34
                    .mdecUKIN = CDec(Trim(strData))
                    .mdecUKIN_N = CDec(Trim(strData))
                Case 35
                    .mdecDKINS = CDec(Trim(strData))
                    ' Columns 35 and 36 also fill mdecSDKINS and mdecSDKIN. Columns 114 and 115
                    ' write those same members, so the later call wins.
                    .mdecSDKINS = CDec(Trim(strData))
                Case 36
                    .mdecDKIN = CDec(Trim(strData))
                    .mdecSDKIN = CDec(Trim(strData))
                Case 37
                    .mdecTUKINS = CDec(Trim(strData))
                Case 38
                    .mdecTUKIN = CDec(Trim(strData))
                Case 39
                    .mdecTDKINS = CDec(Trim(strData))
                Case 40
                    .mdecTDKIN = CDec(Trim(strData))
                Case 41
                    .mintSIIRE1 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSiire_Check(.mintSIIRE1)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintSIIRE1)
                        End If
                    End If
                Case 42
                    .mdecUKINS1 = CDec(Trim(strData))
                Case 43
                    .mdecUKIN1 = CDec(Trim(strData))
                Case 44
                    .mdecDKINS1 = CDec(Trim(strData))
                Case 45
                    .mdecDKIN1 = CDec(Trim(strData))
                Case 46
                    .mintSIIRE2 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSiire_Check(.mintSIIRE2)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintSIIRE2)
                        End If
                    End If
                Case 47
                    .mdecUKINS2 = CDec(Trim(strData))
                Case 48
                    .mdecUKIN2 = CDec(Trim(strData))
                Case 49
                    .mdecDKINS2 = CDec(Trim(strData))
                Case 50
                    .mdecDKIN2 = CDec(Trim(strData))
                Case 51
                    .mdecKUKIN1 = CDec(Trim(strData))
                Case 52
                    .mdecKUKIN2 = CDec(Trim(strData))
                Case 53
                    .mdecKUKIN3 = CDec(Trim(strData))
                Case 54
                    .mintUDATE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        ' Date columns pass an integer to FncDate_Check. On failure,
                        ' DateErrorMessage receives only the title, so the bad value does not
                        ' appear in mstrErr.
                        If Not (FncDate_Check(.mintUDATE)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strTitle)
                        End If
                    End If
                Case 55
                    .mintSSDATE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncDate_Check(.mintSSDATE)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strTitle)
                        End If
                    End If
                Case 56
                    .mintESDATE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncDate_Check(.mintESDATE)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strTitle)
                        End If
                    End If
                Case 57
                    Dim Edit As Boolean
                    ' Column 57 takes a colour number, the counterpart of the colour name in
                    ' column 13.
                    .mintCOLONO = CInt(Trim(strData))
                    Edit = True
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(8, .mintCOLONO)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintCOLONO)
                            ' Edit becomes False only when the check runs and fails. If
                            ' intChackFlag is 0, the number is never checked and the name lookup
                            ' below still runs.
                            Edit = False
                        End If
                    End If
                    If Edit Then
                        ' Only while column 13's intFlag is 0 does the name from the code-name
                        ' master replace any text read from column 13. The name is passed through
                        ' fncTrimByteSize with 10.
                        If gudt項目Data(13).intFlag = 0 Then
                            ' This marks column 13 valid in gobjSyohn so that it is handled
                            ' together with the number that was read here.
                            gobjSyohn.mbln有効(13) = True
                            .mstrCOLOR = GetSNameNm(8, .mintCOLONO).Trim
                            ' The trimmed master name is cut with fncTrimByteSize to 10 and
                            ' replaces any mstrCOLOR that column 13 stored earlier for this row.
                            .mstrCOLOR = fncTrimByteSize(.mstrCOLOR, 10)
                        End If
                    End If
                Case 58
                    Dim Edit As Boolean
                    ' Column 58 takes a size number and mirrors column 57, using code-name kind 6
                    ' and the name held for column 14.
                    .mintSIZENO = CInt(Trim(strData))
                    Edit = True
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(6, .mintSIZENO)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintSIZENO)
                            ' Set False only when the check runs and fails; a number that was
                            ' never checked still goes on to the name lookup.
                            Edit = False
                        End If
                    End If
                    If Edit Then
                        ' Only while column 14's intFlag is 0 does the name from the code-name
                        ' master replace any text read from column 14. The name is passed through
                        ' fncTrimByteSize with 10.
                        If gudt項目Data(14).intFlag = 0 Then
                            ' Marks column 14 valid so that the size name looked up below is
                            ' carried along with the number.
                            gobjSyohn.mbln有効(14) = True
                            .mstrSSIZE = GetSNameNm(6, .mintSIZENO).Trim
                            ' The trimmed master name is cut with fncTrimByteSize to 10 and
                            ' replaces any mstrSSIZE that column 14 stored earlier.
                            .mstrSSIZE = fncTrimByteSize(.mstrSSIZE, 10)
                        End If
                    End If
                Case 59
                    .mintKISETU = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        ' Kind 3 is used here. Columns 62 to 67 below use kinds 61 to 66 for their
                        ' six codes, one kind per column.
                        If Not (FncSName_Check(3, .mintKISETU)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintKISETU)
                        End If
                    End If
                Case 60
                    .mintGENKA = CInt(Trim(strData))
                Case 61
                    .mintPRES = CInt(Trim(strData))
                Case 62
                    .mintKIKAKCD1 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        ' Each of these six columns checks against its own kind. For example,
                        ' column 64 looks up code .mintKIKAKCD3 under kind 63.
                        If Not (FncSName_Check(61, .mintKIKAKCD1)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintKIKAKCD1)
                        End If
                    End If
                Case 63
                    .mintKIKAKCD2 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(62, .mintKIKAKCD2)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintKIKAKCD2)
                        End If
                    End If
                Case 64
                    .mintKIKAKCD3 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(63, .mintKIKAKCD3)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintKIKAKCD3)
                        End If
                    End If
                Case 65
                    .mintKIKAKCD4 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(64, .mintKIKAKCD4)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintKIKAKCD4)
                        End If
                    End If
                Case 66
                    .mintKIKAKCD5 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(65, .mintKIKAKCD5)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintKIKAKCD5)
                        End If
                    End If
                Case 67
                    .mintKIKAKCD6 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(66, .mintKIKAKCD6)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintKIKAKCD6)
                        End If
                    End If
                Case 68
                    .mintHINKUBN1 = CInt(Trim(strData))
                Case 69
                    .mintHINKUBN2 = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        ' The kind comes from column 68's value for this row, not from a fixed
                        ' number. For example, HINKUBN1 = 5 and HINKUBN2 = 12 looks up code 12
                        ' under kind 5, so column 68 must be processed first.
                        If Not (FncSName_Check(.mintHINKUBN1, .mintHINKUBN2)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintHINKUBN2)
                        End If
                    End If
                Case 70
                    .mdecZKOSU = CDec(Trim(strData))
                Case 71
                    .mdecZDKEI = CDec(Trim(strData))
                Case 72
                    .mdecZUKEI = CDec(Trim(strData))
                Case 73
                    .mstrOPEN1 = Trim(strData)
                Case 74
                    .mintKINKYU = CInt(Trim(strData))
                    ' Only 0 through 4 are accepted, checked even when intChackFlag is 0. For
                    ' example, 5 adds an "invalid" message and sets mintERR to 1.
                    If .mintKINKYU = 0 Or .mintKINKYU = 1 Or .mintKINKYU = 2 Or .mintKINKYU = 3 Or .mintKINKYU = 4 Then

                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strTitle, .mintKINKYU)
                    End If
                Case 75
                    .mintKDATE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncDate_Check(.mintKDATE)) Then
                            ' Columns 75, 96, 97 and 108 set mintERR to 9 instead of 1 on a bad
                            ' date. mintERR holds only the last code written, so a later failure
                            ' setting 1 replaces a 9 and a later 9 replaces a 1.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strTitle)
                        End If
                    End If
                Case 76
                    .mdecHUkin1 = CDec(Trim(strData))
                Case 77
                    .mdecHUkin1S = CDec(Trim(strData))
                Case 78
                    .mdecHUkin2 = CDec(Trim(strData))
                Case 79
                    .mdecHUkin2S = CDec(Trim(strData))
                Case 80
                    .mdecHUkin3 = CDec(Trim(strData))
                Case 81
                    .mdecHUkin3S = CDec(Trim(strData))
                Case 82
                    .mdecHUkin4 = CDec(Trim(strData))
                Case 83
                    .mdecHUkin4S = CDec(Trim(strData))
                Case 84
                    .mdecHUkin5 = CDec(Trim(strData))
                Case 85
                    .mdecHUkin5S = CDec(Trim(strData))
                Case 86
                    .mdecHUkin6 = CDec(Trim(strData))
                Case 87
                    .mdecHUkin6S = CDec(Trim(strData))
                Case 88
                    .mdecHUkin7 = CDec(Trim(strData))
                Case 89
                    .mdecHUkin7S = CDec(Trim(strData))
                Case 90
                    .mdecHUkin8 = CDec(Trim(strData))
                Case 91
                    .mdecHUkin8S = CDec(Trim(strData))
                Case 92
                    .mdecHUkin9 = CDec(Trim(strData))
                Case 93
                    .mdecHUkin9S = CDec(Trim(strData))
                Case 94
                    .mdecHUkin10 = CDec(Trim(strData))
                Case 95
                    .mdecHUkin10S = CDec(Trim(strData))
                Case 96
                    .mintHTDATE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        ' Same date check as column 75, with error code 9.
                        If Not (FncDate_Check(.mintHTDATE)) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strTitle)
                        End If
                    End If
                Case 97
                    .mintSMDATE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        ' Same date check with error code 9, and no value included in the message.
                        If Not (FncDate_Check(.mintSMDATE)) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strTitle)
                        End If
                    End If
                Case 98   'コメント１
                    .mstrMEMO = Trim(strData)
                Case 99
                    .mintNBRITU = CInt(Trim(strData))
                Case 100
                    .mintHMINSUU = CInt(Trim(strData))
                Case 101
                    .mintHMAXSUU = CInt(Trim(strData))
                Case 102
                    .mstrGAZOU = Trim(strData)
                Case 103
                    .mintMenKubn = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncSName_Check(60, .mintMenKubn)) Then
                            .mintERR = 1
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strTitle, .mintMenKubn)
                        End If
                    End If
                Case 104
                    .mintFPOINT = CInt(Trim(strData))
                Case 106
                    .mintHKUBN = CInt(Trim(strData))
                    ' Only 0 or 1 is accepted, checked whatever the column's check flag says.
                    If .mintHKUBN = 0 Or .mintHKUBN = 1 Then
                    Else
                        .mintERR = 1
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strTitle, .mintHKUBN)
                    End If
                Case 107
                    .mdecHALOT = CDec(Trim(strData))
                Case 108
                    .mintHATDATE = CInt(Trim(strData))
                    If intChackFlag = 1 Then
                        If Not (FncDate_Check(.mintHATDATE)) Then
                            ' Another date column that uses error code 9 instead of 1.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strTitle)
                        End If
                    End If
                Case 109
                    .mintHATEN = CInt(Trim(strData))
                Case 110
                    .mdecTZAIKO = CDec(Trim(strData))
                Case 111
                    .mdecBUDUMI_P = CDec(Trim(strData))
                Case 112
                    .mintBUDUMI_KIN = CInt(Trim(strData))
                Case 113
                    .mintBUDUMI_FLG = CInt(Trim(strData))
                Case 114
                    ' Columns 114 to 121 store values directly with no checks. 114 and 115
                    ' overwrite what columns 35 and 36 placed in mdecSDKINS and mdecSDKIN when
                    ' they come later for the row.
                    .mdecSDKINS = CDec(Trim(strData))
                Case 115
                    .mdecSDKIN = CDec(Trim(strData))
                Case 116
                    .mdecSDKINS1 = CDec(Trim(strData))
                Case 117
                    .mdecSDKIN1 = CDec(Trim(strData))
                Case 118
                    .mdecSDKINS2 = CDec(Trim(strData))
                Case 119
                    .mdecSDKIN2 = CDec(Trim(strData))
                Case 120
                    .mdecTSDKINS = CDec(Trim(strData))
                Case 121
                    .mdecTSDKIN = CDec(Trim(strData))
                ' Code 190 marks the row with error 1 and adds no message, and strData is ignored.
                Case 190
                    .mintERR = 1
                Case 191
                    ' Code 191 appends strData untrimmed after a comma, so callers can add their
                    ' own text to the same list used by the checks above.
                    .mstrErr = .mstrErr & "," & strData
                Case 192
                    ' Code 192 sets error 9 with no message, replacing whatever mintERR held
                    ' before.
                    .mintERR = 9
            End Select
        End With

        ' This is always True, as set at the top.
        Return FncCSV_Data_Set
    End Function
End Class
End Namespace
