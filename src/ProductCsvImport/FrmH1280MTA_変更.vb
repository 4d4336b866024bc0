Imports System.IO

Namespace ProductCsvImport
''' <summary>
''' 商品ＣＳＶ取込の画面定義の参照（sub確認）・変更（sub変更）。項目行とファイル行を欄に分けて（NULL の欄は
''' 自動採番）表示する。保存すると商品取込が定義を読んだファイルに書き込む。
''' </summary>
Public Class FrmH1280MTA_変更
    Public hXml画面定義 As ProductCsvImportForm.XmlData

    ' 欄に分けずにそのまま表示する XmlData の項目
    Private ReadOnly mそのまま As String() = {"Xml名称", "Xml帳票ヘッダーA", "Xmlプリンター"}

    ' 定義ファイルのパス・文字コード・シリアライザーは、メイン画面が持つ商品取込のもの
    Private ReadOnly Property frmSyohn As ProductCsvImportForm
        Get
            ' Reached through the main screen's mH1280MTA, so First throws when no main screen is
            ' open.
            Return Application.OpenForms.OfType(Of H0291MH.mFrmH0291MH)().First().mH1280MTA
        End Get
    End Property

    Private Sub FrmH1280MTA_変更_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' sub確認 は何も渡さないので、定義ファイルから読む
        If hXml画面定義.Xml名称 Is Nothing Then
            ' Xml名称 being Nothing is the test for an empty definition, so a definition that lacks
            ' Xml名称 is also reread from the file.
            Using objReader As New StreamReader(frmSyohn.mstrXml画面定義_File, frmSyohn.Shift_JIS)
                hXml画面定義 = CType(frmSyohn.serializer.Deserialize(objReader), ProductCsvImportForm.XmlData)
            End Using
        End If

        ' Every public field except the three in mそのまま is split into columns and headed by its
        ' name without "Xml".
        sub表示(hXml画面定義, GetType(ProductCsvImportForm.XmlData).GetFields().Select(Function(f) f.Name).Except(mそのまま).ToList())
        ' Column 7 shows position 8 of each value, the ninth element, so its heading is replaced
        ' for this import.
        dgv項目.Columns(7).HeaderText = "自動採番"
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        ' 商品取込が定義を読んだファイル（subXml_画面定義_Read が決めたパス）に書く
        hXml画面定義 = CType(fnc保存(frmSyohn.mstrXml画面定義_File, frmSyohn.serializer), ProductCsvImportForm.XmlData)
        Close()
    End Sub

End Class
End Namespace
