Imports System.IO

Namespace H0291MH
''' <summary>
''' 配分ＣＳＶ取込の画面定義（レイアウト）の参照・変更。項目行は Index の順（メーカー～更新フラグ）に並び、
''' 各行は名称, Flag, col, Check, Num, Zero, Byte, NULL の欄に分けて表示する。保存すると定義ファイルに書き込む。
''' </summary>
Public Class FrmH0291MH_変更
    Public mXml画面定義 As XmlData
    Public gblnRead_only As Boolean
    Public gblnSetFlag As Boolean

    ' Index 2～19 の項目行に当たる XmlData の項目（Index の順）
    Private ReadOnly m項目 As String() = {"Xmlメーカー", "Xml商品", "Xml店舗", "Xml伝票番号", "Xml品番", "Xmlカラー", "Xmlサイズ",
        "Xmlカラー番号", "Xmlサイズ番号", "Xml部門", "Xml棚番", "Xml上代", "Xml発注数", "Xml仕入数", "Xml配分数", "Xml済フラグ",
        "Xml更新日", "Xml更新フラグ"}

    Private Sub FrmH0291MH_変更_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim objData As ValueType = mXml画面定義
        For Each idx As Index In [Enum].GetValues(GetType(Index))
            Dim strData() As String = Split(CStr(GetType(XmlData).GetField(m項目(idx - Index.Maker)).GetValue(objData)), ",")
            Dim intRow = dgv項目.Rows.Add(strData.Skip(1).Take(8).ToArray())
            dgv項目.Rows(intRow).HeaderCell.Value = idx.ToString()
            dgv項目.Rows(intRow).Tag = strData
        Next
        For Each fld In GetType(XmlData).GetFields().Where(Function(f) Not m項目.Contains(f.Name))
            dgvその他.Rows.Add(fld.Name, fld.GetValue(objData))
        Next
        dgv項目.ReadOnly = gblnRead_only
        dgvその他.ReadOnly = gblnRead_only
        btn保存.Enabled = Not gblnRead_only
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        Dim objData As ValueType = mXml画面定義
        For Each row As DataGridViewRow In dgv項目.Rows
            Dim strData() As String = CType(row.Tag, String())
            For intI = 1 To 8
                strData(intI) = NulToNullString(row.Cells(intI - 1).Value)
            Next
            GetType(XmlData).GetField(m項目(row.Index)).SetValue(objData, String.Join(",", strData))
        Next
        For Each row As DataGridViewRow In dgvその他.Rows
            GetType(XmlData).GetField(CStr(row.Cells(0).Value)).SetValue(objData, NulToNullString(row.Cells(1).Value))
        Next
        mXml画面定義 = CType(objData, XmlData)

        Dim frmMain = Application.OpenForms.OfType(Of mFrmH0291MH)().First()
        Using objWriter As New StreamWriter(frmMain.mstrXml画面定義_File, False, frmMain.Shift_JIS)
            frmMain.serializer.Serialize(objWriter, mXml画面定義)
        End Using
        gblnSetFlag = True
        Close()
    End Sub

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        Close()
    End Sub
End Class
End Namespace
