Imports System.IO
Imports System.Xml.Serialization

Namespace H0291MH.H0291MT
''' <summary>
''' 発注ＣＳＶ取込の画面定義の参照・変更。項目行（タイトル～タグ番号）とファイル行を欄に分けて表示する。
''' 保存すると定義ファイルに書き込む。
''' </summary>
Public Class FrmH0291MT_変更
    ''' <summary>
    ''' Filled by the caller before Load; after a save it holds the definition that was written to
    ''' the file.
    ''' </summary>
    Public mXml画面定義 As mFrmH0291MT.XmlData

    Private Const mstr画面定義_File As String = "\INI\H0291MH_発注CSV取込.xml"

    ' 欄に分けて表示する XmlData の項目（表示順）
    Private ReadOnly m項目 As String() = {"Xmlタイトル", "Xml種別", "Xmlヘダー", "Xml発注日付", "Xml店舗", "Xml区分", "Xml仕入先",
        "Xml伝票番号", "Xml行番号", "Xml納入予定日", "Xml担当者", "Xml委託", "Xmlメーカー", "Xml部門", "Xml商品", "Xml特売",
        "Xml発注区分", "Xml発注方法", "Xml税区分", "Xml数量", "Xml入り数", "Xml売価", "Xml売価S", "Xml原価", "Xml原価S",
        "Xml備考1", "Xml備考2", "Xml製品仕上", "Xml品番", "Xmlカラー", "Xmlサイズ", "Xml季節", "Xmlカラー名称", "Xmlサイズ名称",
        "Xmlタグ番号", "Xml読込ファイル", "Xml正常ファイル", "Xmlエラーファイル"}

    Private Sub FrmH0291MT_変更_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' No headings are passed, so each row is headed by its field name without the leading
        ' "Xml".
        sub表示(mXml画面定義, m項目)
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        ' subXml_画面定義_Read と同じ規則の場所に書く
        Dim strFile As String
        With gobjCommDB
            ' The system directory is used only when gintSYS_TYPE is 1 and the file already exists
            ' there; with gintSYS_TYPE 2, or with no file in the system directory, the application
            ' path is used.
            If .gintSYS_TYPE = 1 AndAlso File.Exists(.mstrSYSTEM_DIR & mstr画面定義_File) Then
                strFile = .mstrSYSTEM_DIR & mstr画面定義_File
            Else
                strFile = gstrAPL_PATH & mstr画面定義_File
            End If
        End With
        ' A new serializer for mFrmH0291MT.XmlData is built on each save.
        mXml画面定義 = CType(fnc保存(strFile, New XmlSerializer(GetType(mFrmH0291MT.XmlData))), mFrmH0291MT.XmlData)
        Close()
    End Sub

End Class
End Namespace
