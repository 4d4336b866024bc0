Namespace H0291MH
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmH0291MH_設定
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn商品確認 = New System.Windows.Forms.Button()
        Me.btn商品変更 = New System.Windows.Forms.Button()
        Me.btn発注確認 = New System.Windows.Forms.Button()
        Me.btn発注変更 = New System.Windows.Forms.Button()
        Me.btn配分変更 = New System.Windows.Forms.Button()
        Me.btn閉じる = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn商品確認
        '
        Me.btn商品確認.Location = New System.Drawing.Point(12, 12)
        Me.btn商品確認.Name = "btn商品確認"
        Me.btn商品確認.Size = New System.Drawing.Size(150, 32)
        Me.btn商品確認.TabIndex = 0
        Me.btn商品確認.Text = "商品定義 確認"
        '
        'btn商品変更
        '
        Me.btn商品変更.Location = New System.Drawing.Point(172, 12)
        Me.btn商品変更.Name = "btn商品変更"
        Me.btn商品変更.Size = New System.Drawing.Size(150, 32)
        Me.btn商品変更.TabIndex = 1
        Me.btn商品変更.Text = "商品定義 変更"
        '
        'btn発注確認
        '
        Me.btn発注確認.Location = New System.Drawing.Point(12, 52)
        Me.btn発注確認.Name = "btn発注確認"
        Me.btn発注確認.Size = New System.Drawing.Size(150, 32)
        Me.btn発注確認.TabIndex = 2
        Me.btn発注確認.Text = "発注定義 確認"
        '
        'btn発注変更
        '
        Me.btn発注変更.Location = New System.Drawing.Point(172, 52)
        Me.btn発注変更.Name = "btn発注変更"
        Me.btn発注変更.Size = New System.Drawing.Size(150, 32)
        Me.btn発注変更.TabIndex = 3
        Me.btn発注変更.Text = "発注定義 変更"
        '
        'btn配分変更
        '
        Me.btn配分変更.Location = New System.Drawing.Point(172, 92)
        Me.btn配分変更.Name = "btn配分変更"
        Me.btn配分変更.Size = New System.Drawing.Size(150, 32)
        Me.btn配分変更.TabIndex = 4
        Me.btn配分変更.Text = "配分定義 変更"
        '
        'btn閉じる
        '
        Me.btn閉じる.Location = New System.Drawing.Point(172, 142)
        Me.btn閉じる.Name = "btn閉じる"
        Me.btn閉じる.Size = New System.Drawing.Size(150, 32)
        Me.btn閉じる.TabIndex = 5
        Me.btn閉じる.Text = "閉じる"
        '
        'FrmH0291MH_設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(336, 188)
        Me.Controls.Add(Me.btn商品確認)
        Me.Controls.Add(Me.btn商品変更)
        Me.Controls.Add(Me.btn発注確認)
        Me.Controls.Add(Me.btn発注変更)
        Me.Controls.Add(Me.btn配分変更)
        Me.Controls.Add(Me.btn閉じる)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FrmH0291MH_設定"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn商品確認 As System.Windows.Forms.Button
    Friend WithEvents btn商品変更 As System.Windows.Forms.Button
    Friend WithEvents btn発注確認 As System.Windows.Forms.Button
    Friend WithEvents btn発注変更 As System.Windows.Forms.Button
    Friend WithEvents btn配分変更 As System.Windows.Forms.Button
    Friend WithEvents btn閉じる As System.Windows.Forms.Button
End Class
End Namespace
