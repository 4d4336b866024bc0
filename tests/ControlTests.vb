Imports System.Threading
Imports System.Windows.Forms

Public Class ControlTests

    <Fact>
    Public Sub FkeyPanel_RaisesEnabledKeysOnly_AndShiftedNumbersWhileSecondRowShows()
        ' Key numbers arrive through the cntFkey_Down event and are kept in order, so the final
        ' assertion also checks their sequence. Index 0 gates the whole panel, as the last press
        ' shows, and 1, 12 and 13 are the keys switched on.
        Using panel As New cntFkeyPanel.cntFkeyPanel
            Dim keys As New List(Of Integer)
            AddHandler panel.cntFkey_Down, Sub(key) keys.Add(key)
            panel.mcntFP_Init()
            panel.mcntFPintF_FUNC(0) = True
            panel.mcntFPintF_FUNC(1) = True
            panel.mcntFPintF_FUNC(12) = True
            panel.mcntFPintF_FUNC(13) = True

            ' With row 1 showing, key 1 raises 1 and key 2 raises nothing, because index 2 was
            ' never enabled. With row 2 showing, key 1 raises 1 + 12 = 13, while key 12 would
            ' raise 24, which is off.
            panel.cntsubFP_Disp(1)
            panel.cntFkey_Down_Chk(1)
            panel.cntFkey_Down_Chk(2)       '無効
            panel.cntsubFP_Disp(2)
            panel.cntFkey_Down_Chk(1)       '→ 13
            panel.cntFkey_Down_Chk(12)      '→ 24（無効）
            panel.cntsubFP_Disp(1)
            panel.cntFkey_Down_Chk(12)
            panel.mcntFPintF_FUNC(0) = False
            panel.cntFkey_Down_Chk(1)       'パネル全体が無効

            Assert.Equal({1, 13, 12}, keys.ToArray())
        End Using
    End Sub

    <Theory>
    <InlineData(4901234567894L, True)>
    <InlineData(49012347L, True)>               'ＪＡＮ－８
    <InlineData(36000291452L, True)>            '先頭 0 が落ちたＪＡＮ－１３
    <InlineData(4901234567895L, False)>         'チェックデジット違い
    <InlineData(4901234L, False)>               '7 桁
    <InlineData(49012345678944L, False)>        '14 桁
    Public Sub JanCheck_ChecksDigitAndLength(jan As Long, expected As Boolean)
        ' A correct check digit is expected to pass at 13 or 8 digits. An 11-digit value passes as
        ' a 13-digit code with its leading zeros dropped.
        Dim chk As New cls共通.mClsＪＡＮ管理
        chk.mlngInJAN = jan
        Assert.Equal(expected, chk.fncＪＡＮ_Chk())
    End Sub

    ' 税率 8%: 1007 の税 80.56、1001 の税 80.08、1100 の内税 81.48…、1101 の内税 81.55…
    <Theory>
    <InlineData(True, 0, 0, 1007, 1087)>
    <InlineData(True, 1, 0, 1007, 1088)>
    <InlineData(True, 1, 0, 1001, 1081)>
    <InlineData(True, 2, 0, 1001, 1082)>
    <InlineData(True, 0, 1, 1007, 1087.5)>
    <InlineData(False, 0, 0, 1101, 1020)>
    <InlineData(False, 1, 0, 1101, 1019)>
    <InlineData(False, 1, 0, 1100, 1019)>
    <InlineData(False, 2, 0, 1100, 1018)>
    Public Sub Tax_ConvertsInAndOutWithRounding(toIn As Boolean, type As Integer, keta As Integer, amount As Double, expected As Double)
        ' mintInType picks the tax rounding: 0 truncates, 1 rounds, 2 rounds up. So 1007 + 80.56
        ' gives 1087 or 1088, and 1001 + 80.08 gives 1081 or 1082. mintInKeta 1 keeps one decimal,
        ' giving 1087.5. Backwards, 1101 less 81.55… gives 1020 or 1019, and 1100 less 81.48…
        ' gives 1019 or 1018.
        Dim tax As New cls共通.mclsTAX With {.mintTAX = 8, .mintInType = type, .mintInKeta = keta}
        If toIn Then
            tax.mdecTAXOutData = CDec(amount)
            tax.subTAXIN()
            Assert.Equal(CDec(expected), tax.mdecTAXInData)
        Else
            tax.mdecTAXInData = CDec(amount)
            tax.subTAXOut()
            Assert.Equal(CDec(expected), tax.mdecTAXOutData)
        End If
    End Sub

    <Theory>
    <InlineData(0, 1045)>
    <InlineData(1, 1046)>
    Public Sub Budumi_AddsRoundedDeposit(type As Integer, expected As Integer)
        ' 2.5% of 1020 is 25.5, so type 0 adds 25 (1045) and type 1 adds 26 (1046).
        Dim budumi As New cls共通.mcls歩積み With {.mdecBUDUMIOutData = 1020D, .mdecBUDUMIP = 2.5D, .mintInType = type, .mintInKeta = 0}
        budumi.subBUDUMIIN()
        Assert.Equal(CDec(expected), budumi.mdecBUDUMIInData)
    End Sub

    Private Class TypedBox
        Inherits NnsTextBox.NnsTextBox

        ''' <summary>
        ''' OnKeyPress is protected, so this subclass exposes it. A character counts as accepted
        ''' when the box leaves Handled unset.
        ''' </summary>
        Public Function Press(c As Char) As Boolean
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            Return Not e.Handled
        End Function
    End Class

    <Fact>
    Public Sub NnsTextBox_NumericBox_TakesDigitsWithinBytesAndRange()
        ' The limits are 3 bytes and values 0 to 99. "123" already fills the bytes, so a fourth
        ' digit is refused while BackSpace still passes.
        Using box As New TypedBox With {.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INPUT_ITEM, .NnsMinValue = 0D, .NnsMaxValue = 99D, .NnsMaxByte = 3, .NnsDefault = "0"}
            Assert.True(box.Press("5"c))
            Assert.False(box.Press("a"c))
            Assert.False(box.Press("-"c))
            box.Text = "123"
            Assert.False(box.Press("4"c))             '4 バイト目
            Assert.True(box.Press(ChrW(8)))           'BackSpace

            box.Text = ""
            Assert.True(box.fncNnsCheck())
            Assert.Equal("0", box.Text)
            box.Text = "99"
            Assert.True(box.fncNnsCheck())
            For Each bad In {"100", "-1", "1a", "1.5"}
                box.Text = bad
                Assert.False(box.fncNnsCheck(), bad)
                Assert.True(box.NnsErrValue)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub NnsTextBox_TextBox_LimitsShiftJisBytes()
        Using box As New TypedBox With {.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INPUT_ITEM, .NnsMaxByte = 4}
            ' In Shift_JIS each kana takes 2 bytes, so "あい" fills the 4-byte limit exactly. An "a"
            ' would be the fifth byte, and "あいう" at 6 bytes fails the check.
            box.Text = "あい"
            Assert.True(box.fncNnsCheck())
            Assert.False(box.Press("a"c))
            box.Text = "あいう"
            Assert.False(box.fncNnsCheck())
        End Using
    End Sub

    <Fact>
    Public Sub MateMessageBox_ReturnsAfterWorkRanOnAnotherThread()
        Dim workThread As Integer = 0
        ' The work sleeps before recording its thread id. A nonzero id afterwards shows that Show
        ' waited for the work, and a differing id shows it ran off the calling thread.
        MateMessageBox.Show(Sub()
                                Thread.Sleep(200)
                                workThread = Thread.CurrentThread.ManagedThreadId
                            End Sub)
        Assert.NotEqual(0, workThread)
        Assert.NotEqual(Thread.CurrentThread.ManagedThreadId, workThread)

        ' An exception thrown inside the work reaches the caller of Show as the same type.
        Assert.Throws(Of InvalidOperationException)(Sub() MateMessageBox.Show(Sub() Throw New InvalidOperationException()))
    End Sub

End Class
