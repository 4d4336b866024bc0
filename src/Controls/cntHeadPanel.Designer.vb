Namespace cntHaedPanel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cntHeadPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl がコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblPGMID = New System.Windows.Forms.Label()
        Me.lblVER = New System.Windows.Forms.Label()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.lbl店舗番号 = New System.Windows.Forms.Label()
        Me.lbl端末 = New System.Windows.Forms.Label()
        Me.lbl端末番号 = New System.Windows.Forms.Label()
        Me.lbl担当 = New System.Windows.Forms.Label()
        Me.lbl担当者CD = New System.Windows.Forms.Label()
        Me.lbl担当者名 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(260, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(492, 40)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPGMID
        '
        Me.lblPGMID.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPGMID.Location = New System.Drawing.Point(8, 8)
        Me.lblPGMID.Name = "lblPGMID"
        Me.lblPGMID.Size = New System.Drawing.Size(160, 20)
        Me.lblPGMID.TabIndex = 0
        Me.lblPGMID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVER
        '
        Me.lblVER.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVER.Location = New System.Drawing.Point(8, 30)
        Me.lblVER.Name = "lblVER"
        Me.lblVER.Size = New System.Drawing.Size(160, 20)
        Me.lblVER.TabIndex = 0
        Me.lblVER.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl店舗
        '
        Me.lbl店舗.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.Location = New System.Drawing.Point(300, 64)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(90, 24)
        Me.lbl店舗.TabIndex = 0
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl店舗番号
        '
        Me.lbl店舗番号.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗番号.Location = New System.Drawing.Point(390, 64)
        Me.lbl店舗番号.Name = "lbl店舗番号"
        Me.lbl店舗番号.Size = New System.Drawing.Size(60, 24)
        Me.lbl店舗番号.TabIndex = 0
        Me.lbl店舗番号.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl端末
        '
        Me.lbl端末.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl端末.Location = New System.Drawing.Point(460, 64)
        Me.lbl端末.Name = "lbl端末"
        Me.lbl端末.Size = New System.Drawing.Size(90, 24)
        Me.lbl端末.TabIndex = 0
        Me.lbl端末.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl端末番号
        '
        Me.lbl端末番号.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl端末番号.Location = New System.Drawing.Point(550, 64)
        Me.lbl端末番号.Name = "lbl端末番号"
        Me.lbl端末番号.Size = New System.Drawing.Size(60, 24)
        Me.lbl端末番号.TabIndex = 0
        Me.lbl端末番号.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl担当
        '
        Me.lbl担当.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl担当.Location = New System.Drawing.Point(620, 64)
        Me.lbl担当.Name = "lbl担当"
        Me.lbl担当.Size = New System.Drawing.Size(76, 24)
        Me.lbl担当.TabIndex = 0
        Me.lbl担当.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl担当者CD
        '
        Me.lbl担当者CD.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl担当者CD.Location = New System.Drawing.Point(696, 64)
        Me.lbl担当者CD.Name = "lbl担当者CD"
        Me.lbl担当者CD.Size = New System.Drawing.Size(64, 24)
        Me.lbl担当者CD.TabIndex = 0
        Me.lbl担当者CD.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl担当者名
        '
        Me.lbl担当者名.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl担当者名.Location = New System.Drawing.Point(760, 64)
        Me.lbl担当者名.Name = "lbl担当者名"
        Me.lbl担当者名.Size = New System.Drawing.Size(244, 24)
        Me.lbl担当者名.TabIndex = 0
        Me.lbl担当者名.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cntHeadPanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblPGMID)
        Me.Controls.Add(Me.lblVER)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.lbl店舗番号)
        Me.Controls.Add(Me.lbl端末)
        Me.Controls.Add(Me.lbl端末番号)
        Me.Controls.Add(Me.lbl担当)
        Me.Controls.Add(Me.lbl担当者CD)
        Me.Controls.Add(Me.lbl担当者名)
        Me.Name = "cntHeadPanel"
        Me.Size = New System.Drawing.Size(1012, 96)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblPGMID As System.Windows.Forms.Label
    Friend WithEvents lblVER As System.Windows.Forms.Label
    Friend WithEvents lbl店舗 As System.Windows.Forms.Label
    Friend WithEvents lbl店舗番号 As System.Windows.Forms.Label
    Friend WithEvents lbl端末 As System.Windows.Forms.Label
    Friend WithEvents lbl端末番号 As System.Windows.Forms.Label
    Friend WithEvents lbl担当 As System.Windows.Forms.Label
    Friend WithEvents lbl担当者CD As System.Windows.Forms.Label
    Friend WithEvents lbl担当者名 As System.Windows.Forms.Label
End Class
End Namespace
