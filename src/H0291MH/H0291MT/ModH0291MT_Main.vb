Namespace H0291MH.H0291MT
''' <summary>
''' 発注ＣＳＶ取込（H0291MT）の共通変数。画面定義の状態は配分取込（ModH0291MH_Main）とは別に持つ。
''' 接続・マスタ表・キャッシュ・チェック関数は ModH0291MH_Main のものを使う。
''' </summary>
Module ModH0291MT_Main

    '画面定義（発注）
    Public gudt項目Data(210) As 項目Data
    ''' <summary>
    ''' Five entries, indexes 0 to 4.
    ''' </summary>
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    ''' <summary>
    ''' Six entries, indexes 0 to 5.
    ''' </summary>
    Public gudtCommandData(5) As Command項目

    Public gstrH0291MTTitle As String
    ''' <summary>
    ''' The same names exist in ModH1280MTA_Main, so code in another namespace reaches these through
    ''' the module name, as mFrmRptPrint does for gintNG_Co.
    ''' </summary>
    Public gHeaderTitle As String
    Public gint1LineFlag As Integer
    Public gstr種別 As String
    Public gint2LineFlag As Integer
    Public gintMax_HACYUcolam As Integer
    Public gstrPrinterNm As String
    Public gstrReadFile As String

    '件数
    Public gstrCSV_File_Co As Integer       '作成した発注明細数
    Public gintOK_Co As Integer
    ''' <summary>
    ''' When above 0, mFrmRptPrint.fncエラー一覧Data adds this import's CSV書出 lines to the error list,
    ''' after the product import's lines.
    ''' </summary>
    Public gintNG_Co As Integer
    Public gintWrite_Co As Integer
    Public gintTouroku_Co As Integer
    Public gintERRType As Integer

    '発注明細（Index 0 は未使用）
    Public gudtHACYU() As 発注明細

    ''' <summary>
    ''' Being a value type, reading gudtHACYU(n) into a local copies every field, so changes must be
    ''' stored back into the array to take effect; after ReDim the strings are Nothing and the
    ''' numbers 0.
    ''' </summary>
    Public Structure 発注明細
        Dim mintERR As Integer          'エラー（0:正常 9:取込不可）
        Dim mstrErr As String           'エラー内容（",内容1,内容2"）
        Dim mintSDATE As Integer        '発注日付
        Dim mintTENPO As Integer        '店舗
        Dim mintKUBN As Integer         '仕入区分
        Dim mintSIIRE As Integer        '仕入先
        Dim mintDENP As Integer         '伝票番号
        Dim mintGYO As Integer          '行番号
        Dim mintNDATE As Integer        '納入予定日
        Dim mintNDATE1 As Integer       '製品仕上
        Dim mlngTANTO As Long           '担当者
        Dim mintITAK As Integer         '委託
        Dim mintMaker As Integer        'メーカー
        Dim mintBUMON As Integer        '部門
        Dim mlngJAN As Long             '商品
        Dim mintTOKUBAI As Integer      '特売
        Dim mintHAKUBN As Integer       '発注区分
        Dim mintHAHOU As Integer        '発注方法
        Dim mintTAXKUBN As Integer      '税区分
        Dim mdecKOSU As Decimal         '数量
        Dim mintIRISUU As Integer       '入り数
        Dim mdecUKIN As Decimal         '売価税抜
        Dim mdecUKINS As Decimal        '売価税込
        Dim mdecDKIN As Decimal         '原価税抜
        Dim mdecDKINS As Decimal        '原価税込
        Dim mstrMEMO1 As String         '備考1
        Dim mstrMEMO2 As String         '備考2
        Dim mstrHINBAN As String        '品番
        Dim mintCOLONO As Integer       'カラー
        Dim mintSIZENO As Integer       'サイズ
        Dim mintKISETU As Integer       '季節
        Dim mstrCOLOR As String         'カラー名称
        Dim mstrSSIZE As String         'サイズ名称
        Dim mintTagNo As Integer        'タグ番号（>0 で値札依頼）
        Dim mintTYOUAI As Integer       '調達区分（仕入先）
        Dim mstrNM As String            '商品名（商品マスタ）
        Dim mdecTEIKA As Decimal        '定価（商品マスタ）
        Dim intTagHDate As Integer      '値札日付
        Dim mstrFileName As String      '取込ファイル名
        Dim csv As CsvModel             '元の行
        Dim mintSyoriDate As Integer    '処理日付
        Dim mintSyoriTime As Integer    '処理時間
    End Structure

    '書込み用（伝票１枚分の明細とキー）
    Public gudtM() As clsHACY.ClsHACY.HACYU_MEISAI
    Public gudtKEY As clsHACY.ClsHACY.HACYU_KEY
    Public gintWriteLine As Integer
    Public gintGYO As Integer

    ''' <summary>
    ''' Five integers named like the 発注明細 fields mintSDATE, mintTENPO, mintKUBN, mintSIIRE and
    ''' mintDENP.
    ''' </summary>
    Public gintData_SDATE As Integer
    Public gintData_TENPO As Integer
    Public gintData_KUBN As Integer
    Public gintData_SIIRE As Integer
    Public gintData_DENP As Integer

    ''' <summary>
    ''' A second set of the same five names, with the Back prefix in place of Data.
    ''' </summary>
    Public gintBack_SDATE As Integer
    Public gintBack_TENPO As Integer
    Public gintBack_KUBN As Integer
    Public gintBack_SIIRE As Integer
    Public gintBack_DENP As Integer

End Module
End Namespace
