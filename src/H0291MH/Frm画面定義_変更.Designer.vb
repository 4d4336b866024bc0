Namespace H0291MH
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm画面定義_変更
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
        Me.dgv項目 = New System.Windows.Forms.DataGridView()
        Me.dgvその他 = New System.Windows.Forms.DataGridView()
        Me.btn保存 = New System.Windows.Forms.Button()
        Me.btn閉じる = New System.Windows.Forms.Button()
        CType(Me.dgv項目, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvその他, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv項目
        '
        Me.dgv項目.AllowUserToAddRows = False
        Me.dgv項目.AllowUserToDeleteRows = False
        Me.dgv項目.ColumnCount = 8
        Me.dgv項目.Columns(0).HeaderText = "名称"
        Me.dgv項目.Columns(1).HeaderText = "Flag"
        Me.dgv項目.Columns(2).HeaderText = "col"
        Me.dgv項目.Columns(3).HeaderText = "Check"
        Me.dgv項目.Columns(4).HeaderText = "Num"
        Me.dgv項目.Columns(5).HeaderText = "Zero"
        Me.dgv項目.Columns(6).HeaderText = "Byte"
        Me.dgv項目.Columns(7).HeaderText = "NULL"
        Me.dgv項目.Columns(0).Width = 220
        Me.dgv項目.RowHeadersWidth = 110
        Me.dgv項目.Location = New System.Drawing.Point(12, 12)
        Me.dgv項目.Name = "dgv項目"
        Me.dgv項目.Size = New System.Drawing.Size(988, 430)
        Me.dgv項目.TabIndex = 0
        '
        'dgvその他
        '
        Me.dgvその他.AllowUserToAddRows = False
        Me.dgvその他.AllowUserToDeleteRows = False
        Me.dgvその他.ColumnCount = 2
        Me.dgvその他.Columns(0).HeaderText = "項目"
        Me.dgvその他.Columns(0).ReadOnly = True
        Me.dgvその他.Columns(0).Width = 160
        Me.dgvその他.Columns(1).HeaderText = "内容"
        Me.dgvその他.Columns(1).Width = 760
        Me.dgvその他.Location = New System.Drawing.Point(12, 450)
        Me.dgvその他.Name = "dgvその他"
        Me.dgvその他.Size = New System.Drawing.Size(988, 220)
        Me.dgvその他.TabIndex = 1
        '
        'btn保存
        '
        Me.btn保存.Location = New System.Drawing.Point(800, 680)
        Me.btn保存.Name = "btn保存"
        Me.btn保存.Size = New System.Drawing.Size(96, 28)
        Me.btn保存.TabIndex = 2
        Me.btn保存.Text = "保存"
        '
        'btn閉じる
        '
        Me.btn閉じる.Location = New System.Drawing.Point(904, 680)
        Me.btn閉じる.Name = "btn閉じる"
        Me.btn閉じる.Size = New System.Drawing.Size(96, 28)
        Me.btn閉じる.TabIndex = 3
        Me.btn閉じる.Text = "閉じる"
        '
        'Frm画面定義_変更
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 718)
        Me.Controls.Add(Me.dgv項目)
        Me.Controls.Add(Me.dgvその他)
        Me.Controls.Add(Me.btn保存)
        Me.Controls.Add(Me.btn閉じる)
        Me.Name = "Frm画面定義_変更"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "定義"
        CType(Me.dgv項目, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvその他, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv項目 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvその他 As System.Windows.Forms.DataGridView
    Friend WithEvents btn保存 As System.Windows.Forms.Button
    Friend WithEvents btn閉じる As System.Windows.Forms.Button
End Class
End Namespace
