' Resets one slot of the shared gudtSYOHN product-record array to blank values. It also derives a
' record's point multiplier and its sales and purchase tax classes from its department, using the
' gdtbBumon table. Finally it loads the screen/CSV layout definition into mXml画面定義 from a
' Shift_JIS XML file through the class-level serializer. When no layout file is found, a built-in
' default is written to the resolved path first, so later runs load it from disk. In both load
' paths subXml_to_項目Data is then called to turn the loaded definition into item data. Both record
' routines index by row number, so intLine must be a valid index into gudtSYOHN.
Imports System.Xml.Serialization
Imports System.Text
Imports System.IO
Imports H0291MH

Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form


    '****************************************************************************
    '*機能       :商品データの初期化
    '****************************************************************************
    Private Sub SubGudtSyohn_New(ByVal intLine As Integer)


        ' Puts every field of the record at intLine back to an empty value: numbers and codes to
        ' 0, most text to "", the flag to False. A reused slot therefore carries nothing from an
        ' earlier record, and an out-of-range intLine throws.
        gudtSYOHN(intLine).mintKAISYA = 0                          '会社(0002)
        gudtSYOHN(intLine).mintTENPO = 0      '店舗(0003)
        gudtSYOHN(intLine).mlngCD = 0       '商品コード
        gudtSYOHN(intLine).mlngSCD = 0       'サブコード
        gudtSYOHN(intLine).mstrNM = ""                            '商品名漢字
        gudtSYOHN(intLine).mstrKANA = ""                            '商品名カナ
        gudtSYOHN(intLine).mstrKIKAKU = ""                          '商品名規格
        gudtSYOHN(intLine).mintBUMON = 0      '部門コード
        gudtSYOHN(intLine).mintMAKER = 0      '仕入先メーカー
        gudtSYOHN(intLine).mintCLASS = 0      '商品クラス
        gudtSYOHN(intLine).mintREPOT = 0      '単品情報レポート
        gudtSYOHN(intLine).mstrHINBAN = ""                          '品番
        gudtSYOHN(intLine).mstrCOLOR = ""                           'カラ−名称
        gudtSYOHN(intLine).mstrSSIZE = ""                           'サイズ名記号
        gudtSYOHN(intLine).mintURITAX = 0     '売上税区分
        gudtSYOHN(intLine).mintSIRTAX = 0     '仕入税区分
        gudtSYOHN(intLine).mintITAK = 0       '委託　区分
        gudtSYOHN(intLine).mintSETKUB = 0     'セット区分
        gudtSYOHN(intLine).mintNKUBN1 = 0     '値引コード１
        gudtSYOHN(intLine).mintNKUBN2 = 0     '値引コード２
        ' Left at 0 here; SubSYOHN_TAXPBAISU_Set sets it to 1 for any record it processes,
        ' whatever the department.
        gudtSYOHN(intLine).mintPBAISU = 0     'ポイント倍数
        gudtSYOHN(intLine).mintMIX = 0        'ミックスマッチ
        gudtSYOHN(intLine).mintTANABAN = 0    '棚番号
        gudtSYOHN(intLine).mlngTANTO = 0    '担当者
        gudtSYOHN(intLine).mintSYUKYU = 0     '酒級
        gudtSYOHN(intLine).mdecDOSUU = 0      '度数
        gudtSYOHN(intLine).mdecYOURYOU = 0    '容量
        gudtSYOHN(intLine).mdecIRISUU = 0     '入り数
        gudtSYOHN(intLine).mintTANI = 0       '単位
        gudtSYOHN(intLine).mdecTEIKA = 0      '定価
        gudtSYOHN(intLine).mdecIDKIN = 0      '移動平均原価
        gudtSYOHN(intLine).mintSIIRE = 0      '仕入先
        gudtSYOHN(intLine).mdecUKINS = 0      '売価１（税込み）
        gudtSYOHN(intLine).mdecUKIN = 0       '売価１（税抜）
        gudtSYOHN(intLine).mdecDKINS = 0      '原価（税込み）
        gudtSYOHN(intLine).mdecDKIN = 0       '原価（税抜）
        gudtSYOHN(intLine).mdecTUKINS = 0     '特売売価（税込み）
        gudtSYOHN(intLine).mdecTUKIN = 0      '特売売価（税抜）
        gudtSYOHN(intLine).mdecTDKINS = 0     '特売原価（税込み）
        gudtSYOHN(intLine).mdecTDKIN = 0      '特売原価（税抜）
        gudtSYOHN(intLine).mintSIIRE1 = 0     '仕入先１
        gudtSYOHN(intLine).mdecUKINS1 = 0     '売価１（税込み）
        gudtSYOHN(intLine).mdecUKIN1 = 0      '売価１（税抜）
        gudtSYOHN(intLine).mdecDKINS1 = 0     '原価（税込み）
        gudtSYOHN(intLine).mdecDKIN1 = 0      '原価（税抜）
        gudtSYOHN(intLine).mintSIIRE2 = 0     '仕入先２
        gudtSYOHN(intLine).mdecUKINS2 = 0     '売価２（税込み）
        gudtSYOHN(intLine).mdecUKIN2 = 0      '売価２（税抜）
        gudtSYOHN(intLine).mdecDKINS2 = 0     '原価２（税込み）
        gudtSYOHN(intLine).mdecDKIN2 = 0      '原価２（税抜）
        gudtSYOHN(intLine).mdecKUKIN1 = 0     '顧客単価１
        gudtSYOHN(intLine).mdecKUKIN2 = 0     '顧客単価２
        gudtSYOHN(intLine).mdecKUKIN3 = 0     '顧客単価３
        gudtSYOHN(intLine).mintUDATE = 0      '最終売上日付 
        gudtSYOHN(intLine).mintSETDATE = 0    '最終仕入日付
        gudtSYOHN(intLine).mintHENDATE = 0    '最終変更日付
        gudtSYOHN(intLine).mintDELDATE = 0    '商品削除日付
        gudtSYOHN(intLine).mintKOSDATE = 0    '更新日付
        gudtSYOHN(intLine).mintKOSTIME = 0    '更新時刻
        gudtSYOHN(intLine).mintTNMTNO = 0     '更新担当者
        gudtSYOHN(intLine).mstrPGMID = ""                      'プログラムＩＤ
        gudtSYOHN(intLine).mintSSDATE = 0     '登録日付
        gudtSYOHN(intLine).mintESDATE = 0     '適用開始・初売り日
        gudtSYOHN(intLine).mintCOLONO = 0     'カラ－番号
        gudtSYOHN(intLine).mintSIZENO = 0     'サイズ番号
        gudtSYOHN(intLine).mintKISETU = 0     '季節
        gudtSYOHN(intLine).mintGENKA = 0      '原価金額
        gudtSYOHN(intLine).mintPRES = 0       'プレス
        gudtSYOHN(intLine).mintKIKAKCD1 = 0   '企画コード１
        gudtSYOHN(intLine).mintKIKAKCD2 = 0   '企画コード２
        gudtSYOHN(intLine).mintKIKAKCD3 = 0   '企画コード３
        gudtSYOHN(intLine).mintKIKAKCD4 = 0   '企画コード４
        gudtSYOHN(intLine).mintKIKAKCD5 = 0   '企画コード５
        gudtSYOHN(intLine).mintKIKAKCD6 = 0   '企画コード６
        gudtSYOHN(intLine).mintHINKUBN1 = 0   '品番区分１
        gudtSYOHN(intLine).mintHINKUBN2 = 0   '品番区分２
        gudtSYOHN(intLine).mdecZKOSU = 0      '在庫数量
        gudtSYOHN(intLine).mdecZDKEI = 0      '在庫下代
        gudtSYOHN(intLine).mdecZUKEI = 0      '在庫上代
        ' Free item 1 is reset to a single space, not an empty string, and so is mstrErr below, so
        ' an emptiness test on either must allow for that.
        gudtSYOHN(intLine).mstrOPEN1 = " "   '自由項目１
        gudtSYOHN(intLine).mintKINKYU = 0     '緊急登録
        gudtSYOHN(intLine).mintKDATE = 0      '決済コード日付
        gudtSYOHN(intLine).mdecHUkin1 = 0      '自動発注用単価１
        gudtSYOHN(intLine).mdecHUkin1S = 0      '自動発注用単価１ (税込み)
        gudtSYOHN(intLine).mdecHUkin2 = 0      '自動発注用単価２
        gudtSYOHN(intLine).mdecHUkin2S = 0      '自動発注用単価２ (税込み)
        gudtSYOHN(intLine).mdecHUkin3 = 0      '自動発注用単価３
        gudtSYOHN(intLine).mdecHUkin3S = 0      '自動発注用単価３ (税込み)
        gudtSYOHN(intLine).mdecHUkin4 = 0      '自動発注用単価４
        gudtSYOHN(intLine).mdecHUkin4S = 0      '自動発注用単価４ (税込み)
        gudtSYOHN(intLine).mdecHUkin5 = 0      '自動発注用単価５
        gudtSYOHN(intLine).mdecHUkin5S = 0      '自動発注用単価５ (税込み)
        gudtSYOHN(intLine).mdecHUkin6 = 0      '自動発注用単価６
        gudtSYOHN(intLine).mdecHUkin6S = 0      '自動発注用単価６ (税込み)
        gudtSYOHN(intLine).mdecHUkin7 = 0      '自動発注用単価７
        gudtSYOHN(intLine).mdecHUkin7S = 0      '自動発注用単価７ (税込み)
        gudtSYOHN(intLine).mdecHUkin8 = 0      '自動発注用単価８
        gudtSYOHN(intLine).mdecHUkin8S = 0      '自動発注用単価８ (税込み)
        gudtSYOHN(intLine).mdecHUkin9 = 0      '自動発注用単価９
        gudtSYOHN(intLine).mdecHUkin9S = 0      '自動発注用単価９ (税込み)
        gudtSYOHN(intLine).mdecHUkin10 = 0      '自動発注用単価１０
        gudtSYOHN(intLine).mdecHUkin10S = 0      '自動発注用単価１０ (税込み)
        gudtSYOHN(intLine).mintHTDATE = 0      '発売日
        gudtSYOHN(intLine).mintSMDATE = 0      '締切日
        gudtSYOHN(intLine).mstrMEMO = ""                      'メモ
        gudtSYOHN(intLine).mintNBRITU = 0      '売上値引率
        gudtSYOHN(intLine).mintHMINSUU = 0      '最小発注数
        gudtSYOHN(intLine).mintHMAXSUU = 0      '最大発注数
        gudtSYOHN(intLine).mstrGAZOU = ""                      '画像ファイル名
        gudtSYOHN(intLine).mintHATEN = 0
        gudtSYOHN(intLine).mdecTZAIKO = 0       '適性在庫数
        gudtSYOHN(intLine).mintMenKubn = 0       '免税区分
        gudtSYOHN(intLine).mintFPOINT = 0       '付与ポイント
        gudtSYOHN(intLine).mintHKUBN = 0       '発注区分
        gudtSYOHN(intLine).mdecHALOT = 0       '発注単位数
        gudtSYOHN(intLine).mintHATDATE = 0       '発注停止日
        gudtSYOHN(intLine).mdecUKIN_N = 0       '前年売価
        gudtSYOHN(intLine).mdecBUDUMI_P = 0       '歩積み率
        gudtSYOHN(intLine).mdecBUDUMI_PKIN = 0       '歩積み率伝票単位金額
        gudtSYOHN(intLine).mdecBUDUMI_PKIN1 = 0       '歩積み率伝票単位金額1
        gudtSYOHN(intLine).mdecBUDUMI_PKIN2 = 0       '歩積み率伝票単位金額2
        gudtSYOHN(intLine).mdecBUDUMI_TPKIN = 0       '歩積み率単位金額
        gudtSYOHN(intLine).mintBUDUMI_KIN = 0       '歩積み率計算区分
        gudtSYOHN(intLine).mintBUDUMI_FLG = 0       '歩積みフラグ
        gudtSYOHN(intLine).mdecSDKINS = 0     '画面表示用素原価（税込み）
        gudtSYOHN(intLine).mdecSDKIN = 0      '画面表示用素原価（税抜切捨）
        gudtSYOHN(intLine).mdecSDKINS1 = 0     '素原価１（税込み）
        gudtSYOHN(intLine).mdecSDKIN1 = 0      '素原価１（税抜）
        gudtSYOHN(intLine).mdecSDKINS2 = 0     '素原価２（税込み）
        gudtSYOHN(intLine).mdecSDKIN2 = 0      '素原価２（税抜）
        gudtSYOHN(intLine).mdecTSDKINS = 0    '特売素原価（税込み）
        gudtSYOHN(intLine).mdecTSDKIN = 0     '特売素原価（税抜）
        gudtSYOHN(intLine).mintHinban_Flag = 0                      '品番Flag
        ' The selection flag and the error code and text are cleared too, so a reset row starts
        ' with no error recorded.
        gudtSYOHN(intLine).mblnTaisyou = False
        gudtSYOHN(intLine).mintERR = 0
        gudtSYOHN(intLine).mstrErr = " "
        gudtSYOHN(intLine).mintHinban_N = 0
        gudtSYOHN(intLine).mintColor_N = 0
        gudtSYOHN(intLine).mintHKosu = 0
        gudtSYOHN(intLine).mintHCDate = 0
        gudtSYOHN(intLine).mintBHDate = 0
        gudtSYOHN(intLine).mintHATEN = 0
        gudtSYOHN(intLine).mdecTZAIKO = 0

    End Sub

    '****************************************************************************
    '*機能       :部門コード→売上・仕入税区分
    '****************************************************************************
    Private Sub SubSYOHN_TAXPBAISU_Set(ByVal intLine As Integer)

        Dim intBUMON As Integer
        ' One-element key array: DataRowCollection.Find with an Object() matches values against
        ' the table's primary key columns, so gdtbBumon needs a single-column primary key holding
        ' the department code.
        Dim keys(0) As Object

        ' The department must already be on the record, so this runs after the row's department
        ' has been set.
        intBUMON = gudtSYOHN(intLine).mintBUMON               '部門コード
        ' The multiplier is set to 1 before either early exit. A record with department 0 or an
        ' unknown department still gets 1, while its tax classes keep what they held (0 after
        ' SubGudtSyohn_New).
        gudtSYOHN(intLine).mintPBAISU = 1          'ポイント倍数
        ' Department 0 is treated as none, so no lookup is made.
        If intBUMON = 0 Then Exit Sub

        keys(0) = intBUMON
        Dim FindRow As System.Data.DataRow = gdtbBumon.Rows.Find(keys)
        ' An unknown department leaves mintURITAX and mintSIRTAX unchanged instead of raising an
        ' error.
        If FindRow Is Nothing Then Exit Sub
        ' Copies the department's tax classes. For example, department 12 found with URITAX 1 and
        ' SIRTAX 2 gives mintURITAX = 1 and mintSIRTAX = 2. CInt throws if either column holds
        ' DBNull.
        gudtSYOHN(intLine).mintURITAX = CInt(FindRow("URITAX"))
        gudtSYOHN(intLine).mintSIRTAX = CInt(FindRow("SIRTAX"))

    End Sub


    ''' <summary>
    ''' Resolves which layout file to use, loads it or creates the default one, and hands the result
    ''' to subXml_to_項目Data. If the load fails it shows message 90/90 and closes the form.
    ''' </summary>
    Public Sub subXml_画面定義_Read()

        ' With system type 1, a fixed-name layout file in the CSV read folder takes precedence,
        ' and the program-folder file named by mstr画面定義_File is the fallback. Any other type uses
        ' only the program-folder file.
        If gobjCommDB.gintSYS_TYPE = 1 Then
            mstrXml画面定義_File = gstrIniCSV_READ_PATH & "\H0291MH_商品CSV取込.Xml"
            If System.IO.File.Exists(mstrXml画面定義_File) = False Then
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        Else
            ' Example: with type 1 and no file in the CSV folder, the path becomes gstrAPL_PATH &
            ' mstr画面定義_File. If that is missing too, the default is written there, not to the CSV
            ' folder.
            mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        End If


        ' Checked again because the path chosen above, including the fallback, may not exist
        ' either.
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            ' Read as Shift_JIS, the same encoding subXML_NoFile writes with, so the Japanese
            ' element text round-trips.
            Dim Instream As New IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Deserialize builds a new definition object that replaces the old one. A
                ' malformed file or a root that is not XmlData throws and lands in the Catch.
                mXml画面定義 = CType(serializer.Deserialize(Instream), XmlData)
                Instream.Close()
                ' The mapping runs inside the Try, so an exception while converting the definition
                ' is reported the same way as a bad file.
                subXml_to_項目Data()
            Catch ex As Exception
                ' jump here when catch an exception.
                With gobjCommDB
                    ' The message text comes from the common DB object. If FncGET_MSG returns
                    ' False no dialog is shown, but the form still closes.
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                ' Closed here as well because the reader is still open when Deserialize failed;
                ' closing an already closed StreamReader has no further effect.
                Instream.Close()
                ' The form is closed rather than going on with a layout that did not load.
                Me.Close()
            End Try

        Else
            '定義ファイルがない時で作る
            Call subXML_NoFile()
            ' This call is outside any Try, so an exception from the mapping here reaches the
            ' caller instead of showing message 90.
            subXml_to_項目Data()
        End If


    End Sub



    ''' <summary>
    ''' Fills mXml画面定義 with the built-in default layout and saves it as XML to mstrXml画面定義_File,
    ''' which subXml_画面定義_Read sets beforehand. mXml画面定義 must already refer to an object, since its
    ''' properties are assigned directly.
    ''' </summary>
    Private Sub subXML_NoFile()

        ' This row labels the columns of the rows after it: "Dummy", a display name, then Flag,
        ' col, Check, Num, Zero and Byte. In the 商品 row, for example, Flag is 0000, col 000, Check
        ' 00001, Num 001, Zero 0001 and Byte 0014. Leading spaces in display names are part of the
        ' values.
        mXml画面定義.Xml名称 = "Dummy,   商品ＣＳＶ取込オリジナル,Flag,col,Check,Num,Zero,Byte,,"
        mXml画面定義.Xmlタイトル = "Dummy,   商品ＣＳＶ取込  処理,0001,014,00000,000,0000,0000,,"
        mXml画面定義.Xml種別 = "Dummy,                           ,0000,000,00000,000,0000,0000,,"
        mXml画面定義.Xmlヘダー = "Dummy,                     商品,0000,000,00000,000,0000,0000,,"
        mXml画面定義.Xml店舗 = "Dummy,                       店舗,0000,000,00001,001,0001,0005,,"
        mXml画面定義.Xml商品 = "Dummy,                       商品,0000,000,00001,001,0001,0014,0000,"
        mXml画面定義.Xmlサブ = "Dummy,                   サブ商品,0000,000,00000,001,0000,0014,,"
        mXml画面定義.Xml漢字 = "Dummy,                 商品名漢字,0001,004,00000,000,0000,0050,,"
        mXml画面定義.Xmlカナ = "Dummy,                 商品名カナ,0000,000,00000,000,0000,0032,,"
        mXml画面定義.Xml規格 = "Dummy,                 商品名規格,0000,000,00000,000,0000,0016,,"
        mXml画面定義.Xml部門 = "Dummy,                       部門,0001,005,00001,001,0001,0004,,"
        mXml画面定義.Xmlメーカー = "Dummy,               メーカー,0001,008,00000,001,0000,0009,,"
        mXml画面定義.Xmlクラス = "Dummy,                   クラス,0001,009,00001,001,0000,0004,,"
        mXml画面定義.Xmlレポ = "Dummy,                   レポート,0000,000,00000,001,0000,0004,,"
        mXml画面定義.Xml品番 = "Dummy,                       品番,0001,003,00000,000,0000,0015,,"
        mXml画面定義.Xmlカラー = "Dummy,                 カラー名,0001,014,00001,000,0000,0010,,"
        mXml画面定義.Xmlサイズ = "Dummy,                 ザイズ名,0001,013,00001,000,0000,0010,,"
        mXml画面定義.Xml税売上 = "Dummy,                 税(売上),0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml税仕入 = "Dummy,                 税(仕入),0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml委託 = "Dummy,                   委託区分,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xmlセット = "Dummy,                 セット物,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml値引1 = "Dummy,                    値引１,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml値引2 = "Dummy,                    値引２,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xmlポイント = "Dummy,           ポイント倍数,0000,000,00000,001,0000,0002,,"
        mXml画面定義.Xmlミックス = "Dummy,           ミックマッチ,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml棚番 = "Dummy,                     棚番号,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml担当者 = "Dummy,                   担当者,0001,002,00001,001,0000,0005,,"
        mXml画面定義.Xml酒級 = "Dummy,                       酒級,0000,000,00001,001,0000,0002,,"
        mXml画面定義.Xml度数 = "Dummy,                       度数,0000,000,00001,001,0000,0002,,"
        mXml画面定義.Xml容量 = "Dummy,                       容量,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml入り数 = "Dummy,                   入り数,0001,015,00000,001,0000,0011,,"
        mXml画面定義.Xml単位 = "Dummy,                       単位,0000,000,00000,001,0000,0002,,"
        mXml画面定義.Xml定価 = "Dummy,                       定価,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml移動平均 = "Dummy,           移動平均原価,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml仕入先 = "Dummy,                   仕入先,0001,001,00000,001,0000,0006,,"
        mXml画面定義.Xml売価込 = "Dummy,               売価(税込),0001,017,00000,001,0000,0011,,"
        mXml画面定義.Xml売価 = "Dummy,                 売価(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価込 = "Dummy,               原価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価 = "Dummy,                 原価(税抜),0001,016,00000,001,0000,0011,,"
        mXml画面定義.Xml特売価込 = "Dummy,         特売売価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特売価 = "Dummy,           特売売価(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価込 = "Dummy,         特売原価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特原価 = "Dummy,           特売原価(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml仕入先1 = "Dummy,                 仕入先1,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml売価1込 = "Dummy,             売価1(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml売価1 = "Dummy,               売価1(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1込 = "Dummy,             原価1(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価1 = "Dummy,               原価1(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml仕入先2 = "Dummy,                 仕入先2,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml売価2込 = "Dummy,             売価2(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml売価2 = "Dummy,               売価2(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2込 = "Dummy,             原価2(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml原価2 = "Dummy,               原価2(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価1 = "Dummy,             顧客単価1,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価2 = "Dummy,             顧客単価2,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml顧客単価3 = "Dummy,  　         顧客単価3,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml最終売上 = "Dummy,               最終売上,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml最初仕入 = "Dummy,               最初仕入,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml最終仕入 = "Dummy,               最終仕入,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xmlカラー番 = "Dummy,               カラー番,0000,000,00001,001,0000,0004,,"
        mXml画面定義.Xmlサイズ番 = "Dummy,               サイズ番,0000,000,00001,001,0000,0004,,"
        mXml画面定義.Xml季節 = "Dummy,                       季節,0001,007,00001,001,0000,0002,,"
        mXml画面定義.Xml原価金額 = "Dummy,               原価金額,0000,000,00000,001,0000,0009,,"
        mXml画面定義.Xmlプレス = "Dummy,                   プレス,0000,000,00000,001,0000,0009,,"
        mXml画面定義.Xml企画1 = "Dummy,                     企画1,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml企画2 = "Dummy,                     企画2,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml企画3 = "Dummy,                     企画3,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml企画4 = "Dummy,                     企画4,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml企画5 = "Dummy,                     企画5,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml企画6 = "Dummy,                     企画6,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml品番1 = "Dummy,                     品番1,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml品番2 = "Dummy,                     品番2,0000,000,00001,001,0000,0003,,"
        mXml画面定義.Xml在庫数量 = "Dummy,               在庫数量,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫下代 = "Dummy,               在庫下代,0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml在庫上代 = "Dummy,               在庫上代,0000,000,00000,001,0000,0011,,"
        ' Across these defaults every row with Flag 0001 has a nonzero col. 自由1 and 緊急登録 also
        ' carry col values (074 and 075) while their Flag is 0000.
        mXml画面定義.Xml自由1 = "Dummy,                     自由1,0000,074,00000,000,0000,0010,,"
        mXml画面定義.Xml緊急登録 = "Dummy,               緊急登録,0000,075,00000,001,0000,0001,,"
        mXml画面定義.Xml決済日付 = "Dummy,               決済日付,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価1 = "Dummy,      顧客売価1(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価1S = "Dummy,     顧客売価1(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価2 = "Dummy,      顧客売価2(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価2S = "Dummy,     顧客売価2(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価3 = "Dummy,      顧客売価3(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価3S = "Dummy,     顧客売価3(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価4 = "Dummy,      顧客売価4(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価4S = "Dummy,     顧客売価4(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価5 = "Dummy,      顧客売価5(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価5S = "Dummy,     顧客売価5(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価6 = "Dummy,      顧客売価6(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価6S = "Dummy,     顧客売価6(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価7 = "Dummy,      顧客売価7(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価7S = "Dummy,     顧客売価7(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価8 = "Dummy,      顧客売価8(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価8S = "Dummy,     顧客売価8(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価9 = "Dummy,      顧客売価9(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価9S = "Dummy,     顧客売価9(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価10 = "Dummy,    顧客売価10(抜き),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml顧客売価10S = "Dummy,   顧客売価10(込み),0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml発売日 = "Dummy,      　           発売日,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml締切日 = "Dummy,               　　締切日,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xmlメモ = "Dummy,                       メモ,0001,018,00000,000,0000,0050,,"
        mXml画面定義.Xml売上値引率 = "Dummy,          売上値引率,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml最小発注数 = "Dummy,          最小発注数,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml最大発注数 = "Dummy,          最大発注数,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml画像ファイル名 = "Dummy,   画像ファイル名,0000,000,00000,000,0000,0030,,"
        mXml画面定義.Xml免税区分 = "Dummy,   免税区分,0000,000,00001,001,0001,0001,"
        mXml画面定義.Xml付与ポイント = "Dummy,      付与ポイント,0000,000,00000,001,0000,0003,,"
        mXml画面定義.Xml発注区分 = "Dummy,              発注区分,0000,000,00000,001,0000,0001,,"
        mXml画面定義.Xml発注単位 = "Dummy,            発注単位数,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xml発注停止 = "Dummy,            発注停止日,0000,000,00001,001,0000,0008,,"
        mXml画面定義.Xml発注点 = "Dummy,                   発注点,0000,000,00000,001,0000,0006,,"
        mXml画面定義.Xml適正在庫 = "Dummy,               適正在庫,0000,000,00000,001,0000,0008,,"
        mXml画面定義.Xmlパーセント歩積み = "Dummy,          ％歩積み,0001,011,00000,001,0000,0005,,"
        mXml画面定義.Xml金額歩積み = "Dummy,              金額歩積み,0001,012,00000,001,0000,0004,,"
        mXml画面定義.Xml歩積みフラグ = "Dummy,          歩積みフラグ,0001,010,00000,001,0000,0001,,"
        mXml画面定義.Xml素原価込 = "Dummy,              素原価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml素原価 = "Dummy,                素原価(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml素原価1込 = "Dummy,            素原価1(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml素原価1 = "Dummy,              素原価1(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml素原価2込 = "Dummy,            素原価2(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml素原価2 = "Dummy,              素原価2(税抜),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特素原価込 = "Dummy,          特素原価(税込),0000,000,00000,001,0000,0011,,"
        mXml画面定義.Xml特素原価 = "Dummy,            特素原価(税抜),0000,000,00000,001,0000,0011,,"
        ' The last rows use the same comma layout for the read, success and error files and the
        ' report. Only 読込ファイル has a name set, and the success-file row has 0030 in its first
        ' numeric field.
        mXml画面定義.Xml読込ファイル = "Dummy,商品マスタ,0000,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xml正常ファイル = "Dummy,          ,0030,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xmlエラーファイル = "Dummy,        ,0000,000,00000,000,0000,0000,0000,"
        ' The report header gives the column titles followed by a legend of error markers. Its
        ' trailing commas are kept as part of the stored string.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,仕入先,品番,商品名,部門,サイズ,色・柄,エラー内容 (No)=NULL(N)=Numeric(Z)=Zero(B)=Byte(C)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' No printer is preset, so an empty string is stored.
        mXml画面定義.Xmlプリンター = ""

        ' Append is False, so any existing file at that path is overwritten. Shift_JIS matches the
        ' encoding the reader expects.
        Dim objWriter As New IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        ' Serialization is not inside a Try, so a write failure reaches subXml_画面定義_Read's Else
        ' branch, which does not catch it.
        serializer.Serialize(objWriter, mXml画面定義)
        ' Closing flushes the buffered text, so the file is complete only after this line.
        objWriter.Close()

    End Sub

End Class
End Namespace
