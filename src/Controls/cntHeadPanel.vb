Namespace cntHaedPanel
''' <summary>
''' ヘッダーパネル: mcntHP_NAME の 0:タイトル 1:プログラムID 2:バージョン 3:"店舗番号:" 4:店舗
''' 5:"端末番号:" 6:端末 7:"担当者:" 8:担当者コード 9:担当者名 を mcntHP_Disp で表示する。
''' </summary>
Public Class cntHeadPanel

    Public mcntHP_NAME(9) As String

    Private mlblHP() As Label

    Public Sub New()
        InitializeComponent()
        mlblHP = New Label() {lblTitle, lblPGMID, lblVER, lbl店舗, lbl店舗番号, lbl端末, lbl端末番号, lbl担当, lbl担当者CD, lbl担当者名}
    End Sub

    Public Sub mcntHP_Init()
        Dim intI As Integer
        For intI = 0 To 9
            mcntHP_NAME(intI) = ""
        Next
        mcntHP_Disp()
    End Sub

    Public Sub mcntHP_Disp()
        Dim intI As Integer
        For intI = 0 To 9
            mlblHP(intI).Text = mcntHP_NAME(intI)
        Next
    End Sub

End Class
End Namespace
