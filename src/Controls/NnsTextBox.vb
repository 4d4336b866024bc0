Imports System.ComponentModel
Imports System.Globalization
Imports System.Text

Namespace NnsTextBox
''' <summary>
''' 入力項目用テキストボックス。NnsMode が INPUT_ITEM のとき Nns* の指定どおりに入力を制限し、
''' 離れるときに値をチェックする。NnsMinValue/NnsMaxValue に範囲がある（どちらかが 0 以外）ものを
''' 数値項目とし、半角数字（Nnsﾏｲﾅｽ で "-"、NnsDecimal 桁まで "."）だけを受け付ける。
''' </summary>
Public Class NnsTextBox
    Inherits TextBox

    Public Enum CHAR_MODE
        Normal = 0      '変換なし
        UCase = 1       '大文字に変換
        LCase = 2       '小文字に変換
    End Enum

    Public Enum USE_MODE
        DISP_ITEM = 0   '表示項目（チェックなし）
        INPUT_ITEM = 1  '入力項目
    End Enum

    ''' <summary>
    ''' This encoding is shared by all instances for byte counting: full-width characters count 2
    ''' bytes, and half-width letters, digits and kana count 1.
    ''' </summary>
    Private Shared ReadOnly mencSJIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Private menmCharMode As CHAR_MODE

    Public Property NnsMode As USE_MODE             '使用モード
    Public Property NnsDecimal As Integer           '小数桁数
    Public Property NnsDefault As String            '空のまま離れたときの値
    Public Property NnsErrValue As Boolean          '直前のチェックでエラー
    Public Property NnsExitCheck As Boolean         '離れるときにチェックする
    Public Property NnsFormat As String             'チェック後の表示書式
    Public Property NnsMaxByte As Integer           '最大バイト数（Shift_JIS、0:制限なし）
    Public Property NnsMaxValue As Decimal          '最大値
    Public Property NnsMinValue As Decimal          '最小値
    Public Property NnsMsg As String                'エラー時のメッセージ
    Public Property NnsNextFocus As Boolean         'Enter で次の項目へ
    Public Property NnsOnlyChar As String           '入力できる文字（空:制限なし）
    Public Property NnsSelAll As Boolean            '入ったときに全選択
    Public Property Nnsﾏｲﾅｽ As Boolean              'マイナス入力可

    ''' <summary>
    ''' The setter maps the mode to the base CharacterCasing, so TextBox itself converts the letters
    ''' as they are typed.
    ''' </summary>
    Public Property NnsCharMode As CHAR_MODE
        Get
            Return menmCharMode
        End Get
        Set(ByVal value As CHAR_MODE)
            menmCharMode = value
            Select Case value
                Case CHAR_MODE.UCase
                    CharacterCasing = CharacterCasing.Upper
                Case CHAR_MODE.LCase
                    CharacterCasing = CharacterCasing.Lower
                Case Else
                    CharacterCasing = CharacterCasing.Normal
            End Select
        End Set
    End Property

    Private ReadOnly Property blnNumeric As Boolean
        Get
            ' A box with both limits at 0 is treated as text, so a numeric item needs at least one
            ' non-zero limit to get the digit and range checks.
            Return NnsMinValue <> 0 Or NnsMaxValue <> 0
        End Get
    End Property

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        If NnsMode = USE_MODE.INPUT_ITEM And NnsSelAll Then
            SelectAll()
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If NnsMode = USE_MODE.INPUT_ITEM And NnsNextFocus And e.KeyCode = Keys.Enter Then
            ' This moves to the next tab stop, wrapping after the last one. Handled keeps the
            ' Enter key from reaching the box itself.
            FindForm().SelectNextControl(Me, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    '入力文字の制限: 数値項目の文字、NnsOnlyChar、NnsMaxByte を超える入力は受け付けない
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        ' Control characters such as Backspace always pass, so editing is never blocked by the
        ' filters below.
        If NnsMode <> USE_MODE.INPUT_ITEM Or Char.IsControl(e.KeyChar) Then
            Exit Sub
        End If

        Dim blnOK As Boolean = True
        Dim strNew As String
        If NnsOnlyChar <> "" Then
            blnOK = NnsOnlyChar.Contains(e.KeyChar)
        End If
        If blnNumeric Then
            ' Only the single character is checked here, not where it goes. A "-" in the middle or
            ' a second "." is typed in freely and then rejected by fncNnsCheck when the box is
            ' left.
            blnOK = blnOK And ((e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or (e.KeyChar = "-"c And Nnsﾏｲﾅｽ) Or (e.KeyChar = "."c And NnsDecimal > 0))
        End If
        If NnsMaxByte > 0 Then
            ' This builds the text as it would look after the key replaces the current selection.
            ' With NnsMaxByte 4, "ab" plus a full-width character gives 4 bytes and is accepted;
            ' one more letter would make 5 and is refused.
            strNew = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, e.KeyChar)
            blnOK = blnOK And mencSJIS.GetByteCount(strNew) <= NnsMaxByte
        End If
        If Not blnOK Then
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
        MyBase.OnValidating(e)
        If NnsMode = USE_MODE.INPUT_ITEM And NnsExitCheck Then
            If Not fncNnsCheck() Then
                MsgBox(NnsMsg, MsgBoxStyle.Exclamation)
                ' Cancel keeps the focus in this box until the value passes or NnsExitCheck is
                ' turned off.
                e.Cancel = True
                SelectAll()
            End If
        End If
    End Sub

    '値のチェック: 空なら NnsDefault を入れ、バイト数と（数値項目は）数値・桁・範囲を見る。
    '正しい数値は NnsFormat で書式化する。結果は NnsErrValue にも残す。
    Friend Function fncNnsCheck() As Boolean
        Dim blnOK As Boolean
        Dim decValue As Decimal
        ' Thousand separators and surrounding spaces are not allowed, and InvariantCulture fixes
        ' "." as the decimal point. A leading sign is added below only when Nnsﾏｲﾅｽ is set.
        Dim styNumber As NumberStyles = NumberStyles.AllowDecimalPoint

        If Trim(Text) = "" Then
            ' NnsDefault may itself be empty. An empty numeric item then skips the numeric checks
            ' and passes on the byte check alone.
            Text = NnsDefault
        End If

        blnOK = NnsMaxByte = 0 OrElse mencSJIS.GetByteCount(Text) <= NnsMaxByte
        If blnNumeric And Text <> "" Then
            If Nnsﾏｲﾅｽ Then
                styNumber = styNumber Or NumberStyles.AllowLeadingSign
            End If
            ' The Round comparison limits the number of decimals. With NnsDecimal 1, 12.34 rounds
            ' to 12.3, which differs, so it fails, while 12.30 equals 12.3 and passes. The range
            ' check includes both limits.
            blnOK = blnOK AndAlso Decimal.TryParse(Text, styNumber, CultureInfo.InvariantCulture, decValue) _
                          AndAlso decValue >= NnsMinValue AndAlso decValue <= NnsMaxValue _
                          AndAlso Math.Round(decValue, NnsDecimal) = decValue
            If blnOK And NnsFormat <> "" Then
                ' Only a value that passed is reformatted, e.g. with "0.00", 5 becomes "5.00".
                Text = Format(decValue, NnsFormat)
            End If
        End If

        ' The result is also stored when the form calls this Friend function directly, for example
        ' to check every item before saving.
        NnsErrValue = Not blnOK
        Return blnOK
    End Function

End Class
End Namespace
