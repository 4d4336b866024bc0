Namespace cls共通

''' <summary>
''' パスワード入力画面。ShowDialog のたびに入力を空にして開き、ＯＫで入力値を mintPassWord に返す
''' （取消・数字以外は 0）。
''' </summary>
Public Class mFrmPassWord

    ''' <summary>
    ''' This is 0 for Cancel, for closing the form and for non-numeric input, so a typed "0" cannot
    ''' be told apart from no entry.
    ''' </summary>
    Public mintPassWord As Integer

    Private Sub mFrmPassWord_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' The value is reset on every Shown, so reusing one instance for several ShowDialog calls
        ' never returns the previous entry.
        mintPassWord = 0
        txtPassWord.Text = ""
        txtPassWord.Focus()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' TryParse writes 0 when the text is not an integer, e.g. "12a" gives 0, while "0123"
        ' gives 123.
        Integer.TryParse(txtPassWord.Text, mintPassWord)
        DialogResult = DialogResult.OK
    End Sub

End Class

''' <summary>
''' ＪＡＮコードのチェックデジット検査。
''' </summary>
Public Class mClsＪＡＮ管理

    ''' <summary>
    ''' The code to check, set before calling fncＪＡＮ_Chk.
    ''' </summary>
    Public mlngInJAN As Long

    'ＪＡＮ－８／ＪＡＮ－１３のチェックデジットが正しければ True。
    'Long では先頭の 0 が落ちるので、9～12 桁はＪＡＮ－１３の先頭 0 が落ちたものとして見る
    '（重みは末尾から 3,1,3,1… なので先頭の 0 は結果を変えない）。
    Public Function fncＪＡＮ_Chk() As Boolean
        Dim strJAN As String = CStr(mlngInJAN)
        Dim intSum As Integer
        Dim intI As Integer

        ' Values below 10000000 (fewer than 8 digits, including 0 and negatives) and values longer
        ' than 13 digits are rejected before any digit is read.
        If mlngInJAN < 10000000 Or strJAN.Length > 13 Then
            Return False
        End If

        For intI = 1 To strJAN.Length - 1
            ' Digits are taken from right to left, starting just before the check digit, with
            ' weights 3,1,3,…. For 12345670 this gives 7×3+6+5×3+4+3×3+2+1×3 = 60.
            intSum = intSum + CInt(strJAN.Substring(strJAN.Length - 1 - intI, 1)) * If(intI Mod 2 = 1, 3, 1)
        Next
        ' Mod binds tighter than minus, so this is (10 − sum mod 10) mod 10. A sum of 60 gives
        ' (10−0) mod 10 = 0, which equals the last digit 0, so 12345670 is accepted.
        Return (10 - intSum Mod 10) Mod 10 = CInt(strJAN.Substring(strJAN.Length - 1, 1))
    End Function

End Class

''' <summary>
''' 消費税計算。税額を mintInType（0:切捨て 1:四捨五入 2:切上げ）で小数 mintInKeta 桁に丸める。
''' </summary>
Public Class mclsTAX

    ''' <summary>
    ''' A whole-number percentage, e.g. 10 for 10%.
    ''' </summary>
    Public mintTAX As Integer               '税率（％）
    Public mintInType As Integer            '端数処理
    Public mintInKeta As Integer            '小数桁数
    Public mdecTAXOutData As Decimal        '税抜額
    Public mdecTAXInData As Decimal         '税込額

    '外税→内税: 税込額 ＝ 税抜額 ＋ 税抜額×税率／100
    Public Sub subTAXIN()
        ' With rate 10, truncation and 0 places, a net of 1005 gives tax 100.5, which truncates to
        ' 100, so the gross is 1105. Only the tax part is rounded.
        mdecTAXInData = mdecTAXOutData + fnc端数処理(mdecTAXOutData * mintTAX / 100, mintInType, mintInKeta)
    End Sub

    '内税→外税: 税抜額 ＝ 税込額 － 税込額×税率／(100＋税率)
    Public Sub subTAXOut()
        ' The reverse of subTAXIN: 1105×10/110 = 100.45…, which truncates to 100, so the net is
        ' 1005.
        mdecTAXOutData = mdecTAXInData - fnc端数処理(mdecTAXInData * mintTAX / (100 + mintTAX), mintInType, mintInKeta)
    End Sub

End Class

''' <summary>
''' 歩積み計算。歩積み額（金額×歩積み率％）を mintInType・mintInKeta で丸めて金額に加える。
''' </summary>
Public Class mcls歩積み

    Public mdecBUDUMIOutData As Decimal     '金額
    Public mdecBUDUMIP As Decimal           '歩積み率（％）
    Public mintInType As Integer            '端数処理（0:切捨て 1:四捨五入 2:切上げ）
    Public mintInKeta As Integer            '小数桁数
    Public mdecBUDUMIInData As Decimal      '歩積み込み金額

    Public Sub subBUDUMIIN()
        ' With 1000 at 2.5%, round-half-away and 0 places, the extra is 25, so the result is 1025.
        ' Only the added amount is rounded, never the base amount.
        mdecBUDUMIInData = mdecBUDUMIOutData + fnc端数処理(mdecBUDUMIOutData * mdecBUDUMIP / 100, mintInType, mintInKeta)
    End Sub

End Class

Friend Module mod端数処理

    '小数 intKeta 桁に丸める（0:切捨て 1:四捨五入 2:切上げ。負の値は絶対値で丸める）
    Friend Function fnc端数処理(ByVal decData As Decimal, ByVal intType As Integer, ByVal intKeta As Integer) As Decimal
        ' 10 ^ intKeta is computed as Double and then converted. A negative intKeta gives a scale
        ' such as 0.1, which rounds to tens.
        Dim decScale As Decimal = CDec(10 ^ intKeta)
        Dim decWork As Decimal = decData * decScale

        Select Case intType
            Case 1
                ' Half values move away from zero, so with 2 places −12.345 becomes −1234.5, then
                ' −1235, then −12.35.
                decWork = Math.Round(decWork, MidpointRounding.AwayFromZero)
            Case 2
                ' Rounding up works on the absolute value, so −1234.5 becomes −1235; the sign is
                ' put back afterwards.
                decWork = Math.Sign(decWork) * Math.Ceiling(Math.Abs(decWork))
            Case Else
                ' Any intType other than 1 or 2 falls here and truncates toward zero, e.g. −1234.5
                ' becomes −1234.
                decWork = Math.Truncate(decWork)
        End Select
        Return decWork / decScale
    End Function

End Module

End Namespace
