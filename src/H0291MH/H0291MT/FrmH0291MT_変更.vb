Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace H0291MH.H0291MT
''' <summary>
''' 発注ＣＳＶ取込の画面定義（レイアウト）の参照・変更。項目行（タイトル～タグ番号）とファイル行は
''' 名称, Flag, col, Check, Num, Zero, Byte, NULL の欄に分けて表示し、名称行・帳票ヘッダー・プリンターは
''' そのまま表示する。保存すると定義ファイルに書き込む。
''' </summary>
Public Class FrmH0291MT_変更
    Public mXml画面定義 As mFrmH0291MT.XmlData
    Public gblnRead_only As Boolean
    Public gblnSetFlag As Boolean

    Private Const mstr画面定義_File As String = "\INI\H0291MH_発注CSV取込.xml"

    ' 欄に分けて表示する XmlData の項目（表示順）
    Private ReadOnly m項目 As String() = {"Xmlタイトル", "Xml種別", "Xmlヘダー", "Xml発注日付", "Xml店舗", "Xml区分", "Xml仕入先",
        "Xml伝票番号", "Xml行番号", "Xml納入予定日", "Xml担当者", "Xml委託", "Xmlメーカー", "Xml部門", "Xml商品", "Xml特売",
        "Xml発注区分", "Xml発注方法", "Xml税区分", "Xml数量", "Xml入り数", "Xml売価", "Xml売価S", "Xml原価", "Xml原価S",
        "Xml備考1", "Xml備考2", "Xml製品仕上", "Xml品番", "Xmlカラー", "Xmlサイズ", "Xml季節", "Xmlカラー名称", "Xmlサイズ名称",
        "Xmlタグ番号", "Xml読込ファイル", "Xml正常ファイル", "Xmlエラーファイル"}

    Private Sub FrmH0291MT_変更_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim objData As Object = mXml画面定義
        For Each strField In m項目
            Dim strData() As String = Split(CStr(GetType(mFrmH0291MT.XmlData).GetField(strField).GetValue(objData)), ",")
            Dim intRow = dgv項目.Rows.Add(strData.Skip(1).Take(8).ToArray())
            dgv項目.Rows(intRow).HeaderCell.Value = strField.Substring(3)
            dgv項目.Rows(intRow).Tag = strData
        Next
        For Each fld In GetType(mFrmH0291MT.XmlData).GetFields().Where(Function(f) Not m項目.Contains(f.Name))
            dgvその他.Rows.Add(fld.Name, fld.GetValue(objData))
        Next
        dgv項目.ReadOnly = gblnRead_only
        dgvその他.ReadOnly = gblnRead_only
        btn保存.Enabled = Not gblnRead_only
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        ' Object 型の変数だと渡すたびに構造体が複写されるので、ValueType 型で箱を持つ
        Dim objData As ValueType = mXml画面定義
        For Each row As DataGridViewRow In dgv項目.Rows
            Dim strData() As String = CType(row.Tag, String())
            For intI = 1 To 8
                strData(intI) = NulToNullString(row.Cells(intI - 1).Value)
            Next
            GetType(mFrmH0291MT.XmlData).GetField(m項目(row.Index)).SetValue(objData, String.Join(",", strData))
        Next
        For Each row As DataGridViewRow In dgvその他.Rows
            GetType(mFrmH0291MT.XmlData).GetField(CStr(row.Cells(0).Value)).SetValue(objData, NulToNullString(row.Cells(1).Value))
        Next
        mXml画面定義 = CType(objData, mFrmH0291MT.XmlData)

        ' subXml_画面定義_Read と同じ規則の場所に書く
        Dim strFile As String
        With gobjCommDB
            If .gintSYS_TYPE = 1 AndAlso File.Exists(.mstrSYSTEM_DIR & mstr画面定義_File) Then
                strFile = .mstrSYSTEM_DIR & mstr画面定義_File
            Else
                strFile = gstrAPL_PATH & mstr画面定義_File
            End If
        End With
        Using objWriter As New StreamWriter(strFile, False, Encoding.GetEncoding("Shift_JIS"))
            Call New XmlSerializer(GetType(mFrmH0291MT.XmlData)).Serialize(objWriter, mXml画面定義)
        End Using
        gblnSetFlag = True
        Close()
    End Sub

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        Close()
    End Sub
End Class
End Namespace
