Namespace ProductCsvImport
''' <summary>
''' 商品ＣＳＶ取込（H1280MTA）の共通変数。画面定義・件数・商品明細は配分取込（ModH0291MH_Main）とは別に持つ。
''' 接続・設定値・マスタ表・オブジェクト・チェック関数は ModH0291MH_Main のものを使う（ここで宣言し直すと隠れる）。
''' </summary>
Public Module ModH1280MTA_Main

    '画面定義（商品）：項目 0, 2～121, ファイル 201～203
    Public gudt項目Data(210) As 項目Data
    Friend gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目      '型は ModH0291MH_Main（Friend）のもの
    ''' <summary>
    ''' With gudt項目Data(210) the array spans 0 to 210, so items 2 to 121 and files 201 to 203 all
    ''' fit.
    ''' </summary>
    Public Const gintSyohn_Max As Integer = 121         '取込項目の最終番号

    ''' <summary>
    ''' Its nine fields follow the same order as the nine comma positions that Frm画面定義_変更 edits:
    ''' position 0, which the edit screen keeps unchanged, then 名称, Flag, col, Check, Num, Zero,
    ''' Byte and NULL.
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
        ''' <summary>
        ''' FrmH1280MTA_変更 shows this ninth position under the heading 自動採番.
        ''' </summary>
        Dim intSyohnAuto As Integer                     '商品コード自動採番（項目 3 の 9 番目の欄）
    End Structure

    Public gstrH1280MTATitle As String
    ''' <summary>
    ''' The same names exist in ModH0291MT_Main, so code in another namespace reaches these through
    ''' ProductCsvImport.ModH1280MTA_Main, as mFrmRptPrint does for gintNG_Co.
    ''' </summary>
    Public gHeaderTitle As String
    Public gint1LineFlag As Integer
    Public gstr種別 As String
    Public gint2LineFlag As Integer
    Public gintMax_colam As Integer
    Public gstrPrinterNm As String
    Public gstrReadFile As String

    '件数
    Public gstrCSV_File_Co As Integer                   '読込行数
    Public gintOK_Co As Integer
    ''' <summary>
    ''' When above 0, mFrmRptPrint.fncエラー一覧Data puts this import's CSV書出 lines first in the error
    ''' list.
    ''' </summary>
    Public gintNG_Co As Integer
    Public gintYukouMax As Integer                      'エラーの無い行数
    Public gintTouroku_ICo As Integer                   '商品マスター登録数
    Public gintTouroku_UCo As Integer                   '商品マスター更新数
    Public gintHinban_Co As Integer                     '品番登録数
    Public gintLastSiire_Co As Integer                  '最終仕入登録数

    '消費税計算の部門・売上税区分
    Public gintTaxBumon As Integer
    Public gintTaxUKubn As Integer

    '最終仕入：更新前の商品マスター
    Public gintSIIRE_Old As Integer
    Public gdecDkin_Old As Decimal
    Public gdecDkins_Old As Decimal

    '商品明細（CSV の1行、Index 0 は未使用）
    Public gudtSYOHN() As 商品明細

    ''' <summary>
    ''' Being a value type, reading gudtSYOHN(n) into a local copies every field, so edits must be
    ''' stored back into the array; after ReDim the strings are Nothing and the numbers 0.
    ''' </summary>
    Public Structure 商品明細
        Dim mintERR As Integer          'エラー（0:正常 1:項目エラー 9:形式・日付エラー）
        Dim mstrErr As String           'エラー内容（",内容1,内容2"）
        Dim mblnTaisyou As Boolean      'この実行で書いた行
        Dim mintSyoriDate As Integer    '処理日付
        Dim mintSyoriTime As Integer    '処理時間

        Dim mintKAISYA As Integer       '会社
        Dim mintTENPO As Integer        '店舗
        Dim mlngCD As Long              '商品コード（JAN）
        Dim mlngSCD As Long             'サブコード
        Dim mstrNM As String            '商品名漢字
        Dim mstrKANA As String          '商品名カナ
        Dim mstrKIKAKU As String        '商品名規格
        Dim mintBUMON As Integer        '部門
        Dim mintMAKER As Integer        'メーカー
        Dim mintCLASS As Integer        'クラス
        Dim mintREPOT As Integer        'レポート
        Dim mstrHINBAN As String        '品番
        Dim mstrCOLOR As String         'カラー名
        Dim mstrSSIZE As String         'サイズ名
        Dim mintURITAX As Integer       '売上税区分
        Dim mintSIRTAX As Integer       '仕入税区分
        Dim mintITAK As Integer         '委託区分
        Dim mintSETKUB As Integer       'セット区分
        Dim mintNKUBN1 As Integer       '値引１
        Dim mintNKUBN2 As Integer       '値引２
        Dim mintPBAISU As Integer       'ポイント倍数
        Dim mintMIX As Integer          'ミックスマッチ
        Dim mintTANABAN As Integer      '棚番号
        Dim mlngTANTO As Long           '担当者
        Dim mintSYUKYU As Integer       '酒級
        Dim mdecDOSUU As Decimal        '度数
        Dim mdecYOURYOU As Decimal      '容量
        Dim mdecIRISUU As Decimal       '入り数
        Dim mintTANI As Integer         '単位
        Dim mdecTEIKA As Decimal        '定価
        Dim mdecIDKIN As Decimal        '移動平均原価
        Dim mintSIIRE As Integer        '仕入先
        Dim mdecUKINS As Decimal        '売価（税込）
        Dim mdecUKIN As Decimal         '売価（税抜）
        Dim mdecUKIN_N As Decimal       '売価（取込のまま）
        Dim mdecDKINS As Decimal        '原価（税込）
        Dim mdecDKIN As Decimal         '原価（税抜）
        Dim mdecTUKINS As Decimal       '特売売価（税込）
        Dim mdecTUKIN As Decimal        '特売売価（税抜）
        Dim mdecTDKINS As Decimal       '特売原価（税込）
        Dim mdecTDKIN As Decimal        '特売原価（税抜）
        Dim mintSIIRE1 As Integer       '仕入先１
        Dim mdecUKINS1 As Decimal       '売価１（税込）
        Dim mdecUKIN1 As Decimal        '売価１（税抜）
        Dim mdecDKINS1 As Decimal       '原価１（税込）
        Dim mdecDKIN1 As Decimal        '原価１（税抜）
        Dim mintSIIRE2 As Integer       '仕入先２
        Dim mdecUKINS2 As Decimal       '売価２（税込）
        Dim mdecUKIN2 As Decimal        '売価２（税抜）
        Dim mdecDKINS2 As Decimal       '原価２（税込）
        Dim mdecDKIN2 As Decimal        '原価２（税抜）
        Dim mdecKUKIN1 As Decimal       '顧客単価１
        Dim mdecKUKIN2 As Decimal       '顧客単価２
        Dim mdecKUKIN3 As Decimal       '顧客単価３
        Dim mintUDATE As Integer        '最終売上日付
        Dim mintSSDATE As Integer       '最初仕入日付
        Dim mintESDATE As Integer       '最終仕入日付
        Dim mintCOLONO As Integer       'カラー番号
        Dim mintSIZENO As Integer       'サイズ番号
        Dim mintKISETU As Integer       '季節
        Dim mintGENKA As Integer        '原価金額
        Dim mintPRES As Integer         'プレス
        Dim mintKIKAKCD1 As Integer     '企画コード１
        Dim mintKIKAKCD2 As Integer     '企画コード２
        Dim mintKIKAKCD3 As Integer     '企画コード３
        Dim mintKIKAKCD4 As Integer     '企画コード４
        Dim mintKIKAKCD5 As Integer     '企画コード５
        Dim mintKIKAKCD6 As Integer     '企画コード６
        Dim mintHINKUBN1 As Integer     '品番区分１
        Dim mintHINKUBN2 As Integer     '品番区分２
        Dim mdecZKOSU As Decimal        '在庫数量
        Dim mdecZDKEI As Decimal        '在庫下代
        Dim mdecZUKEI As Decimal        '在庫上代
        Dim mstrOPEN1 As String         '自由項目１
        Dim mintKINKYU As Integer       '緊急登録
        Dim mintKDATE As Integer        '決済日付
        Dim mdecHUkin1 As Decimal       '顧客売価１（税抜）
        Dim mdecHUkin1S As Decimal      '顧客売価１（税込）
        ''' <summary>
        ''' Named in the same pattern as mdecHUkin1 and mdecHUkin1S, for the numbers 2 to 10.
        ''' </summary>
        Dim mdecHUkin2 As Decimal
        Dim mdecHUkin2S As Decimal
        Dim mdecHUkin3 As Decimal
        Dim mdecHUkin3S As Decimal
        Dim mdecHUkin4 As Decimal
        Dim mdecHUkin4S As Decimal
        Dim mdecHUkin5 As Decimal
        Dim mdecHUkin5S As Decimal
        Dim mdecHUkin6 As Decimal
        Dim mdecHUkin6S As Decimal
        Dim mdecHUkin7 As Decimal
        Dim mdecHUkin7S As Decimal
        Dim mdecHUkin8 As Decimal
        Dim mdecHUkin8S As Decimal
        Dim mdecHUkin9 As Decimal
        Dim mdecHUkin9S As Decimal
        Dim mdecHUkin10 As Decimal
        Dim mdecHUkin10S As Decimal
        Dim mintHTDATE As Integer       '発売日
        Dim mintSMDATE As Integer       '締切日
        Dim mstrMEMO As String          'メモ
        Dim mintNBRITU As Integer       '売上値引率
        Dim mintHMINSUU As Integer      '最小発注数
        Dim mintHMAXSUU As Integer      '最大発注数
        Dim mstrGAZOU As String         '画像ファイル名
        Dim mintMenKubn As Integer      '免税区分
        Dim mintFPOINT As Integer       '付与ポイント
        Dim mintHKUBN As Integer        '発注区分
        Dim mdecHALOT As Decimal        '発注単位数
        Dim mintHATDATE As Integer      '発注停止日
        Dim mintHATEN As Integer        '発注点
        Dim mdecTZAIKO As Decimal       '適正在庫数
        Dim mdecBUDUMI_P As Decimal     '歩積み率
        Dim mintBUDUMI_KIN As Integer   '歩積み金額
        Dim mintBUDUMI_FLG As Integer   '歩積みフラグ
        Dim mdecBUDUMI_PKIN As Decimal  '歩積み率の金額
        Dim mdecBUDUMI_PKIN1 As Decimal '歩積み率の金額１
        Dim mdecBUDUMI_PKIN2 As Decimal '歩積み率の金額２
        Dim mdecBUDUMI_TPKIN As Decimal '歩積み率の金額（特売）
        Dim mdecSDKINS As Decimal       '素原価（税込）
        Dim mdecSDKIN As Decimal        '素原価（税抜）
        Dim mdecSDKINS1 As Decimal      '素原価１（税込）
        Dim mdecSDKIN1 As Decimal       '素原価１（税抜）
        Dim mdecSDKINS2 As Decimal      '素原価２（税込）
        Dim mdecSDKIN2 As Decimal       '素原価２（税抜）
        Dim mdecTSDKINS As Decimal      '特売素原価（税込）
        Dim mdecTSDKIN As Decimal       '特売素原価（税抜）
        Dim mintHinban_N As Integer
        Dim mintColor_N As Integer
        Dim mintHKosu As Integer
        Dim mintHCDate As Integer
        Dim mintBHDate As Integer
        Dim mintHinban_Flag As Integer
        Dim mintSETDATE As Integer
        Dim mintHENDATE As Integer
        Dim mintDELDATE As Integer
        Dim mintKOSDATE As Integer
        Dim mintKOSTIME As Integer
        Dim mintTNMTNO As Integer
        Dim mstrPGMID As String
    End Structure

End Module
End Namespace
