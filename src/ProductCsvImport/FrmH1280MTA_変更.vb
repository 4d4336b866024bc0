Imports System.IO
Imports System.Reflection

Namespace ProductCsvImport
''' <summary>
''' 商品ＣＳＶ取込の画面定義（レイアウト）の参照（sub確認）・変更（sub変更）。項目行とファイル行は
''' 名称, Flag, col, Check, Num, Zero, Byte, 自動採番 の欄に分けて表示し、名称行・帳票ヘッダー・プリンターは
''' そのまま表示する。保存すると商品取込が定義を読んだファイルに書き込む。
''' </summary>
Public Class FrmH1280MTA_変更
    Public hXml画面定義 As ProductCsvImportForm.XmlData
    Public gblnRead_only As Boolean
    Public gblnSetFlag As Boolean

    ' 欄に分けずにそのまま表示する XmlData の項目
    Private ReadOnly mそのまま As String() = {"Xml名称", "Xml帳票ヘッダーA", "Xmlプリンター"}

    ' 定義ファイルのパス・文字コード・シリアライザーは、メイン画面が持つ商品取込のもの
    Private ReadOnly Property frmSyohn As ProductCsvImportForm
        Get
            Return Application.OpenForms.OfType(Of H0291MH.mFrmH0291MH)().First().mH1280MTA
        End Get
    End Property

    Private Sub FrmH1280MTA_変更_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' sub確認 は何も渡さないので、定義ファイルから読む
        If hXml画面定義.Xml名称 Is Nothing Then
            Using objReader As New StreamReader(frmSyohn.mstrXml画面定義_File, frmSyohn.Shift_JIS)
                hXml画面定義 = CType(frmSyohn.serializer.Deserialize(objReader), ProductCsvImportForm.XmlData)
            End Using
        End If

        Dim objData As Object = hXml画面定義
        For Each fld In GetType(ProductCsvImportForm.XmlData).GetFields()
            If mそのまま.Contains(fld.Name) Then
                dgvその他.Rows.Add(fld.Name, fld.GetValue(objData))
            Else
                Dim strData() As String = Split(CStr(fld.GetValue(objData)), ",")
                Dim intRow = dgv項目.Rows.Add(strData.Skip(1).Take(8).ToArray())
                dgv項目.Rows(intRow).HeaderCell.Value = fld.Name.Substring(3)
                dgv項目.Rows(intRow).Tag = fld
            End If
        Next
        dgv項目.ReadOnly = gblnRead_only
        dgvその他.ReadOnly = gblnRead_only
        btn保存.Enabled = Not gblnRead_only
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        Dim objData As Object = hXml画面定義
        For Each row As DataGridViewRow In dgv項目.Rows
            Dim fld = CType(row.Tag, FieldInfo)
            Dim strOld As String = CStr(fld.GetValue(objData))
            ' 定義に無い行（古い定義ファイル）は、何か入力した時だけ書く
            If strOld IsNot Nothing OrElse row.Cells.Cast(Of DataGridViewCell).Any(Function(c) NulToNullString(c.Value) <> "") Then
                Dim strData() As String = Split(If(strOld, "Dummy"), ",")
                If strData.Length < 9 Then ReDim Preserve strData(8)
                For intI = 1 To 8
                    strData(intI) = NulToNullString(row.Cells(intI - 1).Value)
                Next
                fld.SetValue(objData, String.Join(",", strData))
            End If
        Next
        For Each row As DataGridViewRow In dgvその他.Rows
            GetType(ProductCsvImportForm.XmlData).GetField(CStr(row.Cells(0).Value)).SetValue(objData, NulToNullString(row.Cells(1).Value))
        Next
        hXml画面定義 = CType(objData, ProductCsvImportForm.XmlData)

        ' 商品取込が定義を読んだファイル（subXml_画面定義_Read が決めたパス）に書く
        Using objWriter As New StreamWriter(frmSyohn.mstrXml画面定義_File, False, frmSyohn.Shift_JIS)
            frmSyohn.serializer.Serialize(objWriter, hXml画面定義)
        End Using
        gblnSetFlag = True
        Close()
    End Sub

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        Close()
    End Sub
End Class
End Namespace
