Namespace H0291MH
''' <summary>
''' 配分ＣＳＶ取込の画面定義の参照・変更。項目行は Index の順（メーカー～更新フラグ）に並ぶ。
''' 保存するとメイン画面が定義を読んだファイルに書く。
''' </summary>
Public Class FrmH0291MH_変更
    ''' <summary>
    ''' The definition being viewed or edited; the caller fills it before the form loads, because
    ''' Load hands it straight to sub表示, and after a save it holds what was written.
    ''' </summary>
    Public mXml画面定義 As XmlData

    ' Index 2～19 の項目行に当たる XmlData の項目（Index の順）
    Private ReadOnly m項目 As String() = {"Xmlメーカー", "Xml商品", "Xml店舗", "Xml伝票番号", "Xml品番", "Xmlカラー", "Xmlサイズ",
        "Xmlカラー番号", "Xmlサイズ番号", "Xml部門", "Xml棚番", "Xml上代", "Xml発注数", "Xml仕入数", "Xml配分数", "Xml済フラグ",
        "Xml更新日", "Xml更新フラグ"}

    Private Sub FrmH0291MH_変更_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' sub表示 takes the heading of row n from the n-th name of Index, so the names of Index and
        ' the entries of m項目 must stay in the same order.
        sub表示(mXml画面定義, m項目, [Enum].GetNames(GetType(Index)))
    End Sub

    Private Sub btn保存_Click(sender As Object, e As EventArgs) Handles btn保存.Click
        ' First throws if no mFrmH0291MH is open, so saving only works while the main screen is
        ' open.
        Dim frmMain = Application.OpenForms.OfType(Of mFrmH0291MH)().First()
        ' Writes to the main screen's definition file with its serializer; the boxed result of
        ' fnc保存 is unboxed back into XmlData.
        mXml画面定義 = CType(fnc保存(frmMain.mstrXml画面定義_File, frmMain.serializer), XmlData)
        Close()
    End Sub
End Class
End Namespace
