Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Xml.Serialization

Namespace H0291MH
''' <summary>
''' 取込処理の画面定義（レイアウト）の参照・変更の共通画面。項目行は 名称, Flag, col, Check, Num, Zero, Byte, NULL の
''' 欄に分けて、その他の行はそのまま表示する。商品・発注・配分の各画面はこれを継承し、定義と書込み先を決める。
''' </summary>
Public Class Frm画面定義_変更
    ''' <summary>
    ''' Set before sub表示 runs; when True, both grids become read-only and 保存 is disabled, so fnc保存
    ''' cannot be reached from this screen.
    ''' </summary>
    Public gblnRead_only As Boolean
    ''' <summary>
    ''' Becomes True only after fnc保存 has written the file, and nothing here resets it.
    ''' </summary>
    Public gblnSetFlag As Boolean

    ' 編集中の定義。Object 型の変数だと渡すたびに構造体が複写されるので、ValueType 型で箱を持つ
    Private mobjData As ValueType

    ''' <summary>
    ''' 定義を表示する。項目 は欄に分けて表示する項目、見出し はその行の見出し（省略時は項目名）。
    ''' </summary>
    Protected Sub sub表示(objData As ValueType, 項目 As IList(Of String), Optional 見出し As IList(Of String) = Nothing)
        mobjData = objData
        For Each strField In 項目
            ' Every name in 項目 must be a public field of the definition's type; otherwise GetField
            ' returns Nothing and GetValue fails.
            Dim fld = mobjData.GetType().GetField(strField)
            ' Position 0 stays out of the grid and positions 1 to 8 fill the eight cells; e.g.
            ' "A,品番,1,5,0,0,0,20,0" shows 品番,1,5,0,0,0,20,0. A field that is Nothing splits into
            ' one empty element, so its row stays blank.
            Dim strData() As String = Split(CStr(fld.GetValue(mobjData)), ",")
            Dim intRow = dgv項目.Rows.Add(strData.Skip(1).Take(8).ToArray())
            ' Without headings the first three characters are cut off, so "Xml品番" is shown as 品番.
            dgv項目.Rows(intRow).HeaderCell.Value = If(見出し Is Nothing, strField.Substring(3), 見出し(intRow))
            dgv項目.Rows(intRow).Tag = fld
        Next
        ' Every other public field goes to dgvその他 as a name and value pair, unsplit.
        For Each fld In mobjData.GetType().GetFields().Where(Function(f) Not 項目.Contains(f.Name))
            dgvその他.Rows.Add(fld.Name, fld.GetValue(mobjData))
        Next
        dgv項目.ReadOnly = gblnRead_only
        dgvその他.ReadOnly = gblnRead_only
        btn保存.Enabled = Not gblnRead_only
    End Sub

    ''' <summary>
    ''' 画面の内容を定義に戻し、Shift_JIS の XML で strFile に書いて、その定義を返す。
    ''' </summary>
    Protected Function fnc保存(strFile As String, serializer As XmlSerializer) As ValueType
        For Each row As DataGridViewRow In dgv項目.Rows
            Dim fld = CType(row.Tag, FieldInfo)
            Dim strOld As String = CStr(fld.GetValue(mobjData))
            ' 定義に無い行（古い定義ファイル）は、何か入力した時だけ書く
            If strOld IsNot Nothing OrElse row.Cells.Cast(Of DataGridViewCell).Any(Function(c) NulToNullString(c.Value) <> "") Then
                ' Position 0 and anything after position 8 are kept from the old value; a field
                ' that was Nothing gets "Dummy" at position 0.
                Dim strData() As String = Split(If(strOld, "Dummy"), ",")
                ' Pads short arrays to nine elements, so "Dummy" gains the eight slots the loop
                ' then fills.
                If strData.Length < 9 Then ReDim Preserve strData(8)
                For intI = 1 To 8
                    strData(intI) = NulToNullString(row.Cells(intI - 1).Value)
                Next
                ' SetValue changes the boxed copy in mobjData itself, which is what gets
                ' serialized and returned.
                fld.SetValue(mobjData, String.Join(",", strData))
            End If
        Next
        For Each row As DataGridViewRow In dgvその他.Rows
            ' Each dgvその他 row is written back as a string by field name, so those fields must be
            ' String.
            mobjData.GetType().GetField(CStr(row.Cells(0).Value)).SetValue(mobjData, NulToNullString(row.Cells(1).Value))
        Next
        ' False overwrites any existing file instead of appending to it.
        Using objWriter As New StreamWriter(strFile, False, Encoding.GetEncoding("Shift_JIS"))
            serializer.Serialize(objWriter, mobjData)
        End Using
        gblnSetFlag = True
        Return mobjData
    End Function

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        Close()
    End Sub
End Class
End Namespace
