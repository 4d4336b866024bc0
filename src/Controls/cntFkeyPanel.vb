Namespace cntFkeyPanel
''' <summary>
''' ファンクションキーパネル: メッセージ行、プログレスバー、ファンクションキー12個。
''' キー1～12（通常段）と13～24（Shift段）は同じ12個のボタンに段を切り替えて表示する。
''' 配列の添字はキー番号（0 はパネル全体）。
''' </summary>
Public Class cntFkeyPanel

    ''' <summary>
    ''' The argument is the logical key, 1–24, after the Shift layer has been applied by
    ''' cntFkey_Down_Chk.
    ''' </summary>
    Public Event cntFkey_Down(ByVal e As Integer)                       'キー押下（1～24）
    ''' <summary>
    ''' intI is the key number on the layer shown at that moment, so the same button reports 3 or
    ''' 15.
    ''' </summary>
    Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) 'マウスがキーに入った(True)/出た(False)

    ''' <summary>
    ''' All five arrays have 25 entries, indexed by key number. Entry 0 of this array is a master
    ''' switch: a key works only when both entry 0 and its own entry are True.
    ''' </summary>
    Public mcntFPintF_FUNC(24) As Boolean       '使用可否（0:パネル全体）
    Public mcntFPstrL_NAME(24) As String        'キー名（"F1" 等）
    Public mcntFPstrB_NAME(24) As String        '機能名
    Public mcntFPcolBColor(24) As Color         '背景色
    Public mcntFPcolFColor(24) As Color         '文字色
    ''' <summary>
    ''' Entry 0 is the bar maximum and entry 1 its current value; they take effect only through
    ''' cntsubFP_Disp(6).
    ''' </summary>
    Public mcntFPintPbar(1) As Integer          'プログレスバー（0:最大値 1:現在値）
    Public mcntFPstrMsg As String               'メッセージ

    Private mbtnF() As Button
    ''' <summary>
    ''' Key presses and mouse events read this value to add 12 while the Shift layer is shown.
    ''' </summary>
    Private mintDisp As Integer = 1             '表示中の段（1:通常 2:Shift）

    Public Sub New()
        InitializeComponent()
        ' Slot 0 is Nothing so that a button's array index equals its key number, 1–12, for
        ' Array.IndexOf.
        mbtnF = New Button() {Nothing, btnF01, btnF02, btnF03, btnF04, btnF05, btnF06, btnF07, btnF08, btnF09, btnF10, btnF11, btnF12}
    End Sub

    '全キーを未使用・空白にし、メッセージとプログレスバーを消去して通常段を表示する
    Public Sub mcntFP_Init()
        Dim intI As Integer
        ' The loop includes entry 0, so after Init the whole panel is disabled until the caller
        ' sets mcntFPintF_FUNC(0) = True and redraws.
        For intI = 0 To 24
            mcntFPintF_FUNC(intI) = False
            mcntFPstrL_NAME(intI) = ""
            mcntFPstrB_NAME(intI) = ""
            mcntFPcolBColor(intI) = SystemColors.Control
            mcntFPcolFColor(intI) = SystemColors.ControlText
        Next
        mcntFPintPbar(0) = 0
        mcntFPintPbar(1) = 0
        mcntFPstrMsg = ""
        ' The arrays are only read during redraw, so Init calls the display steps itself for the
        ' keys, the message and the bar.
        cntsubFP_Disp(1)
        cntsubFP_Disp(5)
        cntsubFP_Disp(6)
    End Sub

    '表示（1:通常段 2:Shift段 5:メッセージ 6:プログレスバー）
    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        Dim intI As Integer
        Dim intKey As Integer
        Select Case intMode
            Case 1, 2
                mintDisp = intMode
                For intI = 1 To 12
                    ' On layer 2, button 3 shows key 3 + 12 = 15.
                    intKey = intI + (intMode - 1) * 12
                    With mbtnF(intI)
                        .Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                        .BackColor = mcntFPcolBColor(intKey)
                        .ForeColor = mcntFPcolFColor(intKey)
                        ' Any array change made later reaches the buttons only when cntsubFP_Disp
                        ' is called again for that layer.
                        .Enabled = mcntFPintF_FUNC(0) And mcntFPintF_FUNC(intKey)
                    End With
                Next
            Case 5
                lblMsg.Text = mcntFPstrMsg
            Case 6
                ' Maximum is set before Value, so a value up to the new maximum is accepted by the
                ' ProgressBar.
                pbrFP.Maximum = mcntFPintPbar(0)
                pbrFP.Value = mcntFPintPbar(1)
        End Select
    End Sub

    'キーのボタンにフォーカスを移す（Shift段のキーは同じ位置のボタン）
    Public Sub cntsubFP_Focus(ByVal intKey As Integer)
        ' For example, key 15 gives (14 Mod 12) + 1 = 3, which focuses btnF03.
        mbtnF((intKey - 1) Mod 12 + 1).Focus()
    End Sub

    'キー押下チェック: Shift段の表示中は F1～F12 を 13～24 として扱い、使用可のキーだけ通知する
    Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
        ' Callers pass the physical F1–F12. While the Shift layer is shown, F5 becomes key 17;
        ' keys already above 12 are left unchanged.
        If mintDisp = 2 And intKey <= 12 Then
            intKey = intKey + 12
        End If
        ' The same two-flag test as the buttons' Enabled state, so a disabled key raises nothing,
        ' whether pressed on the keyboard or clicked.
        If mcntFPintF_FUNC(0) And mcntFPintF_FUNC(intKey) Then
            RaiseEvent cntFkey_Down(intKey)
        End If
    End Sub

    Private Sub btnF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnF01.Click, btnF02.Click, btnF03.Click, btnF04.Click, btnF05.Click, btnF06.Click, btnF07.Click, btnF08.Click, btnF09.Click, btnF10.Click, btnF11.Click, btnF12.Click
        ' IndexOf yields 1–12 because slot 0 is Nothing. cntFkey_Down_Chk then adds the layer
        ' offset.
        cntFkey_Down_Chk(Array.IndexOf(mbtnF, sender))
    End Sub

    Private Sub btnF_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles btnF01.MouseEnter, btnF02.MouseEnter, btnF03.MouseEnter, btnF04.MouseEnter, btnF05.MouseEnter, btnF06.MouseEnter, btnF07.MouseEnter, btnF08.MouseEnter, btnF09.MouseEnter, btnF10.MouseEnter, btnF11.MouseEnter, btnF12.MouseEnter
        ' The layer offset is added here because mouse events do not go through cntFkey_Down_Chk.
        RaiseEvent cntFkey_Mouse(True, Array.IndexOf(mbtnF, sender) + (mintDisp - 1) * 12)
    End Sub

    Private Sub btnF_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnF01.MouseLeave, btnF02.MouseLeave, btnF03.MouseLeave, btnF04.MouseLeave, btnF05.MouseLeave, btnF06.MouseLeave, btnF07.MouseLeave, btnF08.MouseLeave, btnF09.MouseLeave, btnF10.MouseLeave, btnF11.MouseLeave, btnF12.MouseLeave
        RaiseEvent cntFkey_Mouse(False, Array.IndexOf(mbtnF, sender) + (mintDisp - 1) * 12)
    End Sub

End Class
End Namespace
