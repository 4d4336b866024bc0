' Shared state and helpers for the H0291MH program: configuration fields, master-access objects,
' cached master tables, screen control arrays, mode colours and captions, command codes, and
' counters for CSV reading and writing. The name and check functions look codes up in the cached
' DataTables with Rows.Find, so those tables must be filled and given primary keys before any
' lookup. In those checks a code of 0 or a blank part number counts as not entered and is
' accepted. CheckSyohnMf reads the product master through the shared gobjSyohn buffer and keeps
' each store-and-JAN result in dictionaries that this module never clears. SubOK_FIle_Delete and
' fncTrimByteSize handle numbered CSV files and Shift_JIS byte limits, while the ErrorMessage
' builders only format message text.
Imports System.IO
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf

Namespace H0291MH
Module ModH0291MH_Main
    Public gstrName As String = "NNS_MATE"
    Public gstrVER As String = ""
    Public gstrPGMID As String = "H0291MH"

    ''' <summary>
    ''' Both dialogs are declared without New, so they stay Nothing until something assigns them.
    ''' </summary>
    Public gobjReadFD As OpenFileDialog
    Public gobjWriteFD As SaveFileDialog

    ''' <summary>
    ''' None of the Ini fields below has an initializer, so each holds its type's default (0,
    ''' Nothing or False) until it is assigned.
    ''' </summary>
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer
    Public gintIni最終仕入Set As Integer
    Public gstrAPL_PATH As String
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gintKoteiSiire As Integer
    Public mintHasu As Integer
    Public gintInI商品変更履歴 As Integer
    Public gintJAN_Head As Integer
    Public gintAutoTaxInOut_In As Integer
    Public gintAutoTaxInOut_Up As Integer
    Public gintUpCommaSyori As Integer
    Public gintHinban_Syori As Integer
    Public gintHinban_Update As Integer
    Public gintBUMON_TAX As Integer
    Public gintBUMON_PBAISU As Integer
    Public gint店舗固定 As Integer
    Public gintNotUse As Integer
    Public gintAddrType As Integer
    Public gintAddrSiire As Integer

    ''' <summary>
    ''' The Oracle connection object is created when the module loads, but constructing it does not
    ''' open it.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection

    ''' <summary>
    ''' Each master-access object is created once and shared by every caller of this module, so any
    ''' record buffer inside one, such as the one CheckSyohnMf fills, is shared state too.
    ''' </summary>
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjTanto As New clsTANTO.mclsTANTO

    Public gobjSystm As New clsSYSTM.mclsSYSTM              'SYSTM
    Public gobjMaker As New clsMAKER.mclsMAKER              'MAKER
    Public gobjClass As New clsCLASS.mclsCLASS              'CLASS
    Public gobjHinban As New clsHINBAN.mclsHINBAN           '品番ＭＡＳＴＥＲ
    Public gobjSname As New clsSNAME.mclsSNAME              'SNAME
    Public gobjSiire As New clsSIIRE.mclsSIIRE              '商品より
    Public gobjSyohn As New clsSYOHN.mclsSYOHN              '商品マスタ
    Public gobjTaxMF As New clsTAXMF.mclsTAXMF              '消費税
    Public gobjSyohnpr As New clsSYOHNPR.mclsSYOHNPR        '売単価
    Public gobjLastSiire As New ClsLASTSIIRE.mclsLastSiire  '最終仕入
    Public gobjSyohn_H As New clsSYOHN_H.mclsSYOHN_H        '移動履歴(新)
    Public gobjSyohn配列 As New clsSYOHN配列.mclsSYOHN配列

    Public gobjPassWord As New cls共通.mFrmPassWord      'パスワード
    Public gobjJan As New cls共通.mClsＪＡＮ管理      'ＪＡＮ
    Public gFrm店舗選択 As New Frm店舗選択.mFrm店舗選択
    Public gobj共通TAX As New cls共通.mclsTAX
    Public gobj共通BUDUMI As New cls共通.mcls歩積み
    Public gobjHACY As New clsHACY.ClsHACY
    Public gobj画面 As New cls画面.mcls画面

    Public gcolFフリー As Color = Color.Black
    Public gcolF新規 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF変更 As Color = Color.FromArgb(255, 130, 0)
    Public gcolF削除 As Color = Color.FromArgb(255, 0, 130)
    Public gcolF印字 As Color = Color.FromArgb(0, 130, 255)
    Public gcolBフリー As Color = Color.FromArgb(235, 235, 235)
    Public gcolB新規 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB変更 As Color = Color.FromArgb(255, 255, 190)
    Public gcolB削除 As Color = Color.FromArgb(255, 190, 255)
    Public gcolB印字 As Color = Color.FromArgb(190, 255, 255)
    ''' <summary>
    ''' The free mode has an empty caption, while the other four modes show a bracketed label.
    ''' </summary>
    Public gstrフリー処理 As String = ""
    Public gstr新規処理 As String = "[ 新規処理 ]"
    Public gstr変更処理 As String = "[ 変更処理 ]"
    Public gstr削除処理 As String = "[ 削除処理 ]"
    Public gstr印字処理 As String = "[ 出力処理 ]"

    Public gudtSystmInfo As clsSYSTM.mclsSYSTM.Data
    Public gintBudumiHasu As Integer
    Public Gint処理区分 As Integer

    ''' <summary>
    ''' The check and name functions call Rows.Find on these tables. DataRowCollection.Find throws
    ''' when a table has no primary key, so the key columns must be set before the first lookup, and
    ''' not only the rows loaded.
    ''' </summary>
    Public gdtbTenpo As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbClass As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbHinban As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSname As New DataTable
    Public gdtbTax As New DataTable
    Public gdtbSyohn As New DataTable
    Public gdtbSyohnH As New DataTable

    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds 211 entries (0 to 210) and the header array
    ''' holds 5 (0 to 4).
    ''' </summary>
    Public gudt項目Data(210) As 項目Data
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目

    ''' <summary>
    ''' Plain per-item settings record with no behaviour of its own; every field starts as Nothing
    ''' or 0.
    ''' </summary>
    Public Structure 項目Data
        Dim strDummy As String
        Dim strName As String
        Dim intFlag As Integer
        Dim intColam As Integer
        Dim intCheck As Integer
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim intByte As Integer
        Dim intNull As Integer
    End Structure

    Public gcntFP As New cntFkeyPanel.cntFkeyPanel

    ''' <summary>
    ''' Each control array has 81 slots (0 to 80), all Nothing until controls are stored in them.
    ''' </summary>
    Public glblM(80) As Label
    Public gChkT(80) As CheckBox
    Public gtxtC(80) As NnsTextBox.NnsTextBox
    Public gchkM(80) As CheckBox

    Public Structure Command項目
        Dim mstrConnand As String
    End Structure

    ''' <summary>
    ''' Six entries, indexes 0 to 5.
    ''' </summary>
    Public gudtCommandData(5) As Command項目

    ''' <summary>
    ''' Thirty header-name fields per entry; gudt帳票ヘッダー項目Data holds five such entries.
    ''' </summary>
    Public Structure 帳票ヘッダー項目
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' Starts False, so automatic-run behaviour stays off unless it is set.
    ''' </summary>
    Public gblnAutoRun As Boolean = False

    ''' <summary>
    ''' Deletes the CSV files named strFileHead_&lt;number&gt;.csv in strFolder whose number is
    ''' below intDelDate. A missing folder makes this do nothing.
    ''' </summary>
    Public Sub SubOK_FIle_Delete(ByVal strFolder As String, ByVal strFileHead As String, ByVal intDelDate As Integer)
        If Directory.Exists(strFolder) Then
            Dim strFilePath As String, intFileDate As Integer

            For Each strFilePath In Directory.GetFiles(strFolder, strFileHead & "_*.csv")
                ' The number is found by stripping the folder text, then "\" plus the head plus
                ' "_", then ".csv" from the full path. For example, folder C:\ok, head OK and file
                ' C:\ok\OK_1001.csv leave "1001", which is deleted when intDelDate is 1002. Text
                ' that does not convert with CInt throws and ends the loop.
                intFileDate = CInt(Replace(Replace(Replace(strFilePath, strFolder, ""), "\" & strFileHead & "_", ""), ".csv", ""))
                If intFileDate < intDelDate Then
                    File.Delete(strFilePath)
                End If
            Next strFilePath
        End If
    End Sub
    ''' <summary>
    ''' Single-key lookup of the NM column. It returns "" when the table is Nothing, the 未登録
    ''' placeholder when no row has that key, and the row's NM text otherwise.
    ''' </summary>
    Public Function GetNM_MyTable(ByVal dtb As DataTable, ByVal objCD As Object) As String

        Dim objKey(0) As Object
        Dim dtrRow As DataRow
        Dim strRtn As String = "未登録"

        GetNM_MyTable = ""

        If dtb Is Nothing Then
            Exit Function
        End If

        objKey(0) = objCD
        dtrRow = dtb.Rows.Find(objKey)

        If dtrRow IsNot Nothing Then
            strRtn = dtrRow.Item("NM").ToString
        End If

        GetNM_MyTable = strRtn
    End Function

    ''' <summary>
    ''' Two-part key lookup (main, sub) in gdtbSname. A sub of 0 gives "", and a key with no row
    ''' gives the 未登録 placeholder. GetSNameNm below gives "" in that case instead.
    ''' </summary>
    Public Function GetNM_MySname(ByVal intMain As Integer, ByVal intSub As Integer) As String
        Dim strRtn As String = "未登録"
        Dim objKey As Object() = New Object(1) {}
        If intSub = 0 Then
            strRtn = ""
        Else
            objKey(0) = intMain
            objKey(1) = intSub
            Dim rowSname As DataRow = gdtbSname.Rows.Find(objKey)
            If rowSname IsNot Nothing Then
                strRtn = rowSname.Item("NM").ToString
            End If
        End If
        GetNM_MySname = strRtn
    End Function

    ''' <summary>
    ''' Returns the longest leading part of strSorce that fits in intWidth Shift_JIS bytes, trying
    ''' prefixes from full length downward. For example, "アイウ" with width 4 is 6 bytes, too long,
    ''' but "アイ" is 4 bytes and is returned. Nothing or "" give "" because the loop never runs.
    ''' </summary>
    Public Function fncTrimByteSize(ByVal strSorce As String, ByVal intWidth As Integer) As String
        Dim i As Integer
        Dim strDist As String
        Dim intSorceLength As Integer
        Dim intCurrentWidth As Integer

        strDist = "" & strSorce
        intSorceLength = strDist.Length
        For i = intSorceLength To 1 Step -1
            strDist = strSorce.Substring(0, i)
            intCurrentWidth = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strDist)
            If intCurrentWidth <= intWidth Then Exit For
        Next i
        fncTrimByteSize = strDist
    End Function

    ''' <summary>
    ''' The message builders only format text; each caller supplies the item name, the offending
    ''' value or a row number.
    ''' </summary>
    Public Function FormatErrorMessage(ByVal length As Integer) As String
        FormatErrorMessage = String.Format("項目数が違います({0})", length)
    End Function

    Public Function NullErrorMessage(ByVal name As String) As String
        NullErrorMessage = String.Format("{0}にデータがありません", name)
    End Function

    Public Function ByteErrorMessage(ByVal name As String) As String
        ByteErrorMessage = String.Format("{0}は最大桁を超えています", name)
    End Function

    Public Function ZeroErrorMessage(ByVal name As String) As String
        ZeroErrorMessage = String.Format("{0}に0が設定されています", name)
    End Function

    Public Function NumericErrorMessage(ByVal name As String) As String
        NumericErrorMessage = String.Format("{0}は無効な数値です", name)
    End Function

    Public Function DateErrorMessage(ByVal name As String) As String
        DateErrorMessage = String.Format("{0}は無効な日付です", name)
    End Function

    Public Function MasterErrorMessage(ByVal name As String, ByVal value As Object) As String
        MasterErrorMessage = String.Format("{0}マスタに存在しません({1})", name, value)
    End Function

    Public Function InvalidErrorMessage(ByVal name As String, ByVal value As Object) As String
        InvalidErrorMessage = String.Format("{0}は無効な値です({1})", name, value)
    End Function

    ''' <summary>
    ''' line is the row number of the earlier row that the current row duplicates.
    ''' </summary>
    Public Function DuplicateErrorMessage(ByVal line As Integer) As String
        DuplicateErrorMessage = String.Format("{0}行目と重複しています", line)
    End Function

    Public Function ExistsErrorMessage(ByVal name As String, ByVal value As Object) As String
        ExistsErrorMessage = String.Format("{0}マスタに存在します({1})", name, value)
    End Function


#Region "マスタチェック関数"


    ''' <summary>
    ''' All the Fnc*_Check functions follow this pattern: a zero code is accepted without any
    ''' lookup, and any other code is valid only when its row exists in the cached table.
    ''' </summary>
    Public Function FncTenpo_Check(ByVal intCD As Integer) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey(0) As Object
        If intCD = 0 Then
        Else
            objKey(0) = intCD
            Dim dtrRow As DataRow = gdtbTenpo.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncTenpo_Check = blnRtn
    End Function

    Public Function FncBumon_Check(ByVal intCD As Integer) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey(0) As Object
        If intCD = 0 Then
        Else
            objKey(0) = intCD
            Dim dtrRow As DataRow = gdtbBumon.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncBumon_Check = blnRtn

    End Function

    ''' <summary>
    ''' gintSwitchMakerSiire chooses the table. A value of 0 checks the maker table, and any other
    ''' value checks the supplier table with the same code.
    ''' </summary>
    Public Function FncMakerSiireCheck(ByVal intCD As Integer) As Boolean
        If gintSwitchMakerSiire = 0 Then
            FncMakerSiireCheck = FncMaker_Check(intCD)
        Else
            FncMakerSiireCheck = FncSiire_Check(intCD)
        End If
    End Function

    Public Function FncMaker_Check(ByVal intCD As Integer) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey(0) As Object
        If intCD = 0 Then
        Else
            objKey(0) = intCD
            Dim dtrRow As DataRow = gdtbMaker.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncMaker_Check = blnRtn
    End Function

    Public Function FncSiire_Check(ByVal intCD As Integer) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey(0) As Object
        If intCD = 0 Then
        Else
            objKey(0) = intCD
            Dim dtrRow As DataRow = gdtbSiire.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncSiire_Check = blnRtn
    End Function

    Public Function FncClass_Check(ByVal intCD As Integer) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey(0) As Object
        If intCD = 0 Then
        Else
            objKey(0) = intCD
            Dim dtrRow As DataRow = gdtbClass.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncClass_Check = blnRtn
    End Function

    ''' <summary>
    ''' A blank part number is accepted. Otherwise the key is the maker code plus the trimmed part
    ''' number, so the table's key must hold trimmed values to match. A maker code of 0 is still
    ''' looked up here.
    ''' </summary>
    Public Function FncHinban_Check(ByVal intMaker As Integer, ByVal strHinban As String) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey() As Object = New Object(1) {}
        If Trim(strHinban) = "" Then
        Else
            objKey(0) = intMaker
            objKey(1) = Trim(strHinban)
            Dim dtrRow As DataRow = gdtbHinban.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncHinban_Check = blnRtn
    End Function

    ''' <summary>
    ''' Same pattern as the other checks, but the key is a Long.
    ''' </summary>
    Public Function FncTanto_Check(ByVal lngCD As Long) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey(0) As Object
        If lngCD = 0 Then
        Else
            objKey(0) = lngCD
            Dim dtrRow As DataRow = gdtbTanto.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncTanto_Check = blnRtn
    End Function

    ''' <summary>
    ''' Only a sub code of 0 skips the lookup; the main code on its own is never checked.
    ''' </summary>
    Public Function FncSName_Check(ByVal intMain As Integer, ByVal intSub As Integer) As Boolean
        Dim blnRtn As Boolean = True
        Dim objKey(1) As Object
        If intSub = 0 Then
        Else
            objKey(0) = intMain
            objKey(1) = intSub
            Dim dtrRow As DataRow = gdtbSname.Rows.Find(objKey)
            If dtrRow Is Nothing Then
                blnRtn = False
            End If
        End If
        FncSName_Check = blnRtn
    End Function

    ''' <summary>
    ''' Unlike GetNM_MySname, this returns an empty string both for sub 0 and for a key with no row.
    ''' </summary>
    Public Function GetSNameNm(ByVal intMain As Integer, ByVal intSub As Integer) As String
        If intSub = 0 Then
            Return String.Empty
        End If

        Dim keys() As Object = {intMain, intSub}
        Dim dtrRow As DataRow = gdtbSname.Rows.Find(keys)
        If dtrRow Is Nothing Then
            Return String.Empty
        End If
        Return dtrRow.Item("NM").ToString()
    End Function

    ''' <summary>
    ''' Nothing and DBNull become "", anything else its text.
    ''' </summary>
    Public Function NulToNullString(ByVal value As Object) As String
        ' Used by SNameNm_Check so that a Nothing name takes the same path as an empty one.
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return value.ToString()
    End Function

    ''' <summary>
    ''' Reverse lookup from a name to its sub code. An empty or Nothing name succeeds with intSub
    ''' set to 0, and a name with no match fails with intSub set to 0.
    ''' </summary>
    Public Function SNameNm_Check(ByVal intMain As Integer, ByVal nm As String, ByRef intSub As Integer) As Boolean
        nm = NulToNullString(nm)
        If String.IsNullOrEmpty(nm) Then
            intSub = 0
            Return True
        End If

        ' NM is trimmed before the compare but nm is not, so a name given with surrounding spaces
        ' never matches.
        Dim Rows = gdtbSname.AsEnumerable.Where(Function(r) CInt(r("Main")) = intMain AndAlso r("NM").ToString().Trim() = nm)
        If Rows.Count = 0 Then
            intSub = 0
            Return False
        End If

        ' When several subs share the name, the smallest wins. For example, rows (1, 3, RED) and
        ' (1, 5, RED) searched with main 1 and RED give intSub 3.
        intSub = Rows.Min(Function(r) CInt(r("SUB")))
        Return True
    End Function

    ''' <summary>
    ''' 0 counts as not entered and passes. Otherwise the number is shown as ####/##/## and handed
    ''' to IsDate. For example, 12345678 becomes 1234/56/78, which fails because 56 is not a month.
    ''' </summary>
    Public Function FncDate_Check(ByVal intdate As Integer) As Boolean
        Dim blnRtn As Boolean = True
        If intdate <> 0 Then
            If IsDate(Format(intdate, "0000/00/00")) = False Then
                blnRtn = False
            End If
        End If
        FncDate_Check = blnRtn
    End Function


#End Region

    ''' <summary>
    ''' These codes run from 1 to 24 with gaps, and the search codes further down run from 41 to 49,
    ''' so no two constants share a value.
    ''' </summary>
    Public Const C_終了 As Integer = 1
    Public Const C_中止 As Integer = 3
    Public Const C_表示 As Integer = 5
    Public Const C_印字 As Integer = 6
    Public Const C_ＰＤＦ As Integer = 7
    Public Const C_ＣＳＶ As Integer = 8
    Public Const C_商品読込 As Integer = 9
    Public Const C_商品実行 As Integer = 10
    Public Const C_読込 As Integer = 11
    Public Const C_実行 As Integer = 12
    Public Const C_担当 As Integer = 13
    Public Const C_設定 As Integer = 17

    Public Const C_商品定義 As Integer = 21
    Public Const C_発注定義 As Integer = 22
    Public Const C_配分定義 As Integer = 23
    Public Const C_検索 As Integer = 24

    ''' <summary>
    ''' The keys are "store-JAN" strings built in CheckSyohnMf. Entries are only ever added here, so
    ''' a result stays cached after the master changes.
    ''' </summary>
    Public syohnCheckCache As New Dictionary(Of String, Boolean)
    Public syohnCache As New Dictionary(Of String, clsSYOHN.mclsSYOHN.Data)
    Public siireCache As New Dictionary(Of Integer, clsSIIRE.mclsSIIRE.Data)
    Public bumonCache As New Dictionary(Of Integer, clsBUMON.mclsBUMON.Data)
    Public gblnColorNameType As Boolean = False
    Public gblnSizeNameType As Boolean = False
    ''' <summary>
    ''' The buffer is cleared and given the company, store and JAN before the cache check, so on a
    ''' cache hit mudtSYOHN(0) holds only those keys. The fetched record is then available from
    ''' syohnCache, and only for codes found earlier.
    ''' </summary>
    Public Function CheckSyohnMf(tenpo As Integer, jan As Long) As Boolean
        Dim cls = gobjSyohn
        cls.sub商品_Clear_All()
        cls.mudtSYOHN(0).mintKAISYA = gintIni会社
        cls.mudtSYOHN(0).mintTENPO = tenpo
        cls.mudtSYOHN(0).mlngCD = jan
        ' For example, store 12 and JAN 4901234567890 give the key "12-4901234567890". The company
        ' code is not part of the key.
        Dim key = $"{tenpo}-{jan}"
        If syohnCheckCache.ContainsKey(key) Then
            Return syohnCheckCache(key)
        End If
        ' A found product stores True and its record, while a missing one stores False. Either
        ' way, a repeat call returns from the cache without querying again.
        If cls.fnc商品_get = True Then
            syohnCheckCache.Add(key, True)
            If Not syohnCache.ContainsKey(key) Then
                syohnCache.Add(key, cls.mudtSYOHN(0))
            End If
            Return True
        End If
        syohnCheckCache.Add(key, False)
        Return False
    End Function


    '発注情報
    Public gudtHAIBN() As Data

    ''' <summary>
    ''' Row record for gudtHAIBN, which is declared without bounds and stays Nothing until it is
    ''' sized. The file name and in-file line number keep each record tied to the input line it came
    ''' from.
    ''' </summary>
    Public Structure Data
        Dim mintKAISYA As Integer   '会社ｺｰﾄﾞ
        Dim mintMaker As Integer    'ﾒｰｶｰｺｰﾄﾞ
        Dim mlngJAN As Long         'JANｺｰﾄﾞ
        Dim mintTENPO As Integer    '店舗ｺｰﾄﾞ
        Dim mintDENP As Integer     '伝票番号
        Dim mstrHINBAN As String    '品番
        Dim mstrCOLOR As String     'カラーコード
        Dim mstrSSIZE As String     '商品サイズ名
        Dim mintCOLONO As Integer   'ｶﾗｰNo
        Dim mintSIZENO As Integer   'ｻｲｽﾞNo
        Dim mintBUMON As Integer    '部門ｺｰﾄﾞ
        Dim mintTANABAN As Integer  '棚番ｺｰﾄﾞ
        Dim mdecUKIN As Decimal     '売上原価
        Dim mdecHacyuSuu As Decimal '発注数量
        Dim mdecSiireSuu As Decimal '仕入数量
        Dim mdecKOSU As Decimal     '個数
        Dim mintSUMI As Integer     '送信済み区分
        Dim mintKOSINDATE As Integer    '更新日付
        Dim mintKOSIN As Integer    '更新時間
        Dim mintERR As Integer      'エラー
        Dim mstrErr As String       'エラー内容
        Dim mintSyoriDate As Integer    '処理日付
        Dim mintSyoriTime As Integer    '処理時間
        Dim mstrFileName As String  'ファイル名
        Dim mintLinePerFile As Integer 'ファイル内の行番号
        Dim mstrData As String      'ほかのカラム
    End Structure

    Public Const C_検索1 As Integer = 41
    Public Const C_検索2 As Integer = 42
    Public Const C_検索3 As Integer = 43
    Public Const C_検索4 As Integer = 44
    Public Const C_検索5 As Integer = 45
    Public Const C_検索6 As Integer = 46
    Public Const C_検索7 As Integer = 47
    Public Const C_検索8 As Integer = 48
    Public Const C_検索9 As Integer = 49

    Public gHeaderTitle As String

    Public gstrH0291MHTitle As String

    Public gint1LineFlag As Integer
    Public gstr種別 As String
    Public gint2LineFlag As Integer

    ''' <summary>
    ''' Maximum column counts; they hold 0 until assigned.
    ''' </summary>
    Public gintMax_Colam As Integer
    Public gintMax_HACYUcolam As Integer
    Public gintMax_SITZTcolam As Integer

    Public gstrCSV_File_Name As String
    ''' <summary>
    ''' Despite the str prefix this is an Integer.
    ''' </summary>
    Public gstrCSV_File_Co As Integer
    ''' <summary>
    ''' These counters start at 0 and nothing in this module resets them.
    ''' </summary>
    Public gintOK_Co As Integer
    Public gintOKNG_Co As Integer
    Public gintNG_Co As Integer
    Public gintWrite_Co As Integer
    Public gintERRType As Integer
    Public gintTouroku_Co As Integer        'csv出力時に見る読み込み行数格納変数
    Public gintSwitchMakerSiire As Integer  'メーカー、仕入先出力の切り分けの変数。

    ''' <summary>
    ''' Both flags start False.
    ''' </summary>
    Public gblnInsert As Boolean
    Public gblnUpdate As Boolean

    ''' <summary>
    ''' Declared without bounds, so the array stays Nothing until sized. gintTenpo_max is a separate
    ''' value and is not derived from the array length here.
    ''' </summary>
    Public gintTenpo() As Integer
    Public gintTenpo_max As Integer
    Public gintPrintType As Integer
    Public gstrPrinterNm As String

    Public gstrReadFilePrefix As String
    Public gstrReadFile As String
    Public gstrOKFile As String
    Public gintHADENGYO As Integer
End Module
End Namespace
