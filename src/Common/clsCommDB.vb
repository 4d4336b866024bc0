Imports System.IO
Imports System.Text
Imports Oracle.DataAccess.Client

Namespace clsCommDB

''' <summary>
''' 共通設定（プログラムフォルダの INI\共通設定.xml）、データベース接続、メッセージ（INI\メッセージ.txt）、
''' ログ、ＣＳＶ読込・書出しダイアログをまとめた共通クラス。プログラムに１つ（gobjCommDB）。
''' </summary>
Public Class mclsCommDB

    ''' <summary>
    ''' 共通設定。XmlSerializer でそのまま INI\共通設定.xml に読み書きする。数値の項目も文字列で持ち、
    ''' 呼出し側が暗黙の型変換で読む（終了時は Format() した文字列が書き戻される）。
    ''' </summary>
    Public Structure Xml初期設定Data
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        ''' <summary>
        ''' This is the only non-String item, so it is read and written as true/false rather than
        ''' being converted by callers.
        ''' </summary>
        Public Xml実行チェック As Boolean
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public Xml最終仕入Set As String
        Public Xml下代表示 As String
        Public XmlTotalPage As String
    End Structure

    Public Const mstr初期設定_File As String = "共通設定.xml"
    Public Const mstrメッセージ_File As String = "メッセージ.txt"

    Public Xml初期設定 As Xml初期設定Data                          '共通設定
    ''' <summary>
    ''' pfc共通開始, psb共通終了, FncGET_MSG and pfcCSV_Write_Item all build paths under mstrPATH\INI, so it
    ''' must be set before any of them is called.
    ''' </summary>
    Public mstrPATH As String                                     'プログラムフォルダ（pfc共通開始の前に設定）
    Public gintSYS_TYPE As Integer                                '1:画面定義をシステムフォルダから先に探す
    Public mstrSYSTEM_DIR As String                               'システムフォルダ（末尾\なし）

    ''' <summary>
    ''' pfcDBOpen replaces this instance with a new one, so any object given mcnnMate before
    ''' pfcDBOpen still holds the old, unopened connection. Hand it out only after pfcDBOpen.
    ''' </summary>
    Public mcnnMate As New OracleConnection                      'データベースコネクション

    Public mintSYSDATE As Integer                                 'yyyymmdd
    Public mintSYSDATE_Time As Integer                            'hhmmss
    Public mintHacyuSEQ_999 As Integer                            '発注伝票番号

    Public mstrMsg_1 As String
    Public mstrMsg_2 As String

    Public mstrCSV_Read_Path As String                            '読込ダイアログの開始フォルダ
    Public mstrCSV_Read_File_Name As String                       '選択されたファイル（フルパス）
    ''' <summary>
    ''' pfcCSV_READ_Main sets this on every call. Check it before using mstrCSV_Read_File_Name,
    ''' which keeps its old value on 1 or 2.
    ''' </summary>
    Public mintCSV_Read_Status As Integer                         '0:選択 1:取消し 2:読込対象ファイルではない

    Public mstrCSV_Write_Title As String                          '書出しダイアログのタイトル
    Public mstrCSV_Write_Path As String                           '開始フォルダ（ＯＫ時は選択されたフォルダ）
    Public mstrCSV_Write_Name As String                           '初期ファイル名
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String                     '必須の拡張子（".CSV" など）
    Public mstrCSV_Write_File_Name As String                      '書出し先（フルパス）
    ''' <summary>
    ''' On 1, 2 or 5, mstrCSV_Write_File_Name and mstrCSV_Write_Path keep their previous values.
    ''' </summary>
    Public mintCSV_Write_Status As Integer                        '0:ＯＫ 1:取消し 2:フォルダ指定 5:ファイル名不正

    ''' <summary>
    ''' One serializer for the structure type is used both to read in pfc共通開始 and to write in
    ''' psb共通終了.
    ''' </summary>
    Private ReadOnly mserializer As New Xml.Serialization.XmlSerializer(GetType(Xml初期設定Data))

#Region " 開始・終了 "

    ''' <summary>
    ''' mstrPATH\INI\共通設定.xml を Xml初期設定 に読込む。画面定義等はプログラムフォルダに置く形態なので
    ''' gintSYS_TYPE は 0、システムフォルダはプログラムフォルダ。設定のＣＳＶ・ＰＤＦ・ログの各フォルダが
    ''' 無ければ作る。pobj は呼出し側が Nothing を渡す。読めなければ False。
    ''' </summary>
    Public Function pfc共通開始(ByVal pobj As Object) As Boolean
        Try
            ' FileMode.Open throws if the file is missing; the Catch then returns False and
            ' Xml初期設定 is left unchanged.
            Using objReader As New FileStream(Path.Combine(mstrPATH, "INI", mstr初期設定_File), FileMode.Open, FileAccess.Read)
                Xml初期設定 = CType(mserializer.Deserialize(objReader), Xml初期設定Data)
            End Using
            ' These two values are fixed here and are not taken from the XML.
            gintSYS_TYPE = 0
            mstrSYSTEM_DIR = mstrPATH
            With Xml初期設定
                ' CreateDirectory does nothing for a folder that already exists. If any of the
                ' four paths cannot be created, the function returns False even though Xml初期設定 has
                ' already been filled.
                For Each strDir As String In New String() {.XmlCSV_READ_PATH, .XmlCSV_WRITE_PATH, .XmlPDF_PATH, .XmlLOG_PATH}
                    Directory.CreateDirectory(strDir)
                Next
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Xml初期設定（呼出し側が担当者と前回フォルダを入れた後）を共通設定.xml に書き戻し、接続を閉じる。
    ''' </summary>
    Public Sub psb共通終了()
        ' False means the file is overwritten. There is no Try, so a write failure reaches the
        ' caller, and the connection below is then not closed.
        Using objWriter As New StreamWriter(Path.Combine(mstrPATH, "INI", mstr初期設定_File), False, Encoding.UTF8)
            mserializer.Serialize(objWriter, Xml初期設定)
        End Using
        mcnnMate.Close()
    End Sub

#End Region

#Region " データベース "

    Public Function pfcDBOpen() As Boolean
        Try
            ' The connection string comes from the settings, so pfc共通開始 must have succeeded first.
            mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            ' No SQL is involved here, so an empty statement is logged.
            psbログ出力ERR("clsCommDB", "", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' データベースの日時を mintSYSDATE（yyyymmdd）と mintSYSDATE_Time（hhmmss）に入れる。
    ''' </summary>
    Public Function pfcGetSysdate() As Boolean
        Dim strSQL As String = "SELECT SYSDATE FROM DUAL"
        Try
            Using cmd As New OracleCommand(strSQL, mcnnMate)
                Dim dtmNow As DateTime = CDate(cmd.ExecuteScalar())
                ' For example, a time of 09:05:03 becomes "090503" and then 90503, because CInt
                ' drops the leading zero.
                mintSYSDATE = CInt(dtmNow.ToString("yyyyMMdd"))
                mintSYSDATE_Time = CInt(dtmNow.ToString("HHmmss"))
            End Using
            Return True
        Catch ex As Exception
            psbログ出力ERR("clsCommDB", strSQL, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 発注伝票番号の順序の次の値を mintHacyuSEQ_999 に入れる。
    ''' </summary>
    Public Function pfcGetHacyuSEQ_999() As Boolean
        Dim strSQL As String = "SELECT HACYUSEQ_999.NEXTVAL FROM DUAL"
        Try
            Using cmd As New OracleCommand(strSQL, mcnnMate)
                ' NEXTVAL advances the Oracle sequence even if the caller never uses the number.
                ' CInt throws when the value exceeds the Integer range, and the function then
                ' returns False.
                mintHacyuSEQ_999 = CInt(cmd.ExecuteScalar())
            End Using
            Return True
        Catch ex As Exception
            psbログ出力ERR("clsCommDB", strSQL, ex)
            Return False
        End Try
    End Function

#End Region

#Region " メッセージ・ログ "

    ''' <summary>
    ''' INI\メッセージ.txt（１行に「番号,メッセージ」）から、番号 pintMsg1 を mstrMsg_1 に、pintMsg2 を
    ''' mstrMsg_2 に入れる。両方あれば True。
    ''' </summary>
    Public Function FncGET_MSG(ByVal pintMsg1 As Integer, ByVal pintMsg2 As Integer) As Boolean
        ' The message file is read again on every call. There is no Try here, so a missing or
        ' malformed file throws to the caller.
        Dim dicMsg As Dictionary(Of Integer, String) = FncMSG_Read()
        mstrMsg_1 = ""
        mstrMsg_2 = ""
        ' Both strings are cleared first, so on False both are "", even if one of the two numbers
        ' was found.
        If Not dicMsg.ContainsKey(pintMsg1) OrElse Not dicMsg.ContainsKey(pintMsg2) Then Return False
        mstrMsg_1 = dicMsg(pintMsg1)
        mstrMsg_2 = dicMsg(pintMsg2)
        Return True
    End Function

    Private Function FncMSG_Read() As Dictionary(Of Integer, String)
        Dim dicMsg As New Dictionary(Of Integer, String)
        For Each strLine As String In File.ReadAllLines(Path.Combine(mstrPATH, "INI", mstrメッセージ_File), Encoding.UTF8)
            Dim intPos As Integer = strLine.IndexOf(","c)
            ' Lines with no comma, or with a comma in the first position, are skipped. Everything
            ' after the first comma is kept, including further commas, and a later line with the
            ' same number replaces an earlier one. Text before the comma that is not a number
            ' makes CInt throw.
            If intPos > 0 Then dicMsg(CInt(strLine.Substring(0, intPos))) = strLine.Substring(intPos + 1)
        Next
        Return dicMsg
    End Function

    ''' <summary>
    ''' 設定のログファイル（XmlLOG_PATH\XmlLOG）に日時付きで１行追記する。ログが書けなくても処理は止めない。
    ''' </summary>
    Public Sub psbログ出力(ByVal pstrMsg As String)
        Try
            ' The folder is created again on each write, so a log folder deleted while the program
            ' runs is recreated.
            Directory.CreateDirectory(Xml初期設定.XmlLOG_PATH)
            File.AppendAllText(Path.Combine(Xml初期設定.XmlLOG_PATH, Xml初期設定.XmlLOG),
                               Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & pstrMsg & vbCrLf, Encoding.UTF8)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ＳＱＬの失敗をログに残す。ex は Nothing のこともある。
    ''' </summary>
    Public Sub psbログ出力ERR(ByVal pstrPGMID As String, ByVal pstrSQL As String, ByVal ex As Exception)
        ' For example, ("clsSIIRE", "SELECT …", ex) writes "ERR clsSIIRE SELECT … : " followed by
        ' ex.Message after the date and time.
        psbログ出力("ERR " & pstrPGMID & " " & pstrSQL & If(ex Is Nothing, "", " : " & ex.Message))
    End Sub

#End Region

#Region " ＣＳＶ読込・書出し "

    ''' <summary>
    ''' mstrCSV_Read_Path から始まるファイル選択。選ばれた .CSV は mstrCSV_Read_File_Name に入れ、
    ''' そのフォルダを mstrCSV_Read_Path に残す。
    ''' </summary>
    Public Sub pfcCSV_READ_Main()
        Using dlg As New OpenFileDialog
            dlg.Title = "ＣＳＶ読込"
            dlg.InitialDirectory = mstrCSV_Read_Path
            dlg.Filter = "CSVファイル(*.csv)|*.csv;*.CSV"
            ' On cancel, only the status changes, and the previous file name and folder remain.
            If dlg.ShowDialog() <> DialogResult.OK Then
                mintCSV_Read_Status = 1
                Exit Sub
            End If
            ' The user can type a name that the filter does not apply to. UCase makes ".csv" and
            ' ".CSV" both pass, and any other extension gives status 2.
            If UCase(Path.GetExtension(dlg.FileName)) <> ".CSV" Then
                mintCSV_Read_Status = 2
                Exit Sub
            End If
            mstrCSV_Read_File_Name = dlg.FileName
            ' The next call opens the dialog in the folder of the file chosen this time.
            mstrCSV_Read_Path = Path.GetDirectoryName(dlg.FileName)
            mintCSV_Read_Status = 0
        End Using
    End Sub

    ''' <summary>
    ''' mstrCSV_Write_Title/_Path/_Name/_Filter で書出し先を選ぶ。ＯＫなら mstrCSV_Write_File_Name と
    ''' mstrCSV_Write_Path を入れる。フォルダを選んだら 2、拡張子が mstrCSV_Write_Filter_Chk でなければ 5。
    ''' </summary>
    Public Sub pfcCSV_Write_Main()
        Using dlg As New SaveFileDialog
            dlg.Title = mstrCSV_Write_Title
            dlg.InitialDirectory = mstrCSV_Write_Path
            dlg.FileName = mstrCSV_Write_Name
            dlg.Filter = mstrCSV_Write_Filter
            If dlg.ShowDialog() <> DialogResult.OK Then
                mintCSV_Write_Status = 1
                Exit Sub
            End If
            ' Typing an existing folder name into the dialog gives status 2, and no file name is
            ' stored.
            If Directory.Exists(dlg.FileName) Then
                mintCSV_Write_Status = 2
                Exit Sub
            End If
            ' UCase on both sides makes the check case-insensitive: "data.csv" passes when
            ' mstrCSV_Write_Filter_Chk is ".CSV".
            If UCase(Path.GetExtension(dlg.FileName)) <> UCase(mstrCSV_Write_Filter_Chk) Then
                mintCSV_Write_Status = 5
                Exit Sub
            End If
            mstrCSV_Write_File_Name = dlg.FileName
            mstrCSV_Write_Path = Path.GetDirectoryName(dlg.FileName)
            mintCSV_Write_Status = 0
        End Using
    End Sub

    ''' <summary>
    ''' pstrData を Shift_JIS で mstrCSV_Write_File_Name に書く（pblnAppend が False なら上書き）。
    ''' 書けたら mstrMsg_2 にメッセージ 27 と書いたファイル。失敗はログに残して False。
    ''' </summary>
    Public Function pfcCSV_Write_Item(ByVal pstrPGMID As String, ByVal pblnAppend As Boolean, ByVal pstrData As String) As Boolean
        Try
            ' True for pblnAppend adds to the end of the existing file; False replaces its
            ' contents.
            Using objWriter As New StreamWriter(mstrCSV_Write_File_Name, pblnAppend, Encoding.GetEncoding("Shift_JIS"))
                objWriter.Write(pstrData)
            End Using
        Catch ex As Exception
            psbログ出力ERR(pstrPGMID, mstrCSV_Write_File_Name, ex)
            Return False
        End Try
        ' This runs only after a successful write. If message 27 is missing from メッセージ.txt, the
        ' lookup throws outside the Try, after the file has already been written.
        mstrMsg_2 = FncMSG_Read()(27) & " " & mstrCSV_Write_File_Name
        Return True
    End Function

#End Region

End Class

End Namespace
