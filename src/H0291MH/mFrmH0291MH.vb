' Imports a supplier allocation CSV and registers products, orders and allocations from it. Load
' shares one Oracle connection with every helper object and copies settings into globals. Shown
' reads the screen-definition XML for this form and for mH1280MTA and mH0291MT, then insists on a
' valid operator. F11 turns the chosen file into a CsvModel list that the three read steps
' validate in turn, each keeping its own OK and NG counts in module globals. F12 runs the matching
' execute steps in the same order and, on success, writes a PDF and CSV of mH0291MT's report data.
' Progress and footer messages from all three arrive as events posted to the UI thread.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Threading

Namespace H0291MH
''' <summary>
''' Fkey is the single record of which function keys should be enabled; handlers change it and then
''' push it to CntFP through subFkey_Function. gudtHAIBN is filled while reading and consumed by
''' Fnc実行処理, so it carries the allocation rows from F11 to F12.
''' </summary>
Public Class mFrmH0291MH

    Private Const GetFilesFormat As String = "{0}*.CSV"
    Private Const RegexFormat As String = "\d{1,13}_\d{1,6}_\d{8}.CSV"

    ''' <summary>
    ''' Sub-forms used for their read and execute logic. Load routes their progress and message
    ''' events to this form's handlers, and their read steps run before this form's own on the same
    ''' CsvModel list.
    ''' </summary>
    Public mH1280MTA As ProductCsvImport.ProductCsvImportForm = New ProductCsvImport.ProductCsvImportForm
    Public mH0291MT As H0291MH.H0291MT.mFrmH0291MT = New H0291MH.H0291MT.mFrmH0291MT

    ''' <summary>
    ''' Raised by this form's own read, delete and execute steps. Load attaches them to the same
    ''' three handlers as the sub-forms' events, so one footer and one progress bar show whichever
    ''' step is running.
    ''' </summary>
    Public Event ProgressInitialize(Maximum As Integer)
    Public Event ProgressChanged(Value As Integer)
    Public Event FooterMessageChanged(Message As String, isAlert As Boolean)

    ''' <summary>
    ''' Captured in Load and used by the three event handlers to post UI updates; an event raised
    ''' before Load runs would find it unset.
    ''' </summary>
    Private context As SynchronizationContext

    ''' <summary>
    ''' True after the user agrees, on F11, to re-import a file name that is already registered.
    ''' sub実行 then deletes the earlier rows first, and sub画面初期化 clears it.
    ''' </summary>
    Private _IsRegisteredFile As Boolean
    Private _ReadFile As String
    ''' <summary>
    ''' Full path of the chosen CSV. The setter keeps txtRead_File in step with it. The name without
    ''' extension is the import key for IsRegisteredFile, DeleteRegesterdFile and each CsvModel, and
    ''' the file name is reused for the CSV and PDF written into gstrOKFile.
    ''' </summary>
    Private Property ReadFile As String
        Get
            Return _ReadFile
        End Get
        Set(value As String)
            _ReadFile = value
            txtRead_File.Text = value
        End Set
    End Property


    ''' <summary>
    ''' True only when Load opened the connection through gobjCommDB, so FormClosed closes it only
    ''' in that case and leaves a connection it was handed alone.
    ''' </summary>
    Private mblnDBOpen As Boolean
    Private mstrCommand As String

    Public mcnnMate As New Oracle.DataAccess.Client.OracleConnection  'データベースコネクション
    Public mtrnOracle As Oracle.DataAccess.Client.OracleTransaction    'トランザクションオブジェクト
    ''' <summary>
    ''' FncSQL_Read_Exec_Table reuses this command for every query, pointing it at mcnnMate each
    ''' time.
    ''' </summary>
    Public mcmdMate As New Oracle.DataAccess.Client.OracleCommand     'コマンドオブジェクト
    Public mdrdMate As Oracle.DataAccess.Client.OracleDataReader      'データリーダーオブジェクト

    ''' <summary>
    ''' Index 1 to 24 holds the wanted enabled state of each function key; index 0 is not used.
    ''' After changing entries, call subFkey_Function, or the panel keeps showing the old state.
    ''' </summary>
    Private Fkey(24) As Boolean
    ''' <summary>
    ''' While True, subTANTO_Get skips the operator check. It is set around the master-picker dialog
    ''' and reset to False at the end of every subTANTO_Get call.
    ''' </summary>
    Private mblnChk_Cancel As Boolean
    ''' <summary>
    ''' Set True on entry to subTANTO_Get and cleared only by subTANTO_OK, so it is False exactly
    ''' when the last operator check passed.
    ''' </summary>
    Private mblnERR_On As Boolean
    Private mblnFButton_On As Boolean

    Private mlbl処理区分 As New Label
    Dim mintBumon As Integer    '2011/08/23 add


    ''' <summary>
    ''' Holds the screen definition, either deserialized by subXml_画面定義_Read or filled with defaults
    ''' by subXML_NoFile. subXml_to_項目Data turns its comma-separated strings into gudt項目Data
    ''' entries.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    ''' <summary>
    ''' Relative path that is appended to either the system directory or the application path,
    ''' depending on gintSYS_TYPE.
    ''' </summary>
    Public mstr画面定義_File As String = "\INI\H0291MH_配分CSV取込.xml"
    Public mstrXml画面定義_File As String
    ''' <summary>
    ''' Reading and writing the definition XML both use this encoding, so a file saved in another
    ''' encoding would be misread.
    ''' </summary>
    Public Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Public serializer As New Xml.Serialization.XmlSerializer(GetType(XmlData))

#Region " 初期処理 "

    ''' <summary>
    ''' Order matters here. The common start must succeed, the connection must be settled and handed
    ''' to every helper object, and only then can the system-date, system and setting lookups below
    ''' run, because they all query through those helpers.
    ''' </summary>
    Private Sub mFrmH0291MH_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        context = SynchronizationContext.Current

        gstrVER = "Ver " & Me.ProductVersion   '----- ver.2.30.4 2015/11/30 -----

        ControlBox = False
        Me.Text = " "
        SizeGripStyle = Windows.Forms.SizeGripStyle.Hide
        FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D      '2011/08/29
        gstrAPL_PATH = Application.StartupPath                       '2011/10/10 add
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' End terminates the whole application at once, so a failed start or a failed connection
        ' never reaches the rest of Load.
        If Not gobjCommDB.pfc共通開始(Nothing) Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
            Exit Sub
        End If

        ' mcnnMate is created closed, so normally gobjCommDB opens the connection and this form
        ' adopts it. If it were already open, the form would hand its own connection to gobjCommDB
        ' instead and record that it does not own it.
        If mcnnMate.State = ConnectionState.Closed Then
            If Not gobjCommDB.pfcDBOpen() Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
                Exit Sub
            End If
            mcnnMate = gobjCommDB.mcnnMate '2011/09/01
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' Every helper object gets the same connection and the same common object, so their
        ' lookups run on one session. This must happen before any helper is used below.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxMF.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohnpr.mcnnMate = gobjCommDB.mcnnMate
        gobjLastSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn_H.mcnnMate = gobjCommDB.mcnnMate
        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate
        gobjHACY.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn配列.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSyohnpr.mobjcommDB = gobjCommDB   '2011/08/22 add
        gobjLastSiire.mobjcommDB = gobjCommDB   '2011/08/22 add
        gobjSyohn_H.mobjcommDB = gobjCommDB   '2011/08/22 add
        gobjTaxMF.mobjcommDB = gobjCommDB
        gFrm店舗選択.gobjcommDB = gobjCommDB
        gobjHACY.mobjcommDB = gobjCommDB
        gobjSyohn配列.mobjcommDB = gobjCommDB


        ' pfcGetSysdate is called first so that mintSYSDATE and mintSYSDATE_Time hold fresh values
        ' when they are copied as the start date and time.
        gobjCommDB.pfcGetSysdate()
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' The initial settings are copied into globals once here. FormClosed writes back only the
        ' operator, the operator level and the last read and write paths.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni最終仕入Set = gobjCommDB.Xml初期設定.Xml最終仕入Set
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        '**** 2009.02.18 super.NETに変更 ****************************
        mintHasu = 0
        ' The system row is looked up by company. On success its rounding value and gintHADENGYO
        ' are taken, with a stored 0 for gintHADENGYO replaced by 100. gudtSystmInfo receives row
        ' 0 whether or not the lookup found a row.
        With gobjSystm
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            If .fncシステム_get() Then
                '仮変数に端数設定
                mintHasu = .mudtSYSTM(0).mintHASU
                gintHADENGYO = .mudtSYSTM(0).mintHADENGYO
                If gintHADENGYO = 0 Then
                    gintHADENGYO = 100
                Else
                    gintHADENGYO = gintHADENGYO
                End If
            End If

            gudtSystmInfo = .mudtSYSTM(0)

        End With

        '商品履歴の有り無しのフラグをセットする
        gintInI商品変更履歴 = 0
        ' Each block below follows one pattern. It sets the global to its default, puts company,
        ' MAIN 999 and a SUB number into row 0, calls fncその他名_get, and copies VALUE1 (sometimes
        ' VALUE2 as well) only on success. The decimal values are implicitly converted to the
        ' integer globals.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 32     'メッセージ表示あり
            If .fncその他名_get Then
                gintInI商品変更履歴 = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'ＪＡＮのＨ－仕入数に自動入力
        gintJAN_Head = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 83    'ＪＡＮのＨ－仕入数に自動入力
            .mudtSNAME(0).mlngSUB = 48    '2011/12/16
            If .fncその他名_get Then
                gintJAN_Head = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        '返品時には自動で訂正区分を訂正と区分を返品にする。
        gintAutoTaxInOut_In = 0
        gintAutoTaxInOut_Up = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 227
            If .fncその他名_get Then
                gintAutoTaxInOut_In = .mudtSNAME(0).mdecVALUE1
                gintAutoTaxInOut_Up = .mudtSNAME(0).mdecVALUE2
            End If
        End With
        gintAutoTaxInOut_In = 1
        gintAutoTaxInOut_Up = 1

        'アップロード時のカンマの処理
        gintUpCommaSyori = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 228
            If .fncその他名_get Then
                gintUpCommaSyori = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'KIT　ＪＡＮ品番の処理
        gintHinban_Syori = 0
        gintHinban_Update = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 275
            If .fncその他名_get Then
                gintHinban_Syori = .mudtSNAME(0).mdecVALUE1
                gintHinban_Update = .mudtSNAME(0).mdecVALUE2
            End If
        End With

        '分類自動異動(課税区分・消費税割合)
        gintBUMON_TAX = 0
        gintBUMON_PBAISU = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 284
            If .fncその他名_get Then
                gintBUMON_TAX = .mudtSNAME(0).mdecVALUE1
                gintBUMON_PBAISU = .mudtSNAME(0).mdecVALUE2
            End If
        End With

        'NNS_SNAMEから店舗固定を持って来る
        gint店舗固定 = 0
        ' The same setting is stored twice, in the product helper's lock field and in gint店舗固定, so
        ' both readers see one value.
        gobjSyohn.mintSyohnTenpoLock = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            If .fncその他名_get Then
                gobjSyohn.mintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
                gint店舗固定 = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'NNS_SNAMEから（基本設定）色名称データのタイプを持って来る
        gblnColorNameType = False
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            ' With And both operands are evaluated, but the flag turns True only when the lookup
            ' succeeds and VALUE1 rounds to exactly 1.
            If .fncその他名_get And CInt(.mudtSNAME(0).mdecVALUE1) = 1 Then
                gblnColorNameType = True
            End If
        End With

        'NNS_SNAMEから（基本設定）サイズ名称データのタイプを持って来る
        gblnSizeNameType = False
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            If .fncその他名_get And CInt(.mudtSNAME(0).mdecVALUE1) = 1 Then
                gblnSizeNameType = True
            End If
        End With

        'NNS_SNAMEからメーカーから仕入を選択した時の処理をもって来る
        gintSwitchMakerSiire = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 330
            If .fncその他名_get Then
                gintSwitchMakerSiire = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'NNS_SNAMEから未使用（ＪＡＮ）をもって来る
        gintNotUse = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 20
            If .fncその他名_get Then
                gintNotUse = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'SUBNAMEから住所表記をもって来る
        gintAddrType = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 69
            If .fncその他名_get Then
                gintAddrType = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'SUBNAMEから仕入先に住所使用をもって来る
        gintAddrSiire = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 86
            If .fncその他名_get Then
                gintAddrSiire = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        'NNS_SNAMEから仕入単位のときの端数をもって来る
        gintBudumiHasu = 0
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 393
            If .fncその他名_get Then
                gintBudumiHasu = .mudtSNAME(0).mdecVALUE1
            End If
        End With

        '*******************************************************************

        AddHandler mH1280MTA.ProgressInitialize, AddressOf ProgressInitializeHandler
        AddHandler mH1280MTA.ProgressChanged, AddressOf ProgressChangedHandler
        AddHandler mH1280MTA.FooterMessageChanged, AddressOf FooterMessageChangedHandler
        AddHandler mH0291MT.ProgressInitialize, AddressOf ProgressInitializeHandler
        AddHandler mH0291MT.ProgressChanged, AddressOf ProgressChangedHandler
        AddHandler mH0291MT.FooterMessageChanged, AddressOf FooterMessageChangedHandler
        AddHandler ProgressInitialize, AddressOf ProgressInitializeHandler
        AddHandler ProgressChanged, AddressOf ProgressChangedHandler
        AddHandler FooterMessageChanged, AddressOf FooterMessageChangedHandler
    End Sub

    ''' <summary>
    ''' Runs after Load. It resets the product helper's validity flags, reads the three screen
    ''' definitions, draws the header and function keys, resets the screen, forces a valid operator
    ''' and finally builds the lookup DataTables. sub画面初期化 reads globals set by the definition
    ''' reads, so those must come first.
    ''' </summary>
    Private Sub FrmH0291MH_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Dim intI As Integer
        '----- ADD 2014/07/01 (S) -----
        For intI = 0 To 80
            gobjSyohn.mbln有効(intI) = False
        Next
        '----- ADD 2014/07/01 (E) -----

        mstrCommand = Command()

        subXml_画面定義_Read()
        ' Each sub-form reads its own definition so that its module globals are set before
        ' sub画面初期化 shows them in the result panels.
        mH1280MTA.subXml_画面定義_Read()
        mH0291MT.subXml_画面定義_Read()
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        CntHP.mcntHP_NAME(0) = "商品発注配分ＣＳＶ取込処理"
        CntHP.mcntHP_NAME(1) = gstrPGMID
        CntHP.mcntHP_NAME(2) = gstrVER
        CntHP.mcntHP_NAME(3) = "店舗番号:"
        CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
        CntHP.mcntHP_NAME(5) = "端末番号:"
        CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
        CntHP.mcntHP_NAME(7) = "担当者:"
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        CntHP.mcntHP_Disp()

        ' Each key slot gets an enabled flag, a key label, a button caption and colours. Slots 13
        ' to 24 carry a second row of captions labelled F1 to F12 again; KeyDown calls
        ' cntsubFP_Disp(2) for Shift and KeyUp calls cntsubFP_Disp(1).
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(1) = True
        CntFP.mcntFPstrL_NAME(1) = "F1"
        CntFP.mcntFPstrB_NAME(1) = "終了"
        CntFP.mcntFPcolBColor(1) = Color.LightCoral
        CntFP.mcntFPcolFColor(1) = Color.Black

        CntFP.mcntFPintF_FUNC(3) = True
        CntFP.mcntFPstrL_NAME(3) = "F3"
        CntFP.mcntFPstrB_NAME(3) = "中止"
        CntFP.mcntFPcolBColor(3) = Color.LightPink
        CntFP.mcntFPcolFColor(3) = Color.Red

        CntFP.mcntFPintF_FUNC(5) = True
        CntFP.mcntFPstrL_NAME(5) = "F5"
        CntFP.mcntFPstrB_NAME(5) = "ｴﾗｰ表示"
        CntFP.mcntFPcolBColor(5) = gcolBフリー
        CntFP.mcntFPcolFColor(5) = gcolFフリー

        CntFP.mcntFPintF_FUNC(6) = True
        CntFP.mcntFPstrL_NAME(6) = "F6"
        CntFP.mcntFPstrB_NAME(6) = "ｴﾗｰ印字"
        CntFP.mcntFPcolBColor(6) = gcolB新規
        CntFP.mcntFPcolFColor(6) = gcolF新規

        CntFP.mcntFPintF_FUNC(7) = True
        CntFP.mcntFPstrL_NAME(7) = "F7"
        CntFP.mcntFPstrB_NAME(7) = "ｴﾗｰＰＤＦ"
        CntFP.mcntFPcolBColor(7) = gcolB変更
        CntFP.mcntFPcolFColor(7) = gcolF変更

        CntFP.mcntFPintF_FUNC(8) = True
        CntFP.mcntFPstrL_NAME(8) = "F8"
        CntFP.mcntFPstrB_NAME(8) = "ｴﾗｰＣＳＶ"
        CntFP.mcntFPcolBColor(8) = gcolB削除
        CntFP.mcntFPcolFColor(8) = gcolF削除

        ' Slots 9, 10 and 21 to 24 start disabled, and no code in this form sets their Fkey
        ' entries, so they stay disabled.
        CntFP.mcntFPintF_FUNC(9) = False
        CntFP.mcntFPstrL_NAME(9) = "F9"
        CntFP.mcntFPstrB_NAME(9) = "商品読込"
        CntFP.mcntFPcolBColor(9) = gcolB印字
        CntFP.mcntFPcolFColor(9) = gcolF印字

        CntFP.mcntFPintF_FUNC(10) = False
        CntFP.mcntFPstrL_NAME(10) = "F10"
        CntFP.mcntFPstrB_NAME(10) = "商品実行"
        CntFP.mcntFPcolBColor(10) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(10) = Color.DarkGreen


        CntFP.mcntFPintF_FUNC(11) = True
        CntFP.mcntFPstrL_NAME(11) = "F11"
        CntFP.mcntFPstrB_NAME(11) = "読込"
        CntFP.mcntFPcolBColor(11) = gcolB印字
        CntFP.mcntFPcolFColor(11) = gcolF印字

        CntFP.mcntFPintF_FUNC(12) = True
        CntFP.mcntFPstrL_NAME(12) = "F12"
        CntFP.mcntFPstrB_NAME(12) = "実行"
        CntFP.mcntFPcolBColor(12) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(12) = Color.DarkGreen

        CntFP.mcntFPintF_FUNC(13) = True
        CntFP.mcntFPstrL_NAME(13) = "F1 "
        CntFP.mcntFPstrB_NAME(13) = "担当者"
        CntFP.mcntFPcolBColor(13) = Color.LightGray
        CntFP.mcntFPcolFColor(13) = Color.Black

        CntFP.mcntFPintF_FUNC(17) = True
        CntFP.mcntFPstrL_NAME(17) = "F5 "
        CntFP.mcntFPstrB_NAME(17) = "設定"
        CntFP.mcntFPcolBColor(17) = Color.LightGray
        CntFP.mcntFPcolFColor(17) = Color.Black

        CntFP.mcntFPintF_FUNC(21) = False
        CntFP.mcntFPstrL_NAME(21) = "F9 "
        CntFP.mcntFPstrB_NAME(21) = "商品定義"
        CntFP.mcntFPcolBColor(21) = Color.LightPink
        CntFP.mcntFPcolFColor(21) = Color.Red

        CntFP.mcntFPintF_FUNC(22) = False
        CntFP.mcntFPstrL_NAME(22) = "F10 "
        CntFP.mcntFPstrB_NAME(22) = "発注定義"
        CntFP.mcntFPcolBColor(22) = Color.LightPink
        CntFP.mcntFPcolFColor(22) = Color.Red

        CntFP.mcntFPintF_FUNC(23) = False
        CntFP.mcntFPstrL_NAME(23) = "F11 "
        CntFP.mcntFPstrB_NAME(23) = "配分定義"
        CntFP.mcntFPcolBColor(23) = Color.LightPink
        CntFP.mcntFPcolFColor(23) = Color.Red

        CntFP.mcntFPintF_FUNC(24) = False
        CntFP.mcntFPstrL_NAME(24) = "F12"
        CntFP.mcntFPstrB_NAME(24) = "検索"
        CntFP.mcntFPcolBColor(24) = Color.LightGray
        CntFP.mcntFPcolFColor(24) = Color.Black

        ' From here on Fkey is the authority, and subFkey_Function copies it back to the panel
        ' whenever a handler changes it.
        For intI = 1 To 24
            Fkey(intI) = CntFP.mcntFPintF_FUNC(intI)
        Next
        CntFP.cntsubFP_Disp(1)
        sub画面初期化()

        mblnChk_Cancel = False
        ' The first check runs without a password. On failure, subTANTO_Get opens the master
        ' picker. The loop repeats only while the header code is not positive, so it ends as soon
        ' as a positive code is shown.
        subTANTO_Get(False)
        CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        Loop
        CntHP.mcntHP_Disp()
        ' The lookup tables are built once, after the operator is settled; SubDataTable_set
        ' explains why this cannot run twice.
        SubDataTable_set()
    End Sub

#End Region

#Region " ファンクション キー処理 "
    ''' <summary>
    ''' Pushes every Fkey entry to the panel and redraws it; handlers call this after each batch of
    ''' Fkey changes.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim intI As Integer
        For intI = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)        '全てのファンクションに返す
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

#End Region

#Region " キーダウン処理 "

    Private Sub FrmH0291MH_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Shift redraws the panel with cntsubFP_Disp(2) and KeyUp restores mode 1, so the second
        ' caption row is in use only while Shift is down.
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= 112 And e.KeyCode <= 135 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        ElseIf e.KeyCode = Keys.Home Then
        End If

    End Sub

    Private Sub FrmH0291MH_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ShiftKey Then CntFP.cntsubFP_Disp(1)
        ' Every key-up is marked handled, not only Shift.
        e.Handled = True
    End Sub

#End Region

#Region " ファンクションキー押下時処理 "
    Private Sub CntFP_cntFkey_Mouse(e As Boolean, intI As Integer) Handles CntFP.cntFkey_Mouse

    End Sub

    ''' <summary>
    ''' Every key press first clears the progress bar and the footer message, then dispatches on the
    ''' key constant. The F11 and F12 branches carry the main read and execute flow; the others
    ''' print, export or reset.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(e As Integer) Handles CntFP.cntFkey_Down
        Dim intret As Integer

        CntFP.mcntFPintPbar(0) = 0
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)
        CntFP.mcntFPstrMsg = String.Empty
        CntFP.cntsubFP_Disp(5)

        Select Case e
            Case C_終了 'END
                Me.Close()
            Case C_中止 '中止
                sub画面初期化()
            Case C_表示   'エラー一覧表示
                Dim frmRpt As New mFrmRptPrint
                ' The report dialog learns what to do only through gintPrintType, so the value is
                ' set before each ShowDialog: 1 here, then 2 and 3 in the next two branches.
                gintPrintType = 1
                frmRpt.ShowDialog()
                frmRpt = Nothing
            Case C_印字   'エラーリストプレビュー
                Dim frmRpt As New mFrmRptPrint
                gintPrintType = 2
                With gobjCommDB
                    If .FncGET_MSG(24, 24) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                CntFP.cntsubFP_Disp(5)
                CntFP.Refresh()

                frmRpt.ShowDialog()
                frmRpt = Nothing

                With gobjCommDB
                    If .FncGET_MSG(25, 25) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                CntFP.cntsubFP_Disp(5)
            Case C_ＰＤＦ   'エラーリストPDF
                Dim frmRpt As New mFrmRptPrint
                With gobjCommDB
                    If .FncGET_MSG(28, 28) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With

                CntFP.cntsubFP_Disp(5)
                ' subPDFFile_Out asks where to write. Any status other than 0, such as a cancel,
                ' stops before the report dialog opens.
                intret = subPDFFile_Out()
                If intret <> 0 Then
                    Exit Sub
                End If

                gintPrintType = 3
                frmRpt.ShowDialog()
                frmRpt = Nothing
            Case C_ＣＳＶ
                subＣＳＶ書出処理()
            Case C_読込
                If Not OpenFile() Then
                    Exit Sub
                End If

                ' A file name already recorded as imported needs confirmation. No ends F11 without
                ' reading. Yes sets _IsRegisteredFile, so F12 deletes the earlier rows before
                ' writing.
                If IsRegisteredFile() Then
                    Dim ret As DialogResult

                    ret = MessageBox.Show("登録済みのファイルです。変更処理を行いますか。" & System.Environment.NewLine & "登録されているデータは削除されます。", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)


                    If ret = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If

                    _IsRegisteredFile = True
                End If

                Dim okCount As Integer = 0

                ' The label number is stamped onto every CsvModel during the read, so the box
                ' stays locked until sub画面初期化 re-enables it.
                txtLABELNO.Enabled = False

                ' ReadCsv runs all three read steps. The counts below are taken from each step's
                ' module globals as soon as this call returns.
                MateMessageBox.Show(AddressOf ReadCsv)

                ' okCount sums the OK rows of the three steps, and F12 is enabled only when it is
                ' positive. For example, 0, 0 and 3 OK rows still allow execution.
                okCount += ProductCsvImport.ModH1280MTA_Main.gintOK_Co
                SyohnResultPanel.ReadCount = ProductCsvImport.ModH1280MTA_Main.gstrCSV_File_Co
                SyohnResultPanel.OkCount = ProductCsvImport.ModH1280MTA_Main.gintOK_Co
                SyohnResultPanel.NgCount = ProductCsvImport.ModH1280MTA_Main.gintNG_Co

                okCount += H0291MH.H0291MT.ModH0291MT_Main.gintOK_Co
                HacyuResultPanel.ReadCount = H0291MH.H0291MT.ModH0291MT_Main.gstrCSV_File_Co
                HacyuResultPanel.OkCount = H0291MH.H0291MT.ModH0291MT_Main.gintOK_Co
                HacyuResultPanel.NgCount = H0291MH.H0291MT.ModH0291MT_Main.gintNG_Co

                okCount += gintOK_Co
                HaibnResultPanel.ReadCount = gstrCSV_File_Co
                HaibnResultPanel.OkCount = gintOK_Co
                HaibnResultPanel.NgCount = gintNG_Co


                Me.Refresh()

                ' After a read, F1 and F3 stay on and F5 to F8 follow the error total. F11, F13
                ' and F17 are turned off, so another read or an operator change needs F3 first.
                Fkey(1) = True
                Fkey(3) = True

                SwitchPrintButton()

                Fkey(11) = False
                Fkey(12) = okCount > 0
                Fkey(13) = False
                Fkey(17) = False
                subFkey_Function()
                CntFP.cntsubFP_Focus(12)
            Case C_実行
                ' The form is disabled while executing. The PDF and CSV are written only when
                ' every step of sub実行 succeeded, and both come from the same report table.
                Me.Enabled = False
                Dim uDt As DataTable
                If sub実行() Then
                    uDt = mH0291MT.GetReportData()
                    Me.OutputPdf(uDt)
                    Me.OutputCsv(uDt)
                End If
                Me.Enabled = True

                ' F12 is turned off after one run, whether or not it succeeded; a new run needs F3
                ' and a fresh read.
                Fkey(12) = False
                subFkey_Function()
            Case C_担当
                ' The cancel flag suppresses subTANTO_Get's check while the picker opens for
                ' definition entry 0, whose column value is the master number to list.
                mblnChk_Cancel = True
                subHome_Key_Down(0)
            Case C_設定
                Dim frm As New FrmH0291MH_設定
                frm.ShowDialog()
                frm = Nothing
                CntFP.cntsubFP_Disp(1)
        End Select

        e = 0
    End Sub

#End Region

    ''' <summary>
    ''' Writes one CSV line per report row into gstrOKFile, named after the read file. The supplier
    ''' is taken from the first row only. Nothing is written for an empty table or when that
    ''' supplier's mintHAHOU is 4.
    ''' </summary>
    Private Sub OutputCsv(dt As DataTable)
        Dim firstRow As DataRow = dt.AsEnumerable().FirstOrDefault()
        If firstRow Is Nothing Then Return
        Dim SiireCd As Integer = CInt(firstRow("SIIRE"))

        With gobjSiire
            .sub_Clear_All()
            .mudtSIIRE(0).mintKAISYA = gintIni会社
            .mudtSIIRE(0).mintCD = SiireCd
            ' A cached supplier row replaces the lookup; otherwise the helper fetches the supplier
            ' by company and code.
            If siireCache.ContainsKey(SiireCd) Then
                .mudtSIIRE(0) = siireCache(SiireCd)
            Else
                .fnc仕入先_get()
            End If


            If .mudtSIIRE(0).mintHAHOU = 4 Then Exit Sub
        End With

        Dim OutputText As String

        With gobjCommDB
            If .FncGET_MSG(26, 27) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        CntFP.cntsubFP_Disp(5)

        Dim buf As New List(Of String)

        For Each row As DataRow In dt.AsEnumerable()
            Dim tenpo As Integer = CInt(row("TENPO"))
            Dim csv As CsvModel = CType(row("CSV"), CsvModel)
            ' The first TenpoList entry is treated as the overall entry. The header is built once,
            ' from the first row's store list, so every row is expected to carry the same stores
            ' in the same order.
            Dim tenpoCSV As CsvTenpo = csv.TenpoList.First()
            If buf.Count = 0 Then
                Dim HeaderString As String = CreateHeaderCsv(csv.TenpoList)
                buf.Add(HeaderString)
            End If

            OutputText = csv.Siire.ToString() & ","
            OutputText &= row("SIIRE_NM").ToString() & ","
            OutputText &= csv.SDate.ToString() & ","
            OutputText &= row("DENP").ToString() & ","
            OutputText &= csv.NDate.ToString() & ","
            OutputText &= row("GYO").ToString() & ","
            OutputText &= csv.Hinban & ","
            OutputText &= row("JAN_NM").ToString() & ","
            OutputText &= csv.Jan.ToString() & ","
            OutputText &= csv.Bumon.ToString() & ","
            OutputText &= tenpo.ToString("0") & ","
            ' The yyyyMMdd tag date is rewritten as 1 followed by day, month and two-digit year. A
            ' TagDate of 0 pads to 00000000 and yields 1000000.
            OutputText &= String.Format("1{0}{1}{2},", csv.TagDate.ToString("00000000").Substring(6, 2), csv.TagDate.ToString("00000000").Substring(4, 2), csv.TagDate.ToString("00000000").Substring(2, 2))
            OutputText &= csv.TagComment & ","
            OutputText &= csv.Memo & ","
            OutputText &= row("SSIZE").ToString() & ","
            OutputText &= row("COLOR").ToString() & ","
            OutputText &= csv.Irisu.ToString("0") & ","
            OutputText &= csv.Dkin.ToString("0.00") & ","
            OutputText &= csv.Dkins.ToString("0.00") & ","
            OutputText &= csv.Ukin_n.ToString("0") & ","
            OutputText &= csv.Comment & ","
            OutputText &= csv.Teika.ToString("0") & ","
            OutputText &= tenpoCSV.Kosu.ToString("0") & ","

            ' When the row belongs to the first store, the overall Total follows, then every other
            ' store's quantity. For any other store, the row's own KOSU follows and only that
            ' store's column gets its quantity, with 0 in the rest. With stores A (first), B and
            ' C, a row for B ends with A's quantity, KOSU, B's quantity, 0.
            If tenpoCSV.Cd = tenpo Then
                OutputText &= csv.Total.ToString("0") & ","
                For Each tc As CsvTenpo In csv.TenpoList.Skip(1)
                    OutputText &= tc.Kosu.ToString("0") & ","
                Next
            Else
                OutputText &= row("KOSU").ToString() & ","
                For Each tc As CsvTenpo In csv.TenpoList.Skip(1)
                    If tc.Cd = tenpo Then
                        OutputText &= tc.Kosu.ToString("0") & ","
                    Else
                        OutputText &= "0" & ","
                    End If
                Next
            End If
            buf.Add(OutputText)
        Next

        ' pfcCSV_Write_Item writes to mstrCSV_Write_File_Name, so the path is set just before the
        ' call. Success shows mstrMsg_2; failure shows message 20.
        gobjCommDB.mstrCSV_Write_File_Name = Path.Combine(gstrOKFile, Path.GetFileName(ReadFile))

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, String.Join(System.Environment.NewLine, buf)) Then
            CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_2
            CntFP.cntsubFP_Disp(5)
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                    CntFP.cntsubFP_Disp(5)
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Uses row 1 of mH0291MT's report header definitions. The layout mirrors OutputCsv: 22 fixed
    ''' names, the first store's name, name 23, then the other stores' names in list order.
    ''' </summary>
    Private Function CreateHeaderCsv(TenpoList As CsvTenpoCollection) As String
        Dim buf As String
        Dim HeaderItems = H0291MH.H0291MT.ModH0291MT_Main.gudt帳票ヘッダー項目Data
        Dim TittleSet = 1
        buf = HeaderItems(TittleSet).mstrHeaderNm1 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm2 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm3 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm4 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm5 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm6 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm7 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm8 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm9 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm10 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm11 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm12 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm13 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm14 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm15 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm16 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm17 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm18 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm19 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm20 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm21 & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm22 & ","
        buf &= TenpoList.First().Name & ","
        buf &= HeaderItems(TittleSet).mstrHeaderNm23 & ","
        buf &= String.Join(",", TenpoList.Skip(1).Select(Function(t) t.Name))
        Return buf
    End Function

    ''' <summary>
    ''' Runs rptHacyu over the report table and exports it as a PDF beside the CSV; a read file
    ''' X.CSV gives X.pdf in gstrOKFile.
    ''' </summary>
    Private Sub OutputPdf(dt As DataTable)
        With gobjCommDB
            If .FncGET_MSG(28, 29) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        CntFP.cntsubFP_Disp(5)
        Dim rpt As New rptHacyu
        rpt.DataSource = dt
        rpt.Run(False)

        Dim pdfFilePath = Path.ChangeExtension(Path.Combine(gstrOKFile, Path.GetFileName(ReadFile)), "pdf")

        PdfExport1.Export(rpt.Document, pdfFilePath)

        CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_2
        CntFP.cntsubFP_Disp(5)

    End Sub

#Region " 処理 "

    ''' <summary>
    ''' Post queues the update on the UI thread and returns at once, so the raising code never
    ''' waits. Queued updates run in the order they were posted.
    ''' </summary>
    Private Sub ProgressInitializeHandler(Maximum As Integer)
        context.Post(Sub()
                         CntFP.mcntFPintPbar(0) = Maximum
                         CntFP.mcntFPintPbar(1) = 0
                         CntFP.cntsubFP_Disp(6)
                     End Sub, Nothing)
    End Sub

    Private Sub ProgressChangedHandler(Value As Integer)
        context.Post(Sub()
                         CntFP.mcntFPintPbar(1) = Value
                         CntFP.cntsubFP_Disp(6)
                     End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' Alerts show a message box on the UI thread. Every message, alert or not, is also written to
    ''' the log and shown in the footer.
    ''' </summary>
    Private Sub FooterMessageChangedHandler(Message As String, isAlert As Boolean)
        context.Post(Sub()
                         If isAlert Then
                             MsgBox(Message)
                         End If
                         gobjCommDB.psbログ出力(Message)

                         CntFP.mcntFPstrMsg = Message
                         CntFP.cntsubFP_Disp(5)
                     End Sub, Nothing)
    End Sub
    ''' <summary>
    ''' F5 to F8 are enabled when any of the three steps has at least one NG row; for example,
    ''' counts of 0, 2 and 0 enable them. It reads the module counters, so it is called only after a
    ''' read.
    ''' </summary>
    Private Sub SwitchPrintButton()
        Dim boolSwitchButton As Boolean

        Dim ErrerCount As Integer = ProductCsvImport.ModH1280MTA_Main.gintNG_Co + H0291MH.H0291MT.ModH0291MT_Main.gintNG_Co + gintNG_Co

        boolSwitchButton = ErrerCount > 0

        Fkey(5) = boolSwitchButton
        Fkey(6) = boolSwitchButton
        Fkey(7) = boolSwitchButton
        Fkey(8) = boolSwitchButton
    End Sub

    ''' <summary>
    ''' Opens the change dialog on this form's definition object and returns whatever the dialog
    ''' left in gblnSetFlag.
    ''' </summary>
    Public Function sub変更() As Boolean
        Dim frm As New FrmH0291MH_変更
        frm.mXml画面定義 = mXml画面定義
        frm.gblnRead_only = False
        frm.ShowDialog()
        '実行・取消チェック
        sub変更 = frm.gblnSetFlag
    End Function

    ''' <summary>
    ''' Starts in the last-used folder when gintIniCSV_READ_Last is 1, otherwise in the configured
    ''' one. Status 0 stores the chosen file in ReadFile, status 1 shows message 21, and any other
    ''' status is reported as a file that cannot be read. Only status 0 returns True.
    ''' </summary>
    Private Function OpenFile() As Boolean
        Dim strFileName As String
        With gobjCommDB
            If gintIniCSV_READ_Last = 1 Then
                .mstrCSV_Read_Path = gstrIniCSV_READ_PATHLast
            Else
                .mstrCSV_Read_Path = gstrIniCSV_READ_PATH
            End If

            .pfcCSV_READ_Main()

            Select Case .mintCSV_Read_Status
                Case 0
                    strFileName = Path.GetFileName(.mstrCSV_Read_File_Name)
                    ReadFile = .mstrCSV_Read_File_Name
                    Return True
                Case 1
                    With gobjCommDB
                        If .FncGET_MSG(21, 21) Then
                            CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                        CntFP.cntsubFP_Disp(5)
                    End With
                    Return False
                Case Else
                    'case 2
                    CntFP.mcntFPstrMsg = "読込対象ファイルではありません。"
                    CntFP.cntsubFP_Disp(5)
                    Return False
            End Select
        End With
    End Function

    ''' <summary>
    ''' Checks by the file name without extension, the same key CsvLoaderToCsvModel stores in
    ''' ImportFile; no transaction is passed.
    ''' </summary>
    Private Function IsRegisteredFile() As Boolean
        Dim dao As New CsvDao(Nothing)
        Return dao.ExistsImportFile(System.IO.Path.GetFileNameWithoutExtension(ReadFile))
    End Function

    ''' <summary>
    ''' Deletes every row registered under the current file name in its own transaction. It commits
    ''' on success, and on any exception it logs and rolls back. The outcome is both returned and
    ''' raised as a footer message, which is an alert on failure.
    ''' </summary>
    Private Function DeleteRegesterdFile() As Boolean
        Dim success As Boolean = True
        Dim t As Oracle.DataAccess.Client.OracleTransaction

        RaiseEvent FooterMessageChanged("削除処理開始しました。", False)

        t = gobjCommDB.mcnnMate.BeginTransaction()
        Try
            Dim dao As New CsvDao(t)
            dao.DeleteImportFile(System.IO.Path.GetFileNameWithoutExtension(ReadFile))
            t.Commit()

        Catch ex As Exception
            gobjCommDB.psbログ出力(String.Format("Exception:{0}", ex.Message))
            t.Rollback()
            success = False
        End Try

        If success Then
            RaiseEvent FooterMessageChanged("削除処理を終了しました。", False)
        Else
            RaiseEvent FooterMessageChanged("削除処理中にエラーが発生しました。", True)
        End If

        Return success
    End Function

    ''' <summary>
    ''' Loads the file, converts it to CsvModels, and hands the same list to the three read steps. A
    ''' failure in either stage logs, raises an alert and returns before any step runs, so the
    ''' result panels then show whatever counts the globals already held.
    ''' </summary>
    Private Sub ReadCsv()
        Dim Loader As New CsvLoader(ReadFile)

        Try
            Loader.Load()
        Catch ex As Exception
            gobjCommDB.psbログ出力(String.Format("CsvLoader.Load Exception:{0}", ex.Message))
            RaiseEvent FooterMessageChanged("ファイル読込処理中にエラーが発生しました。", True)
            Exit Sub

        End Try

        Dim models As List(Of CsvModel)
        Try
            models = CsvLoaderToCsvModel(Loader)

        Catch ex As Exception
            gobjCommDB.psbログ出力(String.Format("CsvLoader.Load Exception:{0}", ex.Message))
            RaiseEvent FooterMessageChanged("ファイル読込処理中にエラーが発生しました。", True)
            Exit Sub
        End Try

        ' This order matches sub実行's execute order, and each step resets and fills its own
        ' counters.
        mH1280MTA.FncCSV読込処理(models)
        mH0291MT.FncCSV読込処理(models)
        FncCSV読込処理(models)
    End Sub

    ''' <summary>
    ''' Builds one CsvModel per detail row whose item number is not blank. File-level values
    ''' (supplier, date, JAN prefix and operator) are repeated in every model. Each TryParse that
    ''' fails leaves 0, so bad numbers become 0 here rather than errors.
    ''' </summary>
    Private Function CsvLoaderToCsvModel(file As CsvLoader) As List(Of CsvModel)
        Dim list As New List(Of CsvModel)

        Dim importFileName As String = System.IO.Path.GetFileNameWithoutExtension(ReadFile)
        Dim labelNo As Integer

        ' A label number that is not an integer becomes 0, and the box is rewritten to show it.
        If Integer.TryParse(txtLABELNO.Text, labelNo) = False Then
            labelNo = 0
            txtLABELNO.Text = "0"
        End If

        Dim intDay As Integer
        Dim intMonth As Integer
        Dim intYear As Integer

        For Each detailNumber In file.DetailNumbers
            Dim row = detailNumber
            Dim item = file.Hinban(row)

            If String.IsNullOrWhiteSpace(item) = True Then
                Continue For
            End If

            Dim model As New CsvModel

            model.LabelNo = labelNo
            model.ImportFile = importFileName

            Integer.TryParse(file.Siire, model.Siire)
            Integer.TryParse(file.Year, intYear)
            Integer.TryParse(file.Month, intMonth)
            Integer.TryParse(file.Day, intDay)
            ' The date parts are combined into a yyyyMMdd integer. If all three parse as 0, the
            ' text is 00000000 and SDate becomes 0.
            model.SDate = CInt(String.Format("{0:0000}{1:00}{2:00}", intYear, intMonth, intDay))
            Long.TryParse(file.JanPrefix, model.JanPrefix)
            Long.TryParse(file.Tanto, model.Tanto)
            model.Hinban = file.Hinban(row)
            model.SyohnName = file.SyohnName(row)
            Integer.TryParse(file.Bumon(row), model.Bumon)
            Dim tagDate As Date
            ' Date.TryParse uses the current culture. A parsed date is stored as a yyyyMMdd
            ' integer, and anything unparsable as 0. NDate below follows the same rule.
            If Date.TryParse(file.TagDate(row), tagDate) Then
                model.TagDate = CInt(tagDate.ToString("yyyyMMdd"))
            Else
                model.TagDate = 0
            End If
            model.TagComment = file.TagComment(row)
            model.Memo = file.Memo(row)
            model.SSize = file.SSize(row)
            model.Color = file.Color(row)
            Decimal.TryParse(file.Irisu(row), model.Irisu)
            Decimal.TryParse(file.Dkin(row), model.Dkin)
            Decimal.TryParse(file.Ukin_n(row), model.Ukin_n)
            model.Comment = file.Comment(row)
            Decimal.TryParse(file.Teika(row), model.Teika)
            Decimal.TryParse(file.Total(row), model.Total)
            Dim nDate As Date
            If Date.TryParse(file.NDate(row), nDate) Then
                model.NDate = CInt(nDate.ToString("yyyyMMdd"))
            Else
                model.NDate = 0
            End If
            Long.TryParse(file.SyohnCd(row), model.Jan)
            Integer.TryParse(file.Season(row), model.Kisetsu)
            Integer.TryParse(file.Maker(row), model.Maker)
            Integer.TryParse(file.ClassCd(row), model.ClassCd)
            Integer.TryParse(file.BudumiFlg(row), model.BudumiFlg)
            Decimal.TryParse(file.BudumiP(row), model.BudumiP)
            Decimal.TryParse(file.BudumiKin(row), model.BudumiKin)

            ' Stores follow file.TenpoCodes in order, each with its quantity for this row (0 if
            ' unparsable). The first entry is special to FncCSV読込処理 and OutputCsv, so this order
            ' must be kept.
            model.TenpoList = New CsvTenpoCollection(
                file.TenpoCodes.Select(
                    Function(cd)
                        Dim kosu As Decimal
                        Decimal.TryParse(file.Kosu(row, cd), kosu)
                        Return New CsvTenpo With {.Cd = cd,
                                                  .Name = file.TenpoName(cd),
                                                  .Kosu = kosu}

                    End Function).ToList())
            list.Add(model)

        Next
        Return list
    End Function
#End Region

#Region " 担当者処理 "

    ''' <summary>
    ''' Opens the master picker for the master number held in definition entry intTag. Only a
    ''' selection from master 14 is acted on: the code goes into the header and is checked with a
    ''' password prompt. Without a selection, tag 0 just restores the function keys.
    ''' </summary>
    Private Sub subHome_Key_Down(ByVal intTag As Integer)
        Dim frmGet As frmMASTER_GET.mfrmMASTER_GET
        Dim intMaster As Integer = gudt項目Data(intTag).intColam

        frmGet = New frmMASTER_GET.mfrmMASTER_GET
        With frmGet
            .mobjCmn = gobjCommDB
            .mcnnMate = gobjCommDB.mcnnMate
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            .mintInMaster = intMaster
            .mintInKaisya = gintIni会社
            mblnChk_Cancel = True

            If .mblnInCond1_Flag Then
                .Height = 500
                If .mblnInCond2_Flag Then
                    .Height = 525
                End If
            End If

            .ShowDialog()

            If .mblnOutFlag Then
                Select Case .mintInMaster
                    Case 14
                        CntHP.mcntHP_NAME(8) = Format(.mlngOutCD, "0000")
                        mblnChk_Cancel = False
                        ' If the chosen operator fails, subTANTO_Get can come back here, so the
                        ' picker reopens until a valid choice or a cancel.
                        subTANTO_Get(True)
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        subFkey_Function()
                    Case 25
                End Select
            ElseIf intTag = 0 Then
                subFkey_Function()
            End If
        End With
        frmGet = Nothing
    End Sub

    ''' <summary>
    ''' Validates the header's operator code. With blnCheck False, a registered operator is accepted
    ''' without a password. With True, a nonzero stored password must match the one entered in
    ''' gobjPassWord. A wrong password or an unknown code reopens the picker.
    ''' </summary>
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        mblnERR_On = True
        If Not mblnChk_Cancel Then
            Dim blnRet As Boolean
            ' CLng throws if the header text is not numeric; Shown and the picker put only
            ' formatted numbers there.
            Dim lngTanto As Long = CLng(CntHP.mcntHP_NAME(8))

            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTanto
            blnRet = gobjTanto.fncTANTO_Check()

            If blnRet Then
                If Not blnCheck Then
                    subTANTO_OK(lngTanto)
                ElseIf gobjTanto.mintPassWord = 0 Then
                    subTANTO_OK(lngTanto)
                Else
                    gobjPassWord.ShowDialog()
                    If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                        subTANTO_OK(lngTanto)
                    Else
                        MsgBox("パスワードが違います。担当者入力できません")
                        mblnERR_On = True
                        subHome_Key_Down(0)
                    End If
                End If
            Else
                CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                subHome_Key_Down(0)
            End If
        End If
        ' The header is always redrawn and the cancel flag cleared, so the next call validates
        ' again.
        CntHP.mcntHP_Disp()
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Records the accepted operator. The header shows the name and the code padded to five digits
    ''' (12 becomes 00012). glngIni担当者 and the level are updated so FormClosed can save them.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)
        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False
    End Sub

#End Region

#Region " アプリケーション終了時 "

    ''' <summary>
    ''' The settings written back here are set before psb共通終了 runs. The connection is closed only
    ''' when this form opened it, and the shared helper objects are then released.
    ''' </summary>
    Private Sub mFrmH0291MH_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast          '2010/01/14
        gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast = gstrIniCSV_READ_PATHLast          '2010/01/14
        gobjCommDB.psb共通終了()

        If mblnDBOpen Then
            gobjCommDB.mcnnMate.Close()
        End If

        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjSystm = Nothing
        gobjMaker = Nothing
        gobjClass = Nothing
        gobjHinban = Nothing
        gobjSname = Nothing
        gobjSyohn = Nothing
        gobjTaxMF = Nothing
        gobjPassWord = Nothing
        gobjJan = Nothing
        gFrm店舗選択 = Nothing 'add 2019/01/24
        gobjHACY = Nothing
    End Sub

#End Region

#Region " ＣＳＶまとめ書き処理 "
    ''' <summary>
    ''' Asks for an output file, then joins into one file the error sections of every step that has
    ''' NG rows, each followed by an empty line. On success, the chosen folder becomes the last
    ''' write path.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        Dim strCommand As String
        Dim intret As Integer

        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        CntFP.cntsubFP_Disp(5)

        ' Full-width and half-width spaces are removed from the header title before it is used in
        ' the dialog title and the default file name.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()

        strCommand = gobjCommDB.mstrCSV_Write_File_Name

        intret = gobjCommDB.mintCSV_Write_Status

        '0:OK 1:NO FItle
        ' 2：ファイル名にディレクトリ指定あり
        Select Case intret
            Case 0
                Dim csvs As New List(Of String)
                If ProductCsvImport.ModH1280MTA_Main.gintNG_Co > 0 Then
                    csvs.AddRange(mH1280MTA.CSV書出())
                    csvs.Add(String.Empty)
                End If
                If H0291MH.H0291MT.ModH0291MT_Main.gintNG_Co > 0 Then
                    csvs.AddRange(mH0291MT.CSV書出())
                    csvs.Add(String.Empty)
                End If
                If gintNG_Co > 0 Then
                    csvs.AddRange(Me.CSV書出())
                    csvs.Add(String.Empty)
                End If

                ' A failed write has already shown its message in FncCSV_Write, so the success
                ' message and the last-path update are skipped.
                If Not FncCSV_Write(String.Join(System.Environment.NewLine, csvs)) Then Exit Sub
                With gobjCommDB
                    If .FncGET_MSG(27, 27) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1　'"ＣＳＶ書込み終了"
                    End If
                End With

                CntFP.cntsubFP_Disp(5)
                gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Builds the error section for this step: a title line, a column header line and one line per
    ''' row that has an error.
    ''' </summary>
    Public Function CSV書出() As List(Of String)
        Dim csvs As New List(Of String)
        fncCSV_Write_Head(csvs)
        fncCSV_Write_Item(csvs)

        Return csvs
    End Function

    Private Function fncCSV_Write_Head(csvs As IList(Of String)) As Boolean
        Dim strCSV_Title As String

        ' The title already ends in CR LF, so joining the lines with NewLine leaves an empty line
        ' after it.
        strCSV_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & Chr(&HD) & Chr(&HA)
        csvs.Add(strCSV_Title)

        fncCSV_Write_Title(csvs)

    End Function

    Private Function fncCSV_Write_Title(csvs As IList(Of String)) As Boolean
        Dim strCSV_Work As String

        strCSV_Work = ""
        ' Only header names 1 to 7 of row 0 are used, matching the seven fields that
        ' fncCSV_Write_Item writes.
        With gudt帳票ヘッダー項目Data(0)
            strCSV_Work = strCSV_Work & .mstrHeaderNm1 & ","
            strCSV_Work = strCSV_Work & .mstrHeaderNm2 & ","
            strCSV_Work = strCSV_Work & .mstrHeaderNm3 & ","
            strCSV_Work = strCSV_Work & .mstrHeaderNm4 & ","
            strCSV_Work = strCSV_Work & .mstrHeaderNm5 & ","
            strCSV_Work = strCSV_Work & .mstrHeaderNm6 & ","
            strCSV_Work = strCSV_Work & .mstrHeaderNm7 & ","
            csvs.Add(strCSV_Work)
        End With

    End Function

    Private Function fncCSV_Write_Item(csvs As IList(Of String)) As Boolean
        Dim intI As Integer = 0

        fncCSV_Write_Item = True

        ' Rows start at 1 because row 0 of gudtHAIBN is never filled, and only rows with a nonzero
        ' mintERR are written. Each message in mstrErr is appended as a comma and its text, so two
        ' failures spread over two trailing columns.
        For intI = 1 To UBound(gudtHAIBN)
            With gudtHAIBN(intI)
                Dim strCSV_Work As String = ""
                If .mintERR = 0 Then Continue For
                strCSV_Work = strCSV_Work & Format(.mintMaker, "#0") & ","
                strCSV_Work = strCSV_Work & .mstrHINBAN & ","
                strCSV_Work = strCSV_Work & Format(.mintBUMON, "#0") & ","
                strCSV_Work = strCSV_Work & .mstrSSIZE & ","
                strCSV_Work = strCSV_Work & .mstrCOLOR & ","
                strCSV_Work = strCSV_Work & Format(.mintTENPO, "#0") & ","
                strCSV_Work = strCSV_Work & .mstrErr & ","
                csvs.Add(strCSV_Work)
            End With
        Next
    End Function

    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strData) Then
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            FncCSV_Write = False
        End If

    End Function

#End Region

    ''' <summary>
    ''' Runs this step's own read. Each CsvModel that passes IsError and has a positive first-store
    ''' quantity yields one line per other store with a positive quantity. Each line is validated
    ''' into gudtHAIBN from row 1 onward. For stores head 10, A 4, B 0 and C 6, two rows are made,
    ''' for A and C.
    ''' </summary>
    Public Function FncCSV読込処理(data As IList(Of CsvModel)) As Boolean

        FncCSV読込処理 = True
        Dim KOSU_Head As Integer = 0
        ' Must be set before any row is checked, because FncCSV_Data_Set copies gintERRType
        ' into mintERR for pseudo-item 90 and for master-check failures.
        ModH0291MH_Main.gintERRType = 9
        ModH0291MH_Main.gintOK_Co = 0       'OK件数の初期化
        ModH0291MH_Main.gintNG_Co = 0       'ERR件数の初期化
        KOSU_Head = 0       'KOSU_Headの初期化
        ' 5件 * 15店舗
        Dim CsvList As New List(Of KeyValuePair(Of CsvModel, String))

        For Each model In data
            If model.IsError() Then Continue For
            Dim TenpoCsv = model.TenpoList.First
            If TenpoCsv.Kosu <= 0 Then Continue For

            For Each t As CsvTenpo In model.TenpoList.Skip(1).Where(Function(x) x.Kosu > 0)
                ' The first store's HDenp is used as the slip number for every store's line.
                CsvList.Add(New KeyValuePair(Of CsvModel, String)(model, CreateCsv(model, t, TenpoCsv.HDenp)))

            Next
        Next

        RaiseEvent FooterMessageChanged("配分読込処理を開始しました。", False)
        RaiseEvent ProgressInitialize(CsvList.Count)

        ' ReDim without Preserve discards the previous read's rows, and index 0 stays unused.
        ReDim gudtHAIBN(CsvList.Count)
        For Each item In CsvList
            KOSU_Head += 1

            ' FncCSV_Data_処理 runs first, so these model values replace whatever the column mapping
            ' stored for file name, item number, Bumon, color and size.
            FncCSV_Data_処理(item.Value, KOSU_Head)
            gudtHAIBN(KOSU_Head).mstrFileName = item.Key.ImportFile
            gudtHAIBN(KOSU_Head).mstrHINBAN = item.Key.Hinban
            gudtHAIBN(KOSU_Head).mintBUMON = item.Key.Bumon
            gudtHAIBN(KOSU_Head).mstrCOLOR = item.Key.Color
            gudtHAIBN(KOSU_Head).mstrSSIZE = item.Key.SSize

            RaiseEvent ProgressChanged(KOSU_Head)
        Next

        ' This becomes the row count that Fnc実行処理 loops over.
        ModH0291MH_Main.gstrCSV_File_Co = KOSU_Head

        RaiseEvent FooterMessageChanged("配分読込処理を終了しました。", False)

    End Function

    ''' <summary>
    ''' Builds a seven-field line in the order Jan, store, slip, Total, Total, store quantity,
    ''' supplier; Jan 123, store 5, slip 7, Total 10, quantity 4 and supplier 9 give
    ''' 123,5,7,10,10,4,9. With the definitions subXML_NoFile writes, these are columns 1 to 7 for
    ''' 商品, 店舗, 伝票番号, 発注数, 仕入数, 配分数 and メーカー.
    ''' </summary>
    Private Function CreateCsv(m As CsvModel, tenpo As CsvTenpo, denp As Integer) As String
        Return String.Format("{0},{1},{2},{3},{4},{5},{6}",
                             m.Jan,
                             tenpo.Cd,
                             denp,
                             m.Total,
                             m.Total,
                             tenpo.Kosu,
                             m.Siire)

    End Function

    ''' <summary>
    ''' Splits the line and validates each column position against every definition from 2 to 150
    ''' that has flag 1 and that column number. A line shorter than gintMax_HACYUcolam is marked as
    ''' a format error instead. The row is then counted as OK or NG from its mintERR.
    ''' </summary>
    Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean
        Dim strCSV_Data() As String
        Dim intI As Integer
        Dim intJ As Integer

        FncCSV_Data_処理 = True

        strCSV_Data = Split(strData, ",")

        ' With seven defined columns, a six-field line fails here and no column is checked.
        If strCSV_Data.Length < gintMax_HACYUcolam Then
            FncCSV_Data_Set(intLine, 92, "9")
            FncCSV_Data_Set(intLine, 91, FormatErrorMessage(strCSV_Data.Length))
            FncCSV_Data_処理 = False
        Else
            For intI = 0 To gintMax_HACYUcolam - 1
                For intJ = 2 To 150
                    If Not (gudt項目Data(intJ).intFlag = 1) Then Continue For
                    If Not (gudt項目Data(intJ).intColam = intI + 1) Then Continue For

                    ' Failures are recorded on the row by FncCSV_Data_Set rather than through
                    ' the return value. Every configured column is checked, and each failure adds
                    ' its own message.
                    If Not FncCSV_Data_Check_Main(intLine, intJ, strCSV_Data(intI).Replace(Chr(34), "").Trim) Then
                        FncCSV_Data_処理 = False
                        Exit For
                    End If
                Next
                If Not FncCSV_Data_処理 Then Exit For

            Next
        End If

        ' Every error path sets mintERR to 9, either directly or through gintERRType, so 0 means
        ' the row passed every check.
        If gudtHAIBN(intLine).mintERR = 0 Then
            gintOK_Co = gintOK_Co + 1
        Else
            gintNG_Co = gintNG_Co + 1
        End If
    End Function

    ''' <summary>
    ''' Applies a column's rules in order: empty, numeric, zero, size. The first failure flags the
    ''' row through pseudo-items 90 and 91 and stops. A value that passes is stored by
    ''' FncCSV_Data_Set under its definition number.
    ''' </summary>
    Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        Dim strItem As String
        Dim intByte As Integer
        Dim intNumeric As Integer
        Dim intZero As Integer
        Dim intNull As Integer

        FncCSV_Data_Check_Main = True

        strItem = gudt項目Data(intXml).strName.Trim
        intNumeric = gudt項目Data(intXml).intNumeric
        intZero = gudt項目Data(intXml).intZero
        intByte = gudt項目Data(intXml).intByte
        intNull = gudt項目Data(intXml).intNull

        ' An empty field matches because VB compares an empty string as equal to Nothing. Both
        ' branches then return, so FncCSV_Data_Set is not called and the row keeps its previous
        ' value for that column.
        If strData = Nothing Then
            If intNull = 0 Then
                If intNumeric = 0 Then
                    strData = " "
                Else
                    strData = "0"
                End If
            Else
                FncCSV_Data_Set(intLine, 90, "1")
                FncCSV_Data_Set(intLine, 91, NullErrorMessage(strItem))
            End If
            Exit Function
        End If

        If Not FncNumeric_check(strData, intNumeric) Then
            FncCSV_Data_Set(intLine, 90, "1")
            FncCSV_Data_Set(intLine, 91, NumericErrorMessage(strItem))
            Exit Function
        End If

        If Not FncZero_check(strData, intZero, intNumeric) Then
            FncCSV_Data_Set(intLine, 90, "1")
            FncCSV_Data_Set(intLine, 91, ZeroErrorMessage(strItem))
            Exit Function
        End If

        If Not FncByte_check(strData, intByte, intNumeric) Then
            FncCSV_Data_Set(intLine, 90, "1")
            FncCSV_Data_Set(intLine, 91, ByteErrorMessage(strItem))
            Exit Function
        End If

        FncCSV_Data_Set(intLine, intXml, strData)

    End Function

    ''' <summary>
    ''' Applies only to numeric columns (intNumeric 1), using VB's IsNumeric.
    ''' </summary>
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean
        FncNumeric_check = True

        If Not intNumeric = 1 Then Exit Function

        If Not IsNumeric(strData) Then
            FncNumeric_check = False
        End If

    End Function

    ''' <summary>
    ''' Applies only to numeric columns with the zero flag set. CLng rounds first, so 0.4 counts as
    ''' zero and fails.
    ''' </summary>
    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean
        FncZero_check = True

        If Not (intNumeric = 1 And intZero = 1) Then Exit Function

        If CLng(strData) = 0 Then
            FncZero_check = False
        End If

    End Function

    ''' <summary>
    ''' Text columns are measured in Shift_JIS bytes, so a full-width character counts as 2 and ten
    ''' bytes hold five of them. Numeric columns must not exceed 10 to the power intByte minus 1,
    ''' for example 9999 for intByte 4.
    ''' </summary>
    Private Function FncByte_check(ByVal strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean
        Dim intLen As Integer
        Dim intMax As Long

        FncByte_check = True

        If intnumeric = 0 Then
            intLen = Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)
            If intLen > intByte Then
                FncByte_check = False
            End If
        Else
            intMax = 10 ^ intByte - 1

            If CLng(strData) > intMax Then
                FncByte_check = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Stores one value into row intLine by definition number. Numbers 90 to 92 are pseudo-items
    ''' with no definition: 90 flags the row with gintERRType, 91 appends a message and 92 flags it
    ''' with 9. Where intCheck is 1, master checks run as the value is stored, and a failure flags
    ''' the row and adds a message.
    ''' </summary>
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        Dim strItem As String = ""
        Dim intCheck As Integer = 0

        FncCSV_Data_Set = True

        If intXml < 90 Then
            strItem = gudt項目Data(intXml).strName.Trim
            intCheck = gudt項目Data(intXml).intCheck
        End If
        With gudtHAIBN(intLine)
            Select Case intXml
                Case 2
                    ' Assignments from strings rely on implicit conversion to each field's type.
                    .mintMaker = strData.Trim
                    If intCheck = 1 Then
                        If Not FncMakerSiireCheck(.mintMaker) Then
                            .mintERR = gintERRType   '9
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintMaker)
                        End If
                    End If
                Case 3
                    .mlngJAN = strData.Trim
                Case 4
                    .mintTENPO = strData.Trim
                    If intCheck = 1 Then
                        If Not FncTenpo_Check(.mintTENPO) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintTENPO)
                        End If
                    End If
                Case 5
                    .mintDENP = strData.Trim
                Case 6
                    .mstrHINBAN = strData.Trim
                Case 7
                    .mstrCOLOR = strData.Trim
                Case 8
                    .mstrSSIZE = strData.Trim
                Case 9
                    .mintCOLONO = strData.Trim
                    If intCheck = 1 Then
                        ' A color number that exists is turned into its name, overwriting any
                        ' color text stored from another column; size numbers below do the same
                        ' for the size text.
                        If Not FncSName_Check(8, .mintCOLONO) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintCOLONO)
                        Else
                            .mstrCOLOR = GetNM_MySname(8, .mintCOLONO)
                        End If
                    End If
                Case 10
                    .mintSIZENO = strData.Trim
                    If intCheck = 1 Then
                        If Not FncSName_Check(6, .mintSIZENO) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintSIZENO)
                        Else
                            .mstrSSIZE = GetNM_MySname(6, .mintSIZENO)
                        End If
                    End If
                Case 11
                    .mintBUMON = strData.Trim
                    If intCheck = 1 Then
                        If Not FncBumon_Check(.mintBUMON) Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strItem, .mintBUMON)
                        End If
                    End If
                Case 12
                    .mintTANABAN = Trim(strData)
                Case 13
                    .mdecUKIN = strData.Trim
                Case 14
                    .mdecHacyuSuu = strData.Trim
                Case 15
                    .mdecSiireSuu = strData.Trim
                Case 16
                    .mdecKOSU = strData.Trim
                Case 17
                    .mintSUMI = strData.Trim
                Case 18
                    .mintKOSINDATE = strData.Trim
                    If intCheck = 1 Then
                        If Not FncDate_Check(.mintKOSINDATE) Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strItem)
                        End If
                    End If
                Case 19
                    .mintKOSIN = strData.Trim
                    '2011/09/17 start
                Case 90
                    .mintERR = gintERRType
                Case 91
                    .mstrErr = .mstrErr & "," & strData
                    '2011/09/17 end
                Case 92
                    .mintERR = 9
            End Select

        End With

    End Function

#Region "    画面定義体Xml_Read                                                             "

    ''' <summary>
    ''' With gintSYS_TYPE 1, the copy in the system directory is preferred and the application path
    ''' is the fallback; otherwise only the application path is used. A missing file is created with
    ''' defaults. A file that fails to deserialize shows message 90 and closes the form.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim objReader As IO.StreamReader
        With gobjCommDB
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If Not File.Exists(mstrXml画面定義_File) Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With
        If File.Exists(mstrXml画面定義_File) Then
            objReader = New IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                mXml画面定義 = CType(serializer.Deserialize(objReader), XmlData)
                objReader.Close()
                subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                objReader.Close()
                Close()
            End Try
        Else
            subXML_NoFile()
            subXml_to_項目Data()
        End If
    End Sub

    ''' <summary>
    ''' Each entry is a comma list of dummy, name, flag, column, check, numeric, zero, byte and
    ''' null, as the first entry labels them. For example, the 店舗 entry makes column 2 a required
    ''' nonzero number of at most 5 digits, checked against the store master. The defaults are saved
    ''' to the definition path so the next start reads them.
    ''' </summary>
    Private Sub subXML_NoFile()
        mXml画面定義.Xml名称 = "Dummy,                配分ＣＳＶ取込,Flag,col,Check,Num,Zero,Byte,NULL,"
        mXml画面定義.Xmlタイトル = "Dummy,        配分ＣＳＶ取込処理,0000,014,00000,000,0000,0000,0,"
        mXml画面定義.Xml種別 = "Dummy,                              ,0000,000,00000,000,0000,0000,0,"
        mXml画面定義.Xmlヘダー = "Dummy,                            ,0000,000,00000,000,0000,0000,0,"
        mXml画面定義.Xmlメーカー = "Dummy,                  メーカー,0001,007,00001,001,0001,0009,1,"
        mXml画面定義.Xml商品 = "Dummy,                 　　　　 商品,0001,001,00000,001,0001,0013,1,"
        mXml画面定義.Xml店舗 = "Dummy,              　　　　    店舗,0001,002,00001,001,0001,0005,1,"
        mXml画面定義.Xml伝票番号 = "Dummy,                  伝票番号,0001,003,00000,001,0001,0008,1,"
        mXml画面定義.Xml品番 = "Dummy,                 　　　　 品番,0000,000,00000,000,0000,0015,0,"
        mXml画面定義.Xmlカラー = "Dummy,                      カラー,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xmlサイズ = "Dummy,                      サイズ,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xmlカラー番号 = "Dummy,              カラー番号,0000,000,00001,001,0001,0004,1,"
        mXml画面定義.Xmlサイズ番号 = "Dummy,              サイズ番号,0000,000,00001,001,0001,0004,1,"
        mXml画面定義.Xml部門 = "Dummy,                 　　　　 部門,0000,000,00001,001,0001,0004,1,"
        mXml画面定義.Xml棚番 = "Dummy,                 　　　　 棚番,0000,000,00000,001,0000,0008,0,"
        mXml画面定義.Xml上代 = "Dummy,                 　　     上代,0000,000,00000,001,0000,0010,0,"
        mXml画面定義.Xml発注数 = "Dummy,                 　　 発注数,0001,004,00000,001,0001,0010,0,"
        mXml画面定義.Xml仕入数 = "Dummy,                 　　 仕入数,0001,005,00000,001,0001,0010,0,"
        mXml画面定義.Xml配分数 = "Dummy,                 　　 配分数,0001,006,00000,001,0001,0010,0,"
        mXml画面定義.Xml済フラグ = "Dummy,                  済フラグ,0000,000,00000,001,0001,0001,0,"
        mXml画面定義.Xml更新日 = "Dummy,                      更新日,0000,000,00001,001,0001,0008,1,"
        mXml画面定義.Xml更新フラグ = "Dummy,              更新フラグ,0000,000,00000,001,0001,0001,0,"
        ' For the read-file entry, field 0 becomes gstrReadFilePrefix and field 1 gstrReadFile.
        ' Its flag field is the default label number that sub画面初期化 puts in txtLABELNO. Field 0 of
        ' the next entry becomes gstrOKFile, the folder for the PDF and CSV outputs.
        mXml画面定義.Xml読込ファイル = "発注,配分データ,0000,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xml正常ファイル = "c:\Mate\READ_OK_FILE,,0030,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xmlエラーファイル = "Dummy,             ,0000,000,00000,000,0000,0000,0000,"
        ' sub帳票ヘッダー項目定義変換処理 reads fields 1 to 30, so this string must keep at least 31 fields.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,仕入先,品番,部門,サイズ,色・柄,店舗,エラー内容 (Nu)=NULL(N)=Numeric(Z)=Zero(B)=Byte(??)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""
        Dim objWriter As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        serializer.Serialize(objWriter, mXml画面定義)

        objWriter.Close()

    End Sub

    ''' <summary>
    ''' Fills gudt項目Data from the definition strings: entry 0 from the title, 2 to 19 from the
    ''' column entries and 201 to 203 from the file entries. It also recomputes gintMax_HACYUcolam.
    ''' Entry 0's column value is the master number that subHome_Key_Down lists.
    ''' </summary>
    Public Sub subXml_to_項目Data()
        Dim strData() As String

        gudt項目Data(0).intColam = 14
        strData = Split(mXml画面定義.Xml名称, ",")
        gstrH0291MHTitle = strData(1).Trim      'メインタイトル

        strData = Split(mXml画面定義.Xmlタイトル, ",")
        gHeaderTitle = strData(1).Trim      'ヘッダータイトル

        strData = Split(mXml画面定義.Xml種別, ",")
        ' Field 2 of the type entry and of the heading entry are display flags, which sub画面初期化
        ' passes on to HaibnResultPanel.
        gint1LineFlag = CInt(strData(2))        '種別行の表示有無

        gstr種別 = strData(1).Trim

        strData = Split(mXml画面定義.Xmlヘダー, ",")
        gint2LineFlag = CInt(strData(2))        '見出し行の表示有無

        strData = Split(mXml画面定義.Xmlタイトル, ",")
        sub各項目定義変換処理(strData, 0)

        ' Reset after the title entry and before the column entries, so only flagged column
        ' definitions can raise the required field count.
        gintMax_HACYUcolam = 0

        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, 4)

        strData = Split(mXml画面定義.Xml伝票番号, ",")
        sub各項目定義変換処理(strData, 5)

        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, 6)

        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, 7)

        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, 8)

        strData = Split(mXml画面定義.Xmlカラー番号, ",")
        sub各項目定義変換処理(strData, 9)

        strData = Split(mXml画面定義.Xmlサイズ番号, ",")
        sub各項目定義変換処理(strData, 10)

        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, 11)

        strData = Split(mXml画面定義.Xml棚番, ",")
        sub各項目定義変換処理(strData, 12)

        strData = Split(mXml画面定義.Xml上代, ",")
        sub各項目定義変換処理(strData, 13)

        strData = Split(mXml画面定義.Xml発注数, ",")
        sub各項目定義変換処理(strData, 14)

        strData = Split(mXml画面定義.Xml仕入数, ",")
        sub各項目定義変換処理(strData, 15)

        strData = Split(mXml画面定義.Xml配分数, ",")
        sub各項目定義変換処理(strData, 16)

        strData = Split(mXml画面定義.Xml済フラグ, ",")
        sub各項目定義変換処理(strData, 17)

        strData = Split(mXml画面定義.Xml更新日, ",")
        sub各項目定義変換処理(strData, 18)

        strData = Split(mXml画面定義.Xml更新フラグ, ",")
        sub各項目定義変換処理(strData, 19)

        strData = Split(mXml画面定義.Xml読込ファイル, ",")
        sub各項目定義変換処理(strData, 201)

        strData = Split(mXml画面定義.Xml正常ファイル, ",")
        sub各項目定義変換処理(strData, 202)

        strData = Split(mXml画面定義.Xmlエラーファイル, ",")
        sub各項目定義変換処理(strData, 203)
        gstrReadFilePrefix = gudt項目Data(201).strDummy
        gstrReadFile = gudt項目Data(201).strName

        gstrOKFile = gudt項目Data(202).strDummy

        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 0)
        gstrPrinterNm = mXml画面定義.Xmlプリンター
    End Sub

    ''' <summary>
    ''' Copies the nine fields into entry intI, and CInt throws on a non-numeric field. A flagged
    ''' entry raises gintMax_HACYUcolam to its column, so the default definitions give 7.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目Data(intI)
            .strDummy = strData(0)
            .strName = strData(1)
            .intFlag = CInt(strData(2))       '2009/01/31 start
            .intColam = CInt(strData(3))      '2009/01/31 start
            .intCheck = CInt(strData(4))      '2009/01/31 start
            .intNumeric = CInt(strData(5))    '2009/01/31 start
            .intZero = CInt(strData(6))       '2009/01/31 start
            .intByte = CInt(strData(7))       '2009/01/31 start
            .intNull = CInt(strData(8))       '2009/01/31 start
            If .intFlag > 0 Then
                If .intColam > gintMax_HACYUcolam Then
                    gintMax_HACYUcolam = .intColam
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Copies up to the first five fields into gudtCommandData entries 1 to 5; any extra fields are
    ''' ignored.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer = 0

        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Maps fields 1 to 30 to header names 1 to 30; a shorter array throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)         '----- insert 2014/05/15
            .mstrHeaderNm29 = strData(29)         '----- insert 2014/05/15
            .mstrHeaderNm30 = strData(30)         '----- insert 2014/05/15
        End With

    End Sub

#End Region

#Region "DTABLE を設定します                                                                "

    ''' <summary>
    ''' Adds key columns and loads each lookup table once. DataColumnCollection.Add throws when a
    ''' column of that name already exists, so calling this again on the same tables fails.
    ''' </summary>
    Private Sub SubDataTable_set()

        SubDataTable_Tenpo()        '店舗部分グローバル用データテイブルを設定する
        SubDataTable_bumon()        '部門マスタグローバル用データテイブルを設定する
        SubDataTable_maker()       'メーカーマスタグローバル用データテイブルを設定する
        SubDataTable_Class()        '分類マスタグローバル用データテイブルを設定する
        SubDataTable_Siire()        '仕入先マスタグローバル用データテイブルを設定する
        SubDataTable_Hinban()        '品番マスタグローバル用データテイブルを設定する
        SubDataTable_Tanto()        '担当者マスタグローバル用データテイブルを設定する

        SubDataTable_Sname()        '商品名称マスタグローバル用データテイブルを設定する

        SubDataTable_Tax()
        SubDataTable_Syohn()  'データテーブルの退避
        SubDataTable_SyohnH()  'データテーブルの退避

    End Sub

    ''' <summary>
    ''' A primary key on CD lets rows be fetched by code with Rows.Find; the helper then fills the
    ''' table for the company.
    ''' </summary>
    Private Sub SubDataTable_Tenpo()
        Dim column1() As DataColumn = New DataColumn(0) {}

        column1(0) = gdtbTenpo.Columns.Add("CD", GetType(Integer))      'KEY1
        gdtbTenpo.PrimaryKey = column1

        With gobjTenpo                                                  '店舗部分ANAME
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbTenpo)
        End With


    End Sub

    ''' <summary>
    ''' Loaded by a direct query. NVL turns NULLs into 0 or a space, so these typed columns never
    ''' receive DBNull. The company number is concatenated into the SQL.
    ''' </summary>
    Private Sub SubDataTable_bumon()
        Dim column1() As DataColumn = New DataColumn(0) {}
        Dim strSQL As String


        column1(0) = gdtbBumon.Columns.Add("CD", GetType(Integer))      'KEY1
        gdtbBumon.PrimaryKey = column1

        gdtbBumon.Columns.Add("NM", GetType(String))
        gdtbBumon.Columns.Add("URITAX", GetType(Integer)) ' 2013/10/17
        gdtbBumon.Columns.Add("SIRTAX", GetType(Integer)) ' 2013/10/17
        gdtbBumon.Columns.Add("PBAISU", GetType(Integer)) ' 2013/10/17
        gdtbBumon.Columns.Add("TAXNO", GetType(Integer))
        '2013/10/17 END

        '----------------  2006/02/14  チェック処理追加　分類　-------------start--------------------------     
        strSQL = ""
        strSQL = " SELECT "
        strSQL = strSQL & "  NVL(CD    ,0)  AS CD "
        strSQL = strSQL & " ,NVL(NM, ' ') AS NM "
        strSQL = strSQL & " ,NVL(URITAX,0)  AS URITAX " '2013/10/17 START
        strSQL = strSQL & " ,NVL(SIRTAX,0)  AS SIRTAX "
        strSQL = strSQL & " ,NVL(PBAISU,0)  AS PBAISU " '2013/10/17 END
        strSQL = strSQL & " ,NVL(TAXNO ,0)  AS TAXNO "
        strSQL = strSQL & " FROM BUMON "
        strSQL = strSQL & " WHERE KAISYA = " & gintIni会社

        FncSQL_Read_Exec_Table(strSQL, gdtbBumon)

    End Sub

    Private Sub SubDataTable_maker()
        Dim column1() As DataColumn = New DataColumn(0) {}

        column1(0) = gdtbMaker.Columns.Add("CD", GetType(Integer))      'KEY1
        gdtbMaker.PrimaryKey = column1

        With gobjMaker                                                  'メーカーマスタグローバル用データテイブルを設定する
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbMaker)
        End With

    End Sub

    Private Sub SubDataTable_Class()
        Dim column1() As DataColumn = New DataColumn(0) {}

        column1(0) = gdtbClass.Columns.Add("CD", GetType(Integer))      'KEY1
        gdtbClass.PrimaryKey = column1

        With gobjClass                                                  '分類マスタグローバル用データテイブルを設定する
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbClass)
        End With

    End Sub

    Private Sub SubDataTable_Siire()
        Dim column1() As DataColumn = New DataColumn(0) {}

        column1(0) = gdtbSiire.Columns.Add("CD", GetType(Integer))      'KEY1
        gdtbSiire.PrimaryKey = column1

        With gobjSiire                                                  '仕入先マスタグローバル用データテイブルを設定する
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbSiire)
        End With

    End Sub

    ''' <summary>
    ''' Products are keyed by maker and item number together, so the same item number may exist
    ''' under several makers.
    ''' </summary>
    Private Sub SubDataTable_Hinban()
        Dim column1() As DataColumn = New DataColumn(1) {}                  '２；KEY数

        column1(0) = gdtbHinban.Columns.Add("MAKER", GetType(Integer))      'KEY1
        column1(1) = gdtbHinban.Columns.Add("HINBAN", GetType(String))      'KEY2
        gdtbHinban.PrimaryKey = column1

        With gobjHinban                                                  '品番マスタグローバル用データテイブルを設定する
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbHinban)
        End With

    End Sub

    Private Sub SubDataTable_Tanto()
        Dim column1() As DataColumn = New DataColumn(0) {}

        column1(0) = gdtbTanto.Columns.Add("CD", GetType(Long))         'KEY1
        gdtbTanto.PrimaryKey = column1

        With gobjTanto
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbTanto)
        End With

    End Sub

    ''' <summary>
    ''' Keyed by Main and Sub together, the same pair the setting lookups in Load use.
    ''' </summary>
    Private Sub SubDataTable_Sname()
        Dim column1() As DataColumn = New DataColumn(1) {}                   '２；KEY数

        column1(0) = gdtbSname.Columns.Add("Main", GetType(Integer))
        column1(1) = gdtbSname.Columns.Add("Sub", GetType(Integer))
        gdtbSname.PrimaryKey = column1

        With gobjSname
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbSname)
        End With

    End Sub

    ''' <summary>
    ''' Loaded by a direct query in the same way as the Bumon table.
    ''' </summary>
    Private Sub SubDataTable_Tax()
        Dim column1() As DataColumn = New DataColumn(0) {}
        Dim strSQL As String

        column1(0) = gdtbTax.Columns.Add("CD", GetType(Integer))      'KEY1
        gdtbTax.PrimaryKey = column1

        gdtbTax.Columns.Add("RITU1", GetType(Integer))
        gdtbTax.Columns.Add("ZDATE", GetType(Integer))
        gdtbTax.Columns.Add("RITU2", GetType(Integer))

        strSQL = ""
        strSQL = " SELECT "
        strSQL = strSQL & "  NVL(CD    ,0)  AS CD "
        strSQL = strSQL & " ,NVL(RITU1 ,0)  AS RITU1 "
        strSQL = strSQL & " ,NVL(ZDATE ,0)  AS ZDATE "
        strSQL = strSQL & " ,NVL(RITU2 ,0)  AS RITU2 "
        strSQL = strSQL & " FROM TAXMF "
        strSQL = strSQL & " WHERE KAISYA = " & gintIni会社


        FncSQL_Read_Exec_Table(strSQL, gdtbTax)
    End Sub

    ''' <summary>
    ''' Runs strSQL on mcnnMate, clears the table and loads it with OverwriteChanges. On an
    ''' exception, the SQL is logged and False returned, and the table may already have been
    ''' cleared. The reader is closed whether or not the load succeeded.
    ''' </summary>
    Private Function FncSQL_Read_Exec_Table(ByVal strSQL As String, ByRef dtbTable As DataTable) As Boolean

        FncSQL_Read_Exec_Table = True

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            mdrdMate = mcmdMate.ExecuteReader
            dtbTable.Clear()
            dtbTable.Load(mdrdMate, LoadOption.OverwriteChanges)
            FncSQL_Read_Exec_Table = True

        Catch ex As Exception
            '2011/09/17 start
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            '2011/09/17 end
            FncSQL_Read_Exec_Table = False
        End Try
        If mdrdMate IsNot Nothing Then mdrdMate.Close()


    End Function

    ''' <summary>
    ''' Defines the schema only, with every non-key column defaulting to 0; no rows are loaded here.
    ''' </summary>
    Private Sub SubDataTable_Syohn()
        Dim column1() As DataColumn = New DataColumn(1) {}                  '２；KEY数

        column1(0) = gdtbSyohn.Columns.Add("TENPO", GetType(Integer))      'KEY1
        column1(1) = gdtbSyohn.Columns.Add("CD", GetType(Long))      'KEY2
        gdtbSyohn.PrimaryKey = column1
        '----- ADD 2014/05/15 (S) -----
        gdtbSyohn.Columns.Add("BUMON", GetType(Integer))
        gdtbSyohn.Columns("BUMON").DefaultValue = 0
        gdtbSyohn.Columns.Add("SIIRE", GetType(Integer))       '----- UP 2014/05/15
        gdtbSyohn.Columns("SIIRE").DefaultValue = 0
        gdtbSyohn.Columns.Add("URITAX", GetType(Integer))
        gdtbSyohn.Columns("URITAX").DefaultValue = 0
        gdtbSyohn.Columns.Add("DKIN", GetType(Decimal))
        gdtbSyohn.Columns("DKIN").DefaultValue = 0
        gdtbSyohn.Columns.Add("DKINS", GetType(Decimal))
        gdtbSyohn.Columns("DKINS").DefaultValue = 0
        gdtbSyohn.Columns.Add("UKIN", GetType(Decimal))
        gdtbSyohn.Columns("UKIN").DefaultValue = 0
        gdtbSyohn.Columns.Add("UKINS", GetType(Decimal))
        gdtbSyohn.Columns("UKINS").DefaultValue = 0
        '----- ADD 2014/05/15 (E) -----
    End Sub

    Private Sub SubDataTable_SyohnH()
        Dim column1() As DataColumn = New DataColumn(1) {}                  '２；KEY数

        column1(0) = gdtbSyohnH.Columns.Add("TENPO", GetType(Integer))      'KEY1
        column1(1) = gdtbSyohnH.Columns.Add("CD", GetType(Long))      'KEY2
        gdtbSyohnH.PrimaryKey = column1

    End Sub

#End Region

    ''' <summary>
    ''' Fetches the product for the row's store and JAN and copies it into the row. The cache key
    ''' joins store and JAN, for example 5-123. If the store has no such product, store 0 is tried,
    ''' and the result is cached under the original key. A product found nowhere leaves the row
    ''' unchanged and is not cached, so it is looked up again next time.
    ''' </summary>
    Private Sub subSyohn_Data_GET(ByVal intLine As Integer)
        Dim intTenpo As Integer
        Dim lngJan As Long
        Dim strTenpoJan As String

        intTenpo = gudtHAIBN(intLine).mintTENPO  '店舗
        lngJan = gudtHAIBN(intLine).mlngJAN    'JAN

        With gobjSyohn
            .sub商品_Clear_All()
            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = intTenpo
            .mudtSYOHN(0).mlngCD = lngJan

            strTenpoJan = String.Format("{0}-{1}", intTenpo, lngJan)
            If syohnCache.ContainsKey(strTenpoJan) Then
                .mudtSYOHN(0) = syohnCache(strTenpoJan)
                subSyohn_Data_Set(intLine)
                Exit Sub
            End If

            If Not .fnc商品_get Then
                .mudtSYOHN(0).mintTENPO = 0
                If Not .fnc商品_get Then
                    Exit Sub
                Else
                    syohnCache.Add(strTenpoJan, .mudtSYOHN(0))
                    subSyohn_Data_Set(intLine)
                End If
            Else
                syohnCache.Add(strTenpoJan, .mudtSYOHN(0))
                subSyohn_Data_Set(intLine)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Only fields whose column definition has flag 0, meaning the CSV does not supply them, are
    ''' taken from the product. With the default definitions the item number has flag 0, so the item
    ''' number set from the model during the read is replaced here when the product is found.
    ''' </summary>
    Private Sub subSyohn_Data_Set(ByVal intline As Integer)

        With gudtHAIBN(intline)
            If gudt項目Data(2).intFlag = 0 Then                              'メーカー
                .mintMaker = gobjSyohn.mudtSYOHN(0).mintMAKER
            End If
            If gudt項目Data(11).intFlag = 0 Then
                .mintBUMON = gobjSyohn.mudtSYOHN(0).mintBUMON     '部門
            End If
            If gudt項目Data(6).intFlag = 0 Then
                .mstrHINBAN = gobjSyohn.mudtSYOHN(0).mstrHINBAN   '品番
            End If
            If gudt項目Data(9).intFlag = 0 Then
                .mintCOLONO = gobjSyohn.mudtSYOHN(0).mintCOLONO   'カラー№
            End If
            If gudt項目Data(10).intFlag = 0 Then
                .mintSIZENO = gobjSyohn.mudtSYOHN(0).mintSIZENO      'サイズ№
            End If
            If gudt項目Data(7).intFlag = 0 Then
                .mstrCOLOR = gobjSyohn.mudtSYOHN(0).mstrCOLOR    'カラー
            End If
            If gudt項目Data(8).intFlag = 0 Then
                .mstrSSIZE = gobjSyohn.mudtSYOHN(0).mstrSSIZE    'サイズ
            End If
            If gudt項目Data(12).intFlag = 0 Then
                .mintTANABAN = gobjSyohn.mudtSYOHN(0).mintTANABAN   '棚番
            End If
            If gudt項目Data(13).intFlag = 0 Then
                .mdecUKIN = gobjSyohn.mudtSYOHN(0).mdecUKIN       '上代
            End If
        End With
    End Sub

#Region "実行処理                                                                         "
    ''' <summary>
    ''' F12: a re-imported file's earlier rows are deleted first, then the product masters, the orders
    ''' and the allocations are written, each in its own transaction. True only when all succeeded.
    ''' </summary>
    Private Function sub実行() As Boolean
        If _IsRegisteredFile AndAlso Not DeleteRegesterdFile() Then Return False
        If Not mH1280MTA.sub実行処理() Then Return False
        ' Nothing here undoes a step that already committed before a later one fails.
        If Not mH0291MT.Fnc実行処理() Then Return False
        Return Fnc実行処理()
    End Function

    ''' <summary>
    ''' Writes every row without an error in one transaction. For each row, the product data is
    ''' filled in, and the record is looked up by maker, JAN, store and slip, then inserted or
    ''' updated. Any exception rolls back all rows and raises an alert.
    ''' </summary>
    Private Function Fnc実行処理() As Boolean
        Dim intLine As Integer
        Dim intMaxLine As Integer

        Fnc実行処理 = True
        intMaxLine = gstrCSV_File_Co
        gintWrite_Co = 0
        gintTouroku_Co = 0


        RaiseEvent FooterMessageChanged("配分実行処理開始しました。", False)
        RaiseEvent ProgressInitialize(intMaxLine)

        Dim t As System.Data.IDbTransaction = gobjCommDB.mcnnMate.BeginTransaction
        Try
            Dim dao As New HaibnDao(t)
            For intLine = 1 To intMaxLine
                ' Rows flagged 9 are skipped, but they still advance the progress bar.
                If gudtHAIBN(intLine).mintERR < 9 Then
                    ' The product lookup comes before the key is built, because it can fill the
                    ' maker when no CSV column supplies it.
                    subSyohn_Data_GET(intLine)
                    gintWrite_Co = gintWrite_Co + 1

                    Dim key As New HaibnKey With {
                        .Maker = gudtHAIBN(intLine).mintMaker,
                        .Jan = gudtHAIBN(intLine).mlngJAN,
                        .Tenpo = gudtHAIBN(intLine).mintTENPO,
                        .Denp = gudtHAIBN(intLine).mintDENP
                    }

                    Dim haibn As Haibn = dao.Find(key)
                    If haibn Is Nothing Then
                        InsertTo(dao, gudtHAIBN(intLine))
                    Else
                        UpdateFrom(dao, haibn, gudtHAIBN(intLine))
                        dao.Update(haibn)
                    End If

                    gintTouroku_Co = gintTouroku_Co + 1

                    ' The processing date and time are kept on the row as yyyyMMdd and HHmmss
                    ' integers from the local clock.
                    gudtHAIBN(intLine).mintSyoriDate = Format(Now(), "yyyyMMdd")
                    gudtHAIBN(intLine).mintSyoriTime = Format(Now(), "HHmmss")
                End If

                RaiseEvent ProgressChanged(intLine)

            Next

            t.Commit()

        Catch ex As Exception
            gobjCommDB.psbログ出力(String.Format("Exception:{0}", ex.Message))
            t.Rollback()
            Fnc実行処理 = False

        End Try

        If Fnc実行処理 Then
            RaiseEvent FooterMessageChanged("配分実行処理を終了しました。", False)
        Else
            RaiseEvent FooterMessageChanged("配分実行処理中にエラーが発生しました。", True)
        End If
    End Function

    ''' <summary>
    ''' A new record takes every field from the row, with color and size passed through
    ''' fncTrimByteSize with a limit of 10.
    ''' </summary>
    Private Sub InsertTo(dao As HaibnDao, data As ModH0291MH_Main.Data)
        Dim haibn = New Haibn With {
            .Maker = data.mintMaker,
            .Jan = data.mlngJAN,
            .Tenpo = data.mintTENPO,
            .Denp = data.mintDENP,
            .Hinban = data.mstrHINBAN,
            .Color = fncTrimByteSize(data.mstrCOLOR, 10),
            .SSize = fncTrimByteSize(data.mstrSSIZE, 10),
            .ColoNo = data.mintCOLONO,
            .SizeNo = data.mintSIZENO,
            .Bumon = data.mintBUMON,
            .Tanaban = data.mintTANABAN,
            .Ukin = data.mdecUKIN,
            .HacyuSu = data.mdecHacyuSuu,
            .SiireSu = data.mdecSiireSuu,
            .Kosu = data.mdecKOSU,
            .Sumi = data.mintSUMI,
            .KosinDate = data.mintKOSINDATE,
            .Kosin = data.mintKOSIN,
            .ImportFile = data.mstrFileName
                }

        dao.Insert(haibn)

    End Sub

    ''' <summary>
    ''' An existing record is changed only in fields whose column definition has flag 1. A color or
    ''' size number also rewrites the name, because FncCSV_Data_Set replaced the name from the
    ''' number. ImportFile is always moved to the current file.
    ''' </summary>
    Private Sub UpdateFrom(dao As HaibnDao, haibn As Haibn, data As ModH0291MH_Main.Data)
        If gudt項目Data(2).intFlag = 1 Then haibn.Maker = data.mintMaker
        If gudt項目Data(3).intFlag = 1 Then haibn.Jan = data.mlngJAN
        If gudt項目Data(4).intFlag = 1 Then haibn.Tenpo = data.mintTENPO
        If gudt項目Data(5).intFlag = 1 Then haibn.Denp = data.mintDENP
        If gudt項目Data(6).intFlag = 1 Then haibn.Hinban = data.mstrHINBAN
        If gudt項目Data(7).intFlag = 1 Then haibn.Color = fncTrimByteSize(data.mstrCOLOR, 10)
        If gudt項目Data(8).intFlag = 1 Then haibn.SSize = fncTrimByteSize(data.mstrSSIZE, 10)
        If gudt項目Data(9).intFlag = 1 Then
            haibn.ColoNo = data.mintCOLONO
            haibn.Color = fncTrimByteSize(data.mstrCOLOR, 10)
        End If
        If gudt項目Data(10).intFlag = 1 Then
            haibn.SizeNo = data.mintSIZENO
            haibn.SSize = fncTrimByteSize(data.mstrSSIZE, 10)
        End If
        If gudt項目Data(11).intFlag = 1 Then haibn.Bumon = data.mintBUMON
        If gudt項目Data(12).intFlag = 1 Then haibn.Tanaban = data.mintTANABAN
        If gudt項目Data(13).intFlag = 1 Then haibn.Ukin = data.mdecUKIN
        If gudt項目Data(14).intFlag = 1 Then haibn.HacyuSu = data.mdecHacyuSuu
        If gudt項目Data(15).intFlag = 1 Then haibn.SiireSu = data.mdecSiireSuu
        If gudt項目Data(16).intFlag = 1 Then haibn.Kosu = data.mdecKOSU
        If gudt項目Data(17).intFlag = 1 Then haibn.Sumi = data.mintSUMI
        If gudt項目Data(18).intFlag = 1 Then haibn.KosinDate = data.mintKOSINDATE
        If gudt項目Data(19).intFlag = 1 Then haibn.Kosin = data.mintKOSIN

        haibn.ImportFile = data.mstrFileName
        dao.Update(haibn)

    End Sub

#End Region

    ''' <summary>
    ''' Resets to the state before a read. It clears the file and the re-import flag, unlocks the
    ''' label number with its default, refreshes the three result panels from each step's module
    ''' settings, enables only F1, F11, F13 and F17, and clears the footer and progress bar. Shown
    ''' and F3 both call it.
    ''' </summary>
    Public Sub sub画面初期化()
        ReadFile = String.Empty
        _IsRegisteredFile = False

        txtLABELNO.Enabled = True

        txtLABELNO.Text = ModH0291MH_Main.gudt項目Data(201).intFlag.ToString()

        SyohnResultPanel.ClearText()
        HacyuResultPanel.ClearText()
        HaibnResultPanel.ClearText()

        With SyohnResultPanel
            .FileName = ProductCsvImport.ModH1280MTA_Main.gstrReadFile
            .HasType = ProductCsvImport.ModH1280MTA_Main.gint1LineFlag
            .TypeText = ProductCsvImport.ModH1280MTA_Main.gstr種別
            .HasHeader = ProductCsvImport.ModH1280MTA_Main.gint2LineFlag
        End With
        With HacyuResultPanel
            .FileName = H0291MT.ModH0291MT_Main.gstrReadFile
            .HasType = H0291MT.ModH0291MT_Main.gint1LineFlag
            .TypeText = H0291MT.ModH0291MT_Main.gstr種別
            .HasHeader = H0291MT.ModH0291MT_Main.gint2LineFlag
        End With
        With HaibnResultPanel
            .FileName = ModH0291MH_Main.gstrReadFile
            .HasType = ModH0291MH_Main.gint1LineFlag
            .TypeText = ModH0291MH_Main.gstr種別
            .HasHeader = ModH0291MH_Main.gint2LineFlag
        End With

        Fkey(1) = True
        Fkey(3) = False
        Fkey(5) = False
        Fkey(6) = False
        Fkey(7) = False
        Fkey(8) = False
        Fkey(11) = True
        Fkey(12) = False
        Fkey(13) = True
        Fkey(17) = True
        subFkey_Function()

        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.mcntFPintPbar(0) = 0
        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)
    End Sub

#Region " 既存処理                                                                        "

    ''' <summary>
    ''' Reuses gobjCommDB's save dialog with a PDF name and filter in the PDF folder, shows the
    ''' matching footer message, and returns the dialog status for the caller to test.
    ''' </summary>
    Private Function subPDFFile_Out() As Integer
        Dim strCommand As String

        Dim intret As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()
        strCommand = gobjCommDB.mstrCSV_Write_File_Name

        intret = gobjCommDB.mintCSV_Write_Status

        '０：ＯＫ
        ' ５：ファイル名不正
        ' ３：実行指定なし
        ' １：取消し
        ' ２：ファイル不明
        Select Case intret
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                CntFP.cntsubFP_Disp(5)
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1

                    End If
                    CntFP.cntsubFP_Disp(5)
                End With
        End Select
        Return intret
    End Function

#End Region

End Class

End Namespace
