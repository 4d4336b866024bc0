Namespace H0291MH
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmH0291MH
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
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.lblMemo1 = New System.Windows.Forms.Label()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lbl処理区分 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRead_File = New System.Windows.Forms.TextBox()
        Me.PdfExport1 = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport()
        Me.txtLABELNO = New NnsTextBox.NnsTextBox()
        Me.lblLABELNO = New System.Windows.Forms.Label()
        Me.HaibnResultPanel = New ResultPanel()
        Me.HacyuResultPanel = New ResultPanel()
        Me.SyohnResultPanel = New ResultPanel()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 0
        Me.CntFP.TabStop = False
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.LightGreen
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 60)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 28)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "取込ファイル:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRead_File
        '
        Me.txtRead_File.AcceptsTab = True
        Me.txtRead_File.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRead_File.Location = New System.Drawing.Point(28, 132)
        Me.txtRead_File.Name = "txtRead_File"
        Me.txtRead_File.ReadOnly = True
        Me.txtRead_File.Size = New System.Drawing.Size(960, 26)
        Me.txtRead_File.TabIndex = 28
        '
        'PdfExport1
        '
        Me.PdfExport1.Pagination = True
        '
        'txtLABELNO
        '
        Me.txtLABELNO.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtLABELNO.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLABELNO.Location = New System.Drawing.Point(246, 181)
        Me.txtLABELNO.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLABELNO.MaxLength = 2
        Me.txtLABELNO.Name = "txtLABELNO"
        Me.txtLABELNO.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.LCase
        Me.txtLABELNO.NnsDecimal = 0
        Me.txtLABELNO.NnsDefault = "0"
        Me.txtLABELNO.NnsErrValue = False
        Me.txtLABELNO.NnsExitCheck = True
        Me.txtLABELNO.NnsFormat = ""
        Me.txtLABELNO.NnsMaxByte = 2
        Me.txtLABELNO.NnsMaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txtLABELNO.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtLABELNO.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.INPUT_ITEM
        Me.txtLABELNO.NnsMsg = "入力の値が正しくありません"
        Me.txtLABELNO.NnsNextFocus = False
        Me.txtLABELNO.NnsOnlyChar = ""
        Me.txtLABELNO.NnsSelAll = True
        Me.txtLABELNO.Nnsﾏｲﾅｽ = False
        Me.txtLABELNO.Size = New System.Drawing.Size(92, 26)
        Me.txtLABELNO.TabIndex = 1
        Me.txtLABELNO.Tag = ""
        Me.txtLABELNO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLABELNO
        '
        Me.lblLABELNO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLABELNO.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLABELNO.Location = New System.Drawing.Point(122, 180)
        Me.lblLABELNO.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLABELNO.Name = "lblLABELNO"
        Me.lblLABELNO.Size = New System.Drawing.Size(124, 28)
        Me.lblLABELNO.TabIndex = 48
        Me.lblLABELNO.Text = "タグ番号 : "
        Me.lblLABELNO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HaibnResultPanel
        '
        Me.HaibnResultPanel.FileName = "HAIBN"
        Me.HaibnResultPanel.Location = New System.Drawing.Point(122, 446)
        Me.HaibnResultPanel.Name = "HaibnResultPanel"
        Me.HaibnResultPanel.Size = New System.Drawing.Size(768, 105)
        Me.HaibnResultPanel.TabIndex = 46
        '
        'HacyuResultPanel
        '
        Me.HacyuResultPanel.FileName = "HACYU"
        Me.HacyuResultPanel.Location = New System.Drawing.Point(122, 335)
        Me.HacyuResultPanel.Name = "HacyuResultPanel"
        Me.HacyuResultPanel.Size = New System.Drawing.Size(768, 105)
        Me.HacyuResultPanel.TabIndex = 45
        '
        'SyohnResultPanel
        '
        Me.SyohnResultPanel.FileName = "SYOHN"
        Me.SyohnResultPanel.Location = New System.Drawing.Point(122, 225)
        Me.SyohnResultPanel.Name = "SyohnResultPanel"
        Me.SyohnResultPanel.Size = New System.Drawing.Size(768, 105)
        Me.SyohnResultPanel.TabIndex = 44
        '
        'mFrmH0291MH
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtLABELNO)
        Me.Controls.Add(Me.lblLABELNO)
        Me.Controls.Add(Me.HaibnResultPanel)
        Me.Controls.Add(Me.HacyuResultPanel)
        Me.Controls.Add(Me.SyohnResultPanel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRead_File)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.lblMemo1)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "mFrmH0291MH"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "H0291MH商品CSV取込"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents lblMemo1 As System.Windows.Forms.Label
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRead_File As System.Windows.Forms.TextBox
    Friend WithEvents SyohnResultPanel As ResultPanel
    Friend WithEvents HacyuResultPanel As ResultPanel
    Friend WithEvents HaibnResultPanel As ResultPanel
    Friend WithEvents PdfExport1 As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
    Friend WithEvents txtLABELNO As NnsTextBox.NnsTextBox
    Friend WithEvents lblLABELNO As System.Windows.Forms.Label
End Class
End Namespace
