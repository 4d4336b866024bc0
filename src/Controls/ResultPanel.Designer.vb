Namespace H0291MH
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultPanel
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
        Me.lblFileNameTitle = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.chkType = New System.Windows.Forms.CheckBox()
        Me.lblTypeText = New System.Windows.Forms.Label()
        Me.chkHeader = New System.Windows.Forms.CheckBox()
        Me.lblReadTitle = New System.Windows.Forms.Label()
        Me.lblReadCount = New System.Windows.Forms.Label()
        Me.lblOkTitle = New System.Windows.Forms.Label()
        Me.lblOkCount = New System.Windows.Forms.Label()
        Me.lblNgTitle = New System.Windows.Forms.Label()
        Me.lblNgCount = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblFileNameTitle
        '
        Me.lblFileNameTitle.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileNameTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblFileNameTitle.Name = "lblFileNameTitle"
        Me.lblFileNameTitle.Size = New System.Drawing.Size(110, 26)
        Me.lblFileNameTitle.TabIndex = 0
        Me.lblFileNameTitle.Text = "ファイル名:"
        Me.lblFileNameTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFileName
        '
        Me.lblFileName.BackColor = System.Drawing.Color.White
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(120, 8)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(240, 26)
        Me.lblFileName.TabIndex = 0
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkType
        '
        Me.chkType.AutoCheck = False
        Me.chkType.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkType.Location = New System.Drawing.Point(380, 8)
        Me.chkType.Name = "chkType"
        Me.chkType.Size = New System.Drawing.Size(90, 26)
        Me.chkType.TabIndex = 0
        Me.chkType.Text = "種別行"
        '
        'lblTypeText
        '
        Me.lblTypeText.BackColor = System.Drawing.Color.White
        Me.lblTypeText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTypeText.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTypeText.Location = New System.Drawing.Point(470, 8)
        Me.lblTypeText.Name = "lblTypeText"
        Me.lblTypeText.Size = New System.Drawing.Size(140, 26)
        Me.lblTypeText.TabIndex = 0
        Me.lblTypeText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkHeader
        '
        Me.chkHeader.AutoCheck = False
        Me.chkHeader.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkHeader.Location = New System.Drawing.Point(630, 8)
        Me.chkHeader.Name = "chkHeader"
        Me.chkHeader.Size = New System.Drawing.Size(120, 26)
        Me.chkHeader.TabIndex = 0
        Me.chkHeader.Text = "見出し行"
        '
        'lblReadTitle
        '
        Me.lblReadTitle.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReadTitle.Location = New System.Drawing.Point(8, 60)
        Me.lblReadTitle.Name = "lblReadTitle"
        Me.lblReadTitle.Size = New System.Drawing.Size(110, 30)
        Me.lblReadTitle.TabIndex = 0
        Me.lblReadTitle.Text = "読込件数:"
        Me.lblReadTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReadCount
        '
        Me.lblReadCount.BackColor = System.Drawing.Color.White
        Me.lblReadCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReadCount.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReadCount.Location = New System.Drawing.Point(120, 60)
        Me.lblReadCount.Name = "lblReadCount"
        Me.lblReadCount.Size = New System.Drawing.Size(110, 30)
        Me.lblReadCount.TabIndex = 0
        Me.lblReadCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOkTitle
        '
        Me.lblOkTitle.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOkTitle.Location = New System.Drawing.Point(250, 60)
        Me.lblOkTitle.Name = "lblOkTitle"
        Me.lblOkTitle.Size = New System.Drawing.Size(110, 30)
        Me.lblOkTitle.TabIndex = 0
        Me.lblOkTitle.Text = "正常件数:"
        Me.lblOkTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOkCount
        '
        Me.lblOkCount.BackColor = System.Drawing.Color.White
        Me.lblOkCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOkCount.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOkCount.Location = New System.Drawing.Point(362, 60)
        Me.lblOkCount.Name = "lblOkCount"
        Me.lblOkCount.Size = New System.Drawing.Size(110, 30)
        Me.lblOkCount.TabIndex = 0
        Me.lblOkCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNgTitle
        '
        Me.lblNgTitle.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNgTitle.Location = New System.Drawing.Point(492, 60)
        Me.lblNgTitle.Name = "lblNgTitle"
        Me.lblNgTitle.Size = New System.Drawing.Size(120, 30)
        Me.lblNgTitle.TabIndex = 0
        Me.lblNgTitle.Text = "エラー件数:"
        Me.lblNgTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNgCount
        '
        Me.lblNgCount.BackColor = System.Drawing.Color.White
        Me.lblNgCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNgCount.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNgCount.ForeColor = System.Drawing.Color.Red
        Me.lblNgCount.Location = New System.Drawing.Point(614, 60)
        Me.lblNgCount.Name = "lblNgCount"
        Me.lblNgCount.Size = New System.Drawing.Size(110, 30)
        Me.lblNgCount.TabIndex = 0
        Me.lblNgCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ResultPanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblFileNameTitle)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.chkType)
        Me.Controls.Add(Me.lblTypeText)
        Me.Controls.Add(Me.chkHeader)
        Me.Controls.Add(Me.lblReadTitle)
        Me.Controls.Add(Me.lblReadCount)
        Me.Controls.Add(Me.lblOkTitle)
        Me.Controls.Add(Me.lblOkCount)
        Me.Controls.Add(Me.lblNgTitle)
        Me.Controls.Add(Me.lblNgCount)
        Me.Name = "ResultPanel"
        Me.Size = New System.Drawing.Size(768, 105)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFileNameTitle As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents chkType As System.Windows.Forms.CheckBox
    Friend WithEvents lblTypeText As System.Windows.Forms.Label
    Friend WithEvents chkHeader As System.Windows.Forms.CheckBox
    Friend WithEvents lblReadTitle As System.Windows.Forms.Label
    Friend WithEvents lblReadCount As System.Windows.Forms.Label
    Friend WithEvents lblOkTitle As System.Windows.Forms.Label
    Friend WithEvents lblOkCount As System.Windows.Forms.Label
    Friend WithEvents lblNgTitle As System.Windows.Forms.Label
    Friend WithEvents lblNgCount As System.Windows.Forms.Label
End Class
End Namespace
