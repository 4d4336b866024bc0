Namespace H0291MH
''' <summary>
''' 設定（Shift+F5）: 商品・発注・配分の各取込の画面定義を参照（sub確認）または変更（sub変更）する。
''' 取込処理は開いているメイン画面が持つものを使う。
''' </summary>
Public Class FrmH0291MH_設定

    ''' <summary>
    ''' Looked up again on every button press, so each action goes to the first open main screen;
    ''' with none open, First throws.
    ''' </summary>
    Private ReadOnly Property frmMain As mFrmH0291MH
        Get
            Return Application.OpenForms.OfType(Of mFrmH0291MH)().First()
        End Get
    End Property

    Private Sub btn商品確認_Click(sender As Object, e As EventArgs) Handles btn商品確認.Click
        ' 確認 only views the product import's definition, while 変更 lets it be edited and saved.
        frmMain.mH1280MTA.sub確認()
    End Sub

    Private Sub btn商品変更_Click(sender As Object, e As EventArgs) Handles btn商品変更.Click
        frmMain.mH1280MTA.sub変更()
    End Sub

    Private Sub btn発注確認_Click(sender As Object, e As EventArgs) Handles btn発注確認.Click
        frmMain.mH0291MT.sub確認()
    End Sub

    Private Sub btn発注変更_Click(sender As Object, e As EventArgs) Handles btn発注変更.Click
        frmMain.mH0291MT.sub変更()
    End Sub

    ''' <summary>
    ''' The allocation definition has only an edit button here, handled by the main screen's own
    ''' sub変更.
    ''' </summary>
    Private Sub btn配分変更_Click(sender As Object, e As EventArgs) Handles btn配分変更.Click
        frmMain.sub変更()
    End Sub

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        Close()
    End Sub
End Class
End Namespace
