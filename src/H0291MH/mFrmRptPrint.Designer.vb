Namespace H0291MH
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmRptPrint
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
        Me.txtList = New System.Windows.Forms.TextBox()
        Me.btn閉じる = New System.Windows.Forms.Button()
        Me.PdfExport1 = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport()
        Me.SuspendLayout()
        '
        'txtList
        '
        Me.txtList.Font = New System.Drawing.Font("IPAGothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtList.Location = New System.Drawing.Point(8, 8)
        Me.txtList.Multiline = True
        Me.txtList.Name = "txtList"
        Me.txtList.ReadOnly = True
        Me.txtList.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtList.Size = New System.Drawing.Size(996, 652)
        Me.txtList.TabIndex = 1
        Me.txtList.WordWrap = False
        '
        'btn閉じる
        '
        Me.btn閉じる.Location = New System.Drawing.Point(854, 670)
        Me.btn閉じる.Name = "btn閉じる"
        Me.btn閉じる.Size = New System.Drawing.Size(150, 32)
        Me.btn閉じる.TabIndex = 0
        Me.btn閉じる.Text = "閉じる"
        '
        'PdfExport1
        '
        Me.PdfExport1.Pagination = True
        '
        'mFrmRptPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn閉じる
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.Controls.Add(Me.btn閉じる)
        Me.Controls.Add(Me.txtList)
        Me.Name = "mFrmRptPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "エラー一覧"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtList As System.Windows.Forms.TextBox
    Friend WithEvents btn閉じる As System.Windows.Forms.Button
    Friend WithEvents PdfExport1 As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
End Class
End Namespace
