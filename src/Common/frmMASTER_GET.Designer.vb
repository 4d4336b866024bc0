Namespace frmMASTER_GET
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mfrmMASTER_GET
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCond1 = New System.Windows.Forms.Label()
        Me.lblCond2 = New System.Windows.Forms.Label()
        Me.lvwMaster = New System.Windows.Forms.ListView()
        Me.colCD = New System.Windows.Forms.ColumnHeader()
        Me.colNM = New System.Windows.Forms.ColumnHeader()
        Me.pnlButton = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCond1
        '
        Me.lblCond1.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCond1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCond1.Location = New System.Drawing.Point(0, 0)
        Me.lblCond1.Name = "lblCond1"
        Me.lblCond1.Size = New System.Drawing.Size(400, 25)
        Me.lblCond1.TabIndex = 0
        Me.lblCond1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCond1.Visible = False
        '
        'lblCond2
        '
        Me.lblCond2.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCond2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCond2.Location = New System.Drawing.Point(0, 25)
        Me.lblCond2.Name = "lblCond2"
        Me.lblCond2.Size = New System.Drawing.Size(400, 25)
        Me.lblCond2.TabIndex = 0
        Me.lblCond2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCond2.Visible = False
        '
        'lvwMaster
        '
        Me.lvwMaster.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colCD, Me.colNM})
        Me.lvwMaster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwMaster.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lvwMaster.FullRowSelect = True
        Me.lvwMaster.GridLines = True
        Me.lvwMaster.HideSelection = False
        Me.lvwMaster.Location = New System.Drawing.Point(0, 0)
        Me.lvwMaster.MultiSelect = False
        Me.lvwMaster.Name = "lvwMaster"
        Me.lvwMaster.Size = New System.Drawing.Size(400, 388)
        Me.lvwMaster.TabIndex = 1
        Me.lvwMaster.View = System.Windows.Forms.View.Details
        '
        'colCD
        '
        Me.colCD.Text = "コード"
        Me.colCD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colCD.Width = 90
        '
        'colNM
        '
        Me.colNM.Text = "名称"
        Me.colNM.Width = 280
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.btnOK)
        Me.pnlButton.Controls.Add(Me.btnCancel)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 388)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(400, 48)
        Me.pnlButton.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(176, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 32)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "選択"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(288, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 32)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "取消"
        '
        'mfrmMASTER_GET
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(400, 436)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvwMaster)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.lblCond2)
        Me.Controls.Add(Me.lblCond1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "mfrmMASTER_GET"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "マスター検索"
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCond1 As System.Windows.Forms.Label
    Friend WithEvents lblCond2 As System.Windows.Forms.Label
    Friend WithEvents lvwMaster As System.Windows.Forms.ListView
    Friend WithEvents colCD As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNM As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
End Namespace
