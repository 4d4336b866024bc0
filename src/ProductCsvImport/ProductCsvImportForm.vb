' Validates product rows supplied as CsvModel objects, gives each valid row a JAN code, and lists
' the rejected rows as CSV text; it also opens the settings dialog in view or edit mode.
' FncCSV読込処理 drives the import: it joins each model's fields with tabs, and FncCSV_Data_処理 splits
' them back and runs each field enabled in gudt項目Data through the numeric, zero and length checks
' in FncCSV_Data_Check_Main. Rows that pass then get an existing or newly generated code. Results
' are kept in the shared gudtSYOHN array, indexed from 1 by row number, along with the gintOK_Co
' and gintNG_Co counters. CSV書出 reads that same array, so it must be called after an import has
' filled it.
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports

Namespace ProductCsvImport
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Releases the designer-created components before the base form disposes itself.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMemo1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductCsvImportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMemo1)
        Me.KeyPreview = True
        Me.Name = "ProductCsvImportForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "H1280MTA商品CSV取込"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblMemo1 As System.Windows.Forms.Label


#Region " グローバル変数の宣言です。 "

    ''' <summary>
    ''' These events serve a host window. ProgressInitialize receives the total row count, and
    ''' ProgressChanged receives the 1-based number of the row just processed. FooterMessageChanged
    ''' receives a status text at the start and at the end of an import.
    ''' </summary>
    Public Event ProgressInitialize As ProgressInitializeEventHandler
    Public Event ProgressChanged As ProgressChangedEventHandler
    Public Event FooterMessageChanged As FooterMessageChangedEventHandler

    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection  ' DB接続コネクション
    Public mtrnOracle As Oracle.DataAccess.Client.OracleTransaction   ' DBオラクルトランザクション
    Public mcmdMate As New Oracle.DataAccess.Client.OracleCommand     ' DBコマンド
    Public mdrdMate As Oracle.DataAccess.Client.OracleDataReader      ' DBデータリーダー ※SELECT系で使用

    'Xmlのメモリーの設定
    Public mXml画面定義 As New XmlData

    'XmlのFile名の設定
    Public mstr画面定義_File As String = "\INI\H0291MH_商品CSV取込.xml"
    Public mstrXml画面定義_File As String

    'XMLシリアライズ宣言
    Public Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Public serializer As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

#End Region

    ''' <summary>
    ''' Start point for the next automatic JAN search under a prefix; a value outside the prefix's
    ''' range (0 when an import starts) means start from the range start.
    ''' </summary>
    Private mlngNextJanFrom As Long

    ''' <summary>
    ''' 確認モードのフォームを表示する
    ''' </summary>
    Public Sub sub確認()

        ' Opens the change form with gblnRead_only set, so the current settings are shown but not
        ' edited; the dialog is modal, so Dispose runs only after it closes.
        Dim frmSub As New FrmH1280MTA_変更
        frmSub.gblnRead_only = True
        frmSub.ShowDialog()
        frmSub.Dispose()

    End Sub

    ''' <summary>
    ''' 変更モードのフォームを表示する
    ''' </summary>
    ''' <returns>変更時にTrue</returns>
    Public Function sub変更() As Boolean

        Dim frmSub As New FrmH1280MTA_変更

        ' Copies each screen-definition setting of this form into the child form's hXml画面定義 before
        ' it opens, so the edit dialog starts from the values this form holds now; a setting added
        ' to XmlData is not carried over unless a line is added here.
        With frmSub.hXml画面定義
            .Xml名称 = mXml画面定義.Xml名称
            .Xmlタイトル = mXml画面定義.Xmlタイトル
            .Xml種別 = mXml画面定義.Xml種別
            .Xmlヘダー = mXml画面定義.Xmlヘダー
            .Xml店舗 = mXml画面定義.Xml店舗
            .Xml商品 = mXml画面定義.Xml商品
            .Xmlサブ = mXml画面定義.Xmlサブ
            .Xml漢字 = mXml画面定義.Xml漢字
            .Xmlカナ = mXml画面定義.Xmlカナ
            .Xml規格 = mXml画面定義.Xml規格
            .Xml部門 = mXml画面定義.Xml部門
            .Xmlメーカー = mXml画面定義.Xmlメーカー
            .Xmlクラス = mXml画面定義.Xmlクラス
            .Xmlレポ = mXml画面定義.Xmlレポ
            .Xml品番 = mXml画面定義.Xml品番
            .Xmlカラー = mXml画面定義.Xmlカラー
            .Xmlサイズ = mXml画面定義.Xmlサイズ
            .Xml税売上 = mXml画面定義.Xml税売上
            .Xml税仕入 = mXml画面定義.Xml税仕入
            .Xml委託 = mXml画面定義.Xml委託
            .Xmlセット = mXml画面定義.Xmlセット
            .Xml値引1 = mXml画面定義.Xml値引1
            .Xml値引2 = mXml画面定義.Xml値引2
            .Xmlポイント = mXml画面定義.Xmlポイント
            .Xmlミックス = mXml画面定義.Xmlミックス
            .Xml棚番 = mXml画面定義.Xml棚番
            .Xml担当者 = mXml画面定義.Xml担当者
            .Xml酒級 = mXml画面定義.Xml酒級
            .Xml度数 = mXml画面定義.Xml度数
            .Xml容量 = mXml画面定義.Xml容量
            .Xml入り数 = mXml画面定義.Xml入り数
            .Xml単位 = mXml画面定義.Xml単位
            .Xml定価 = mXml画面定義.Xml定価
            .Xml移動平均 = mXml画面定義.Xml移動平均
            .Xml仕入先 = mXml画面定義.Xml仕入先
            .Xml売価込 = mXml画面定義.Xml売価込
            .Xml売価 = mXml画面定義.Xml売価
            .Xml原価込 = mXml画面定義.Xml原価込
            .Xml原価 = mXml画面定義.Xml原価
            .Xml特売価込 = mXml画面定義.Xml特売価込
            .Xml特売価 = mXml画面定義.Xml特売価
            .Xml特原価込 = mXml画面定義.Xml特原価込
            .Xml特原価 = mXml画面定義.Xml特原価
            .Xml仕入先1 = mXml画面定義.Xml仕入先1
            .Xml売価1込 = mXml画面定義.Xml売価1込
            .Xml売価1 = mXml画面定義.Xml売価1
            .Xml原価1込 = mXml画面定義.Xml原価1込
            .Xml原価1 = mXml画面定義.Xml原価1
            .Xml仕入先2 = mXml画面定義.Xml仕入先2
            .Xml売価2込 = mXml画面定義.Xml売価2込
            .Xml売価2 = mXml画面定義.Xml売価2
            .Xml原価2込 = mXml画面定義.Xml原価2込
            .Xml原価2 = mXml画面定義.Xml原価2
            .Xml顧客単価1 = mXml画面定義.Xml顧客単価1
            .Xml顧客単価2 = mXml画面定義.Xml顧客単価2
            .Xml顧客単価3 = mXml画面定義.Xml顧客単価3
            .Xml最終売上 = mXml画面定義.Xml最終売上
            .Xml最初仕入 = mXml画面定義.Xml最初仕入
            .Xml最終仕入 = mXml画面定義.Xml最終仕入
            .Xmlカラー番 = mXml画面定義.Xmlカラー番
            .Xmlサイズ番 = mXml画面定義.Xmlサイズ番
            .Xml季節 = mXml画面定義.Xml季節
            .Xml原価金額 = mXml画面定義.Xml原価金額
            .Xmlプレス = mXml画面定義.Xmlプレス
            .Xml企画1 = mXml画面定義.Xml企画1
            .Xml企画2 = mXml画面定義.Xml企画2
            .Xml企画3 = mXml画面定義.Xml企画3
            .Xml企画4 = mXml画面定義.Xml企画4
            .Xml企画5 = mXml画面定義.Xml企画5
            .Xml企画6 = mXml画面定義.Xml企画6
            .Xml品番1 = mXml画面定義.Xml品番1
            .Xml品番2 = mXml画面定義.Xml品番2
            .Xml在庫数量 = mXml画面定義.Xml在庫数量
            .Xml在庫下代 = mXml画面定義.Xml在庫下代
            .Xml在庫上代 = mXml画面定義.Xml在庫上代
            .Xml自由1 = mXml画面定義.Xml自由1
            .Xml緊急登録 = mXml画面定義.Xml緊急登録
            .Xml決済日付 = mXml画面定義.Xml決済日付
            .Xml顧客売価1 = mXml画面定義.Xml顧客売価1
            .Xml顧客売価2 = mXml画面定義.Xml顧客売価2
            .Xml顧客売価3 = mXml画面定義.Xml顧客売価3
            .Xml顧客売価4 = mXml画面定義.Xml顧客売価4
            .Xml顧客売価5 = mXml画面定義.Xml顧客売価5
            .Xml顧客売価6 = mXml画面定義.Xml顧客売価6
            .Xml顧客売価7 = mXml画面定義.Xml顧客売価7
            .Xml顧客売価8 = mXml画面定義.Xml顧客売価8
            .Xml顧客売価9 = mXml画面定義.Xml顧客売価9
            .Xml顧客売価10 = mXml画面定義.Xml顧客売価10
            .Xml顧客売価1S = mXml画面定義.Xml顧客売価1S
            .Xml顧客売価2S = mXml画面定義.Xml顧客売価2S
            .Xml顧客売価3S = mXml画面定義.Xml顧客売価3S
            .Xml顧客売価4S = mXml画面定義.Xml顧客売価4S
            .Xml顧客売価5S = mXml画面定義.Xml顧客売価5S
            .Xml顧客売価6S = mXml画面定義.Xml顧客売価6S
            .Xml顧客売価7S = mXml画面定義.Xml顧客売価7S
            .Xml顧客売価8S = mXml画面定義.Xml顧客売価8S
            .Xml顧客売価9S = mXml画面定義.Xml顧客売価9S
            .Xml顧客売価10S = mXml画面定義.Xml顧客売価10S
            .Xml発売日 = mXml画面定義.Xml発売日
            .Xml締切日 = mXml画面定義.Xml締切日
            .Xmlメモ = mXml画面定義.Xmlメモ
            .Xml売上値引率 = mXml画面定義.Xml売上値引率
            .Xml最小発注数 = mXml画面定義.Xml最小発注数
            .Xml最大発注数 = mXml画面定義.Xml最大発注数
            .Xml画像ファイル名 = mXml画面定義.Xml画像ファイル名
            .Xml免税区分 = mXml画面定義.Xml免税区分
            .Xml付与ポイント = mXml画面定義.Xml付与ポイント
            .Xml発注区分 = mXml画面定義.Xml発注区分
            .Xml発注単位 = mXml画面定義.Xml発注単位
            .Xml発注停止 = mXml画面定義.Xml発注停止
            .Xml発注点 = mXml画面定義.Xml発注点
            .Xml適正在庫 = mXml画面定義.Xml適正在庫
            .Xmlパーセント歩積み = mXml画面定義.Xmlパーセント歩積み
            .Xml金額歩積み = mXml画面定義.Xml金額歩積み
            .Xml歩積みフラグ = mXml画面定義.Xml歩積みフラグ
            .Xml素原価込 = mXml画面定義.Xml素原価込
            .Xml素原価 = mXml画面定義.Xml素原価
            .Xml素原価1込 = mXml画面定義.Xml素原価1込
            .Xml素原価1 = mXml画面定義.Xml素原価1
            .Xml素原価2込 = mXml画面定義.Xml素原価2込
            .Xml素原価2 = mXml画面定義.Xml素原価2
            .Xml特素原価込 = mXml画面定義.Xml特素原価込
            .Xml特素原価 = mXml画面定義.Xml特素原価
            .Xml読込ファイル = mXml画面定義.Xml読込ファイル
            .Xml正常ファイル = mXml画面定義.Xml正常ファイル
            .Xmlエラーファイル = mXml画面定義.Xmlエラーファイル
            .Xml帳票ヘッダーA = mXml画面定義.Xml帳票ヘッダーA
            .Xmlプリンター = mXml画面定義.Xmlプリンター
        End With

        frmSub.gblnRead_only = False
        frmSub.ShowDialog()
        frmSub.Dispose()

        ' The result is the child's gblnSetFlag, read after the dialog has closed.
        Return frmSub.gblnSetFlag

    End Function

#Region "CSV出力処理"

    '----------------------------------------------
    '  処理開始(CSV区切り)
    '----------------------------------------------
    Public Function CSV書出() As List(Of String)
        ' Builds the error report in memory: the heading line, the column title line, then one
        ' line per rejected row. The caller decides where the list is written.
        Dim CsvBuf As New List(Of String)

        Call fncCSV_Write_Head(CsvBuf)
        Call fncCSV_Write_Item(CsvBuf)

        Return CsvBuf
    End Function


    '----------------------------------------------
    '  CSVファイルへヘッダー部の外貨書き込み処理（遷移元への戻り値なし）
    '
    '　機能：遷移元へのパラメータ設定処理を行う
    '　戻値：True   - 初期処理成功
    '　　　　False  - 初期処理失敗
    '
    '----------------------------------------------
    Private Function fncCSV_Write_Head(ByVal csvs As IList(Of String)) As Boolean
        Dim Ret As Boolean
        Dim strTmp As String = Replace(Replace(ModH1280MTA_Main.gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf
        csvs.Add(strTmp)
        Call fncCSV_Write_Title(csvs)
        Return Ret
    End Function


    '----------------------------------------------
    '  CSVファイルへタイトル部の外貨書き込み処理（遷移元への戻り値なし）
    '
    '　機能：遷移元へのパラメータ設定処理を行う
    '　戻値：True   - 初期処理成功
    '　　　　False  - 初期処理失敗
    '
    '----------------------------------------------
    Private Function fncCSV_Write_Title(ByVal csvs As IList(Of String)) As Boolean
        Dim Ret As Boolean

        Dim strTmp As String = ""
        ' Takes the seven column captions from the first header record. Each caption, including
        ' the last, ends with a comma, so the title line has the same
        ' seven-fields-plus-trailing-comma shape as the item lines.
        With gudt帳票ヘッダー項目Data(0)
            strTmp = strTmp & .mstrHeaderNm1 & ","
            strTmp = strTmp & .mstrHeaderNm2 & ","
            strTmp = strTmp & .mstrHeaderNm3 & ","
            strTmp = strTmp & .mstrHeaderNm4 & ","
            strTmp = strTmp & .mstrHeaderNm5 & ","
            strTmp = strTmp & .mstrHeaderNm6 & ","
            strTmp = strTmp & .mstrHeaderNm7 & ","
            csvs.Add(strTmp)
        End With
        Return Ret
    End Function


    '----------------------------------------------
    '  CSVファイルへ商品部外貨書き込み処理（遷移元への戻り値なし）
    '
    '　機能：遷移元へのパラメータ設定処理を行う
    '　戻値：True   - 初期処理成功
    '　　　　False  - 初期処理失敗
    '
    '----------------------------------------------
    Private Function fncCSV_Write_Item(ByVal csvs As IList(Of String)) As Boolean

        Dim strTmp As String
        Dim i As Integer = 0

        fncCSV_Write_Item = True

        ' Starts at index 1 because the import stores row n at gudtSYOHN(n) and leaves index 0
        ' unused. Only rows whose mintERR is nonzero are written, so an import with no errors
        ' yields just the two heading lines.
        For i = 1 To UBound(ModH1280MTA_Main.gudtSYOHN)
            With gudtSYOHN(i)
                If .mintERR <> 0 Then
                    strTmp = ""
                    ' Each line holds supplier, part number, name, department, size, colour and
                    ' the error text. Numbers are formatted with "#0", so zero prints as 0 rather
                    ' than blank.
                    strTmp = strTmp & Format(.mintSIIRE, "#0") & ","
                    strTmp = strTmp & .mstrHINBAN & ","
                    strTmp = strTmp & .mstrNM & ","
                    strTmp = strTmp & Format(.mintBUMON, "#0") & ","
                    strTmp = strTmp & .mstrSSIZE & ","
                    strTmp = strTmp & .mstrCOLOR & ","
                    strTmp = strTmp & .mstrErr & ","
                    csvs.Add(strTmp)
                End If
            End With
        Next


    End Function

#End Region

#Region "CSV読込処理"

    Public Function FncCSV読込処理(data As IList(Of CsvModel)) As Boolean

        Dim strCSV_Buffer As String ' CSVから文字列データ格納エリア
        Dim intLine As Integer      ' CSVデータ行数
        Dim rc As Boolean

        FncCSV読込処理 = True
        ' Counters and the code-search start are reset on every call, so each import reports only
        ' its own totals. Setting mlngNextJanFrom to 0 makes the first new code under any prefix
        ' search from the start of its range.
        gintOK_Co = 0
        gintNG_Co = 0
        intLine = 0

        RaiseEvent FooterMessageChanged("商品読込処理を開始しました。", False)
        RaiseEvent ProgressInitialize(data.Count)

        ' Sized to data.Count so that indices 1 to Count exist for rows numbered from 1; ReDim
        ' without Preserve discards the previous import's results.
        ReDim gudtSYOHN(data.Count)

        mlngNextJanFrom = 0

        ' Fields are joined with tabs in a fixed order. The intColam values in gudt項目Data count
        ' columns in this order starting at 1, so reordering this string changes which definition
        ' applies to each field.
        For Each csv As CsvModel In data

            '読込んだ行から条件に当てはめる文字列'文字列処理
            strCSV_Buffer = $"{csv.Siire}{vbTab}{csv.Tanto}{vbTab}{csv.Hinban}{vbTab}{csv.SyohnName}{vbTab}{csv.Bumon}{vbTab}{csv.Jan}{vbTab}{csv.Kisetsu}{vbTab}{csv.Maker}{vbTab}{csv.ClassCd}{vbTab}{csv.BudumiFlg}{vbTab}{csv.BudumiP}{vbTab}{csv.BudumiKin}{vbTab}{csv.SSize}{vbTab}{csv.Color}{vbTab}{csv.Irisu}{vbTab}{csv.Dkin}{vbTab}{csv.Ukin_n}{vbTab}{csv.Memo}"

            '件数カウント＆エリア確保
            intLine = intLine + 1

            '内容チェック処理
            rc = FncCSV_Data_処理(strCSV_Buffer, intLine, csv.JanPrefix)

            ' A row that passed gets its resolved or generated code written back into the model,
            ' replacing the Jan it came in with. A nonzero mintERR only marks the model as an
            ' error and leaves Jan as it was.
            If gudtSYOHN(intLine).mintERR = 0 Then
                csv.Jan = gudtSYOHN(intLine).mlngCD
            Else
                csv.IsError = True
            End If

            RaiseEvent ProgressChanged(intLine)

        Next

        ' intLine ends as the number of models processed, rejected ones included.
        gstrCSV_File_Co = intLine

        RaiseEvent FooterMessageChanged("商品読込処理を終了しました。", False)


    End Function

    '--------------------------------------------------
    ' 機能：CSVデータの書式等をチェックする処理
    '
    ' 戻値：True   - 初期処理成功
    '       False  - 初期処理失敗
    '
    ' 備考：
    '--------------------------------------------------
    Private Function FncCSV_Data_処理(strData As String, intLine As Integer, janPrefix As Long) As Boolean

        Dim rc As Boolean           ' 関数戻り値
        Dim Str_Array() As String   ' カロンをスペースに置換
        Dim j As Integer            ' カウンタ
        Dim i As Integer            ' カウント

        FncCSV_Data_処理 = True

        ' タブでエリアの分割（名称などのカンマで列がずれない）
        Str_Array = Split(strData, vbTab)

        ' CSV構造体にNullを代入
        Call SubGudtSyohn_New(intLine)

        ' 項目数のチェック
        If UBound(Str_Array) + 1 < gintMax_colam Then
            ' エラーフラグをセット
            Call FncCSV_Data_Set(intLine, 192, "9")
            ' エラー理由をセット
            Call FncCSV_Data_Set(intLine, 191, FormatErrorMessage((UBound(Str_Array) + 1)))
            ' A row with too few columns is counted as NG here, and the function returns before
            ' the field checks and before the OK/NG count at the end, so each row is counted once.
            ' For example, with gintMax_colam 18 and a split giving 17 fields, the row stops here.
            gintNG_Co = gintNG_Co + 1
            FncCSV_Data_処理 = False
            Exit Function
        End If

        ' 項目数分のデータが読めたらデータチェック処理に移る
        For i = 0 To gintMax_colam - 1
            ' For column i (0-based), scans definitions from index 2 up to gintSyohn_Max and
            ' checks every enabled one whose intColam equals i+1. One column can therefore feed
            ' several items, and a column with no matching definition is ignored.
            For j = 2 To gintSyohn_Max
                If gudt項目Data(j).intFlag = 1 Then                 ' データ取得がある場合
                    If gudt項目Data(j).intColam = (i + 1) Then

                        ' All double quotes are removed and the value is trimmed before checking,
                        ' so a field written with surrounding quotes around ABC is checked and
                        ' stored as ABC.
                        rc = FncCSV_Data_Check_Main(intLine, j, Str_Array(i).Replace("""", "").Trim)

                        If rc = False Then
                            FncCSV_Data_処理 = False
                            Exit For
                        End If
                    End If
                End If
            Next j

            If FncCSV_Data_処理 = False Then Exit For
        Next i

        ' Runs once all fields are set and before the error test, so it applies to rejected rows
        ' as well.
        Call SubSYOHN_TAXPBAISU_Set(intLine)    ' CSV構造体の品番カラーサイズ検索用データにセット

        If gudtSYOHN(intLine).mintERR = 0 Then
            ' A blank name on a valid row is replaced by the department's name, looked up in
            ' gdtbBumon by mintBUMON.
            If String.IsNullOrWhiteSpace(gudtSYOHN(intLine).mstrNM) Then
                gudtSYOHN(intLine).mstrNM = ModH0291MH_Main.GetNM_MyTable(gdtbBumon, gudtSYOHN(intLine).mintBUMON)
            End If

            ' A code of 0 means the row carried no JAN. A row with a nonzero code keeps it and
            ' skips both lookup and generation.
            If gudtSYOHN(intLine).mlngCD = 0 Then

                ' 税対応 引数消費税区分(上代単価)追加 S
                If gintAutoTaxInOut_In = 1 Then
                    ' 部門消費税区分取得
                    Call SubBumonTaxkubn_Get_Insert(intLine)
                    ' The tax-adjusted selling price is computed before the search below because
                    ' mdecUKINS is one of the search keys; today's date, formatted as yyyyMMdd, is
                    ' passed to the calculation.
                    gudtSYOHN(intLine).mdecUKINS = FncCALC_UKINS(gudtSYOHN(intLine).mdecUKIN_N, gintTaxBumon, gintTaxUKubn, Format(Now, "yyyyMMdd"), 0)
                End If
                ' 税対応 引数消費税区分(上代単価)追加 E

                Call SubBumonBudumi(intLine)    '部門マスタより履歴Noをセット
                Call SubPercentBudumi(intLine)  '部門マスタより上代←利益率をセット
                Call SubBudumiGenka(intLine)    '部門マスタより原価←他経費をセット

                ' A positive prefix limits both the match search and the generated code to
                ' 13-digit codes beginning with that prefix.
                If janPrefix > 0 Then
                    ' Pads the prefix to 13 digits with zeros for the lower bound and with nines
                    ' for the upper bound. Prefix 4912 gives 4912000000000 to 4912999999999, and a
                    ' prefix longer than 13 digits is cut to its first 13.
                    Dim janFrom As Long = CLng(janPrefix.ToString.PadRight(13, "0"c).Substring(0, 13))
                    Dim janTo As Long = CLng(janPrefix.ToString.PadRight(13, "9"c).Substring(0, 13))

                    With gobjSyohn
                        ' Empties the shared gobjSyohn before each search, so the mudtSYOHN(0)
                        ' read below comes from this row's search and not a previous row's.
                        .sub商品_Clear_All()

                        .mintKaisya = gintIni会社

                        ' A product matching maker, department, part number, colour, size, cost
                        ' and tax-adjusted price within the range supplies its code, so no new one
                        ' is generated for it.
                        If .Fnc品番カラーサイズ_検索(gudtSYOHN(intLine).mintMAKER, gudtSYOHN(intLine).mintBUMON, gudtSYOHN(intLine).mstrHINBAN, gudtSYOHN(intLine).mstrCOLOR, gudtSYOHN(intLine).mstrSSIZE, gudtSYOHN(intLine).mdecDKIN, gudtSYOHN(intLine).mdecUKINS, janFrom, janTo) = True Then
                            gudtSYOHN(intLine).mlngCD = .mudtSYOHN(0).mlngCD
                        Else
                            ' Each new code under a prefix starts its search from the code given
                            ' to the previous new row, when that code lies in this prefix's range;
                            ' otherwise from the range start.
                            gudtSYOHN(intLine).mlngCD = .FncAuto_JAN_Get(If(mlngNextJanFrom < janFrom OrElse mlngNextJanFrom > janTo, janFrom, mlngNextJanFrom), janTo)
                            ' For example, after 4912000000005 is issued, the next 4912 row passes
                            ' 4912000000005 as its start. A row with prefix 4550 finds that value
                            ' out of its range and starts from 4550000000000.
                            mlngNextJanFrom = gudtSYOHN(intLine).mlngCD
                        End If
                    End With
                Else
                    With gobjSyohn
                        .sub商品_Clear_All()

                        .mintKaisya = gintIni会社

                        '品番、カラー、サイズ、消費税区分7・11売価で同部門同品番があれば同じJANコード
                        If .Fnc品番カラーサイズ_検索(gudtSYOHN(intLine).mintMAKER, gudtSYOHN(intLine).mintBUMON, gudtSYOHN(intLine).mstrHINBAN, gudtSYOHN(intLine).mstrCOLOR, gudtSYOHN(intLine).mstrSSIZE, gudtSYOHN(intLine).mdecDKIN, gudtSYOHN(intLine).mdecUKINS, 0, 99999999999999) = True Then
                            gudtSYOHN(intLine).mlngCD = .mudtSYOHN(0).mlngCD
                        Else
                            ' Without a prefix, the search spans 0 to 99999999999999 and a new
                            ' code comes from the one-argument FncAuto_JAN_Get using gintJAN_Head;
                            ' mlngNextJanFrom is not updated on this path.
                            gudtSYOHN(intLine).mlngCD = .FncAuto_JAN_Get(gintJAN_Head)
                        End If
                    End With
                End If
            End If

            ' Rows are counted OK or NG by mintERR after every check has run, so a field error
            ' found in the column loop is counted here as NG.
            gintOK_Co = gintOK_Co + 1
        Else
            gintNG_Co = gintNG_Co + 1
        End If

    End Function

    '--------------------------------------------------
    ' 機能：CSVデータの書式等をチェックのメイン処理
    '
    ' 引数：intLine - 行No.
    '      intXml  - XML定義体の対象項目位置
    '      strData - チェックする項目の値
    '
    ' 戻値：True   - 初期処理成功
    '       False  - 初期処理失敗
    '
    ' 備考：
    '--------------------------------------------------
    Private Function FncCSV_Data_Check_Main(intLine As Integer, intXml As Integer, strData As String) As Boolean

        Dim rc As Boolean           ' 関数戻り値
        Dim strName As String       ' 項目名称
        Dim intNumeric As Integer   ' 数値フラグ
        Dim intZero As Integer      ' ゼロフラグ
        Dim intByte As Integer      ' 文字数

        FncCSV_Data_Check_Main = True

        ' 項目名称の抽出
        strName = Trim(gudt項目Data(intXml).strName)

        ' 数値フラグの抽出
        intNumeric = gudt項目Data(intXml).intNumeric

        ' ゼロフラグの抽出
        intZero = gudt項目Data(intXml).intZero

        ' 文字数の抽出
        intByte = gudt項目Data(intXml).intByte

        ' データが設定されていない場合
        If strData = vbNullString Then

            ' An empty field is checked as a single space when it is text and as 0 when it is
            ' numeric. An empty numeric field with intZero 1 therefore fails the zero check, and
            ' an empty text field passes the length check whenever intByte is at least 1.
            If intNumeric = 0 Then
                strData = " "
            Else
                strData = "0"
            End If
        End If

        ' 数値チェック
        rc = FncNumeric_check(strData, intNumeric)

        ' Checks run in the order numeric, zero, length, and only the first failure is recorded
        ' with its message. The value is stored through FncCSV_Data_Set only when all three pass.
        If rc = True Then

            ' ゼロチェック
            rc = FncZero_check(strData, intZero, intNumeric)

            If rc = True Then

                ' 文字数チェック
                rc = FncByte_check(strData, intByte, intNumeric)

                ' strData is passed ByRef to FncByte_check, so any quote replaced there is what
                ' gets stored below.
                If rc = True Then

                    ' 各種データのセット
                    Call FncCSV_Data_Set(intLine, intXml, strData)

                Else

                    ' エラーフラグをセット
                    Call FncCSV_Data_Set(intLine, 190, "1")
                    ' エラー理由をセット
                    Call FncCSV_Data_Set(intLine, 191, ByteErrorMessage(strName))

                End If

            Else

                ' エラーフラグをセット
                Call FncCSV_Data_Set(intLine, 190, "1")
                ' エラー理由をセット
                Call FncCSV_Data_Set(intLine, 191, ZeroErrorMessage(strName))

            End If

        Else

            ' エラーフラグ設定
            Call FncCSV_Data_Set(intLine, 190, "1")
            Call FncCSV_Data_Set(intLine, 191, NumericErrorMessage(strName))

        End If

    End Function

    '----------------------------------------------
    ' 機能：数値チェック処理
    '
    ' 引数：strData    - チェック項目
    '       intNumeric - 数値フラグ
    '
    ' 戻値：True  - チェックOK
    '       False - チェックNG
    '
    ' 備考：
    '----------------------------------------------
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean

        FncNumeric_check = True

        ' 数値チェック
        If intNumeric = 1 Then
            ' Only numeric items (intNumeric 1) are tested, using IsNumeric; text items always
            ' pass.
            If IsNumeric(strData) = False Then
                FncNumeric_check = False
            End If
        End If

    End Function

    '----------------------------------------------
    ' 機能：ゼロチェック処理
    '
    ' 引数：strData    - チェック項目
    '       intZero    - ゼロフラグ
    '       intNumeric - 数値フラグ
    '
    ' 戻値：True  - チェックOK
    '       False - チェックNG
    '
    ' 備考：
    '----------------------------------------------
    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean

        FncZero_check = True

        ' ゼロの可・不可の確認
        If intNumeric = 1 Then
            If intZero = 1 Then
                ' Relies on the numeric check having passed first, otherwise CLng would throw on
                ' non-numeric text. CLng rounds, so 0.4 counts as zero here.
                If CLng(strData) = 0 Then
                    FncZero_check = False
                End If
            End If
        End If

    End Function

    '----------------------------------------------
    ' 機能：文字数チェック処理
    '
    ' 引数：strData    - チェック項目
    '       intByte    - 文字数
    '       intnumeric - 数値フラグ
    '
    ' 戻値：True  - チェックOK
    '       False - チェックNG
    '
    ' 備考：
    '----------------------------------------------
    Private Function FncByte_check(ByRef strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean

        Dim intDataLen As Long      ' 項目長

        FncByte_check = True

        ' 項目長の抽出
        If intnumeric = 0 Then
            ' Text length is measured in Shift_JIS bytes, where a full-width character counts 2;
            ' an intByte of 10 allows 5 full-width or 10 half-width characters.
            intDataLen = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)

            ' 文字数のチェック
            If intDataLen > intByte Then
                FncByte_check = False
            Else
                ' Within the length limit, gintUpCommaSyori 0 rejects any single quote, and 1
                ' replaces each quote with a half-width space that reaches the caller through
                ' ByRef. Any other value leaves the text unchanged.
                Select Case gintUpCommaSyori
                    Case 0 'チェックしない。
                        If strData.Contains("'") Then
                            FncByte_check = False
                        End If
                    Case 1 '半角空白に変換
                        strData = Replace(strData, "'", " ")
                End Select
            End If
        Else

            ' For numeric items, intByte is a digit count: 5 gives 10^5-1 = 99999, so 100000
            ' fails. Only the upper bound is checked.
            intDataLen = CLng(10 ^ intByte - 1)

            If CLng(strData) > intDataLen Then
                FncByte_check = False
            End If
        End If

    End Function

#End Region


End Class
End Namespace
