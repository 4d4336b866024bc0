Namespace cntFkeyPanel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class cntFkeyPanel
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
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.pbrFP = New System.Windows.Forms.ProgressBar()
        Me.btnF01 = New System.Windows.Forms.Button()
        Me.btnF02 = New System.Windows.Forms.Button()
        Me.btnF03 = New System.Windows.Forms.Button()
        Me.btnF04 = New System.Windows.Forms.Button()
        Me.btnF05 = New System.Windows.Forms.Button()
        Me.btnF06 = New System.Windows.Forms.Button()
        Me.btnF07 = New System.Windows.Forms.Button()
        Me.btnF08 = New System.Windows.Forms.Button()
        Me.btnF09 = New System.Windows.Forms.Button()
        Me.btnF10 = New System.Windows.Forms.Button()
        Me.btnF11 = New System.Windows.Forms.Button()
        Me.btnF12 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMsg
        '
        Me.lblMsg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMsg.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.Blue
        Me.lblMsg.Location = New System.Drawing.Point(4, 2)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(1004, 24)
        Me.lblMsg.TabIndex = 0
        Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbrFP
        '
        Me.pbrFP.Location = New System.Drawing.Point(4, 28)
        Me.pbrFP.Name = "pbrFP"
        Me.pbrFP.Size = New System.Drawing.Size(1004, 12)
        Me.pbrFP.TabIndex = 0
        '
        'btnF01
        '
        Me.btnF01.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF01.Location = New System.Drawing.Point(4, 44)
        Me.btnF01.Name = "btnF01"
        Me.btnF01.Size = New System.Drawing.Size(80, 52)
        Me.btnF01.TabIndex = 1
        Me.btnF01.UseVisualStyleBackColor = False
        '
        'btnF02
        '
        Me.btnF02.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF02.Location = New System.Drawing.Point(86, 44)
        Me.btnF02.Name = "btnF02"
        Me.btnF02.Size = New System.Drawing.Size(80, 52)
        Me.btnF02.TabIndex = 2
        Me.btnF02.UseVisualStyleBackColor = False
        '
        'btnF03
        '
        Me.btnF03.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF03.Location = New System.Drawing.Point(168, 44)
        Me.btnF03.Name = "btnF03"
        Me.btnF03.Size = New System.Drawing.Size(80, 52)
        Me.btnF03.TabIndex = 3
        Me.btnF03.UseVisualStyleBackColor = False
        '
        'btnF04
        '
        Me.btnF04.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF04.Location = New System.Drawing.Point(250, 44)
        Me.btnF04.Name = "btnF04"
        Me.btnF04.Size = New System.Drawing.Size(80, 52)
        Me.btnF04.TabIndex = 4
        Me.btnF04.UseVisualStyleBackColor = False
        '
        'btnF05
        '
        Me.btnF05.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF05.Location = New System.Drawing.Point(340, 44)
        Me.btnF05.Name = "btnF05"
        Me.btnF05.Size = New System.Drawing.Size(80, 52)
        Me.btnF05.TabIndex = 5
        Me.btnF05.UseVisualStyleBackColor = False
        '
        'btnF06
        '
        Me.btnF06.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF06.Location = New System.Drawing.Point(422, 44)
        Me.btnF06.Name = "btnF06"
        Me.btnF06.Size = New System.Drawing.Size(80, 52)
        Me.btnF06.TabIndex = 6
        Me.btnF06.UseVisualStyleBackColor = False
        '
        'btnF07
        '
        Me.btnF07.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF07.Location = New System.Drawing.Point(504, 44)
        Me.btnF07.Name = "btnF07"
        Me.btnF07.Size = New System.Drawing.Size(80, 52)
        Me.btnF07.TabIndex = 7
        Me.btnF07.UseVisualStyleBackColor = False
        '
        'btnF08
        '
        Me.btnF08.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF08.Location = New System.Drawing.Point(586, 44)
        Me.btnF08.Name = "btnF08"
        Me.btnF08.Size = New System.Drawing.Size(80, 52)
        Me.btnF08.TabIndex = 8
        Me.btnF08.UseVisualStyleBackColor = False
        '
        'btnF09
        '
        Me.btnF09.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF09.Location = New System.Drawing.Point(676, 44)
        Me.btnF09.Name = "btnF09"
        Me.btnF09.Size = New System.Drawing.Size(80, 52)
        Me.btnF09.TabIndex = 9
        Me.btnF09.UseVisualStyleBackColor = False
        '
        'btnF10
        '
        Me.btnF10.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF10.Location = New System.Drawing.Point(758, 44)
        Me.btnF10.Name = "btnF10"
        Me.btnF10.Size = New System.Drawing.Size(80, 52)
        Me.btnF10.TabIndex = 10
        Me.btnF10.UseVisualStyleBackColor = False
        '
        'btnF11
        '
        Me.btnF11.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF11.Location = New System.Drawing.Point(840, 44)
        Me.btnF11.Name = "btnF11"
        Me.btnF11.Size = New System.Drawing.Size(80, 52)
        Me.btnF11.TabIndex = 11
        Me.btnF11.UseVisualStyleBackColor = False
        '
        'btnF12
        '
        Me.btnF12.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF12.Location = New System.Drawing.Point(922, 44)
        Me.btnF12.Name = "btnF12"
        Me.btnF12.Size = New System.Drawing.Size(80, 52)
        Me.btnF12.TabIndex = 12
        Me.btnF12.UseVisualStyleBackColor = False
        '
        'cntFkeyPanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.btnF01)
        Me.Controls.Add(Me.btnF02)
        Me.Controls.Add(Me.btnF03)
        Me.Controls.Add(Me.btnF04)
        Me.Controls.Add(Me.btnF05)
        Me.Controls.Add(Me.btnF06)
        Me.Controls.Add(Me.btnF07)
        Me.Controls.Add(Me.btnF08)
        Me.Controls.Add(Me.btnF09)
        Me.Controls.Add(Me.btnF10)
        Me.Controls.Add(Me.btnF11)
        Me.Controls.Add(Me.btnF12)
        Me.Controls.Add(Me.pbrFP)
        Me.Controls.Add(Me.lblMsg)
        Me.Name = "cntFkeyPanel"
        Me.Size = New System.Drawing.Size(1012, 100)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents pbrFP As System.Windows.Forms.ProgressBar
    Friend WithEvents btnF01 As System.Windows.Forms.Button
    Friend WithEvents btnF02 As System.Windows.Forms.Button
    Friend WithEvents btnF03 As System.Windows.Forms.Button
    Friend WithEvents btnF04 As System.Windows.Forms.Button
    Friend WithEvents btnF05 As System.Windows.Forms.Button
    Friend WithEvents btnF06 As System.Windows.Forms.Button
    Friend WithEvents btnF07 As System.Windows.Forms.Button
    Friend WithEvents btnF08 As System.Windows.Forms.Button
    Friend WithEvents btnF09 As System.Windows.Forms.Button
    Friend WithEvents btnF10 As System.Windows.Forms.Button
    Friend WithEvents btnF11 As System.Windows.Forms.Button
    Friend WithEvents btnF12 As System.Windows.Forms.Button
End Class
End Namespace
