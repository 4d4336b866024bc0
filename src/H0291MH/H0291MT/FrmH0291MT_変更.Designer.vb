Namespace H0291MH.H0291MT
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmH0291MT_変更
    Inherits H0291MH.Frm画面定義_変更

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FrmH0291MT_変更
        '
        Me.Name = "FrmH0291MT_変更"
        Me.Text = "発注ＣＳＶ取込 定義"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
