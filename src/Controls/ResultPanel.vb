Namespace H0291MH
''' <summary>
''' 取込結果パネル: 一つの取込の読込ファイル名、種別行・見出し行の有無と種別、読込・正常・エラー件数を表示する。
''' </summary>
Public Class ResultPanel

    ''' <summary>
    ''' The counts are kept in fields because the labels hold formatted text. FileName, TypeText and
    ''' the two flags, by contrast, keep their value only in their controls.
    ''' </summary>
    Private mintReadCount As Integer
    Private mintOkCount As Integer
    Private mintNgCount As Integer

    Public Property FileName As String
        Get
            Return lblFileName.Text
        End Get
        Set(ByVal value As String)
            ' The label text is the stored value itself; there is no separate field.
            lblFileName.Text = value
        End Set
    End Property

    '種別行あり（レイアウトのフラグ 0/1）
    Public Property HasType As Boolean
        Get
            Return chkType.Checked
        End Get
        Set(ByVal value As Boolean)
            chkType.Checked = value
        End Set
    End Property

    Public Property TypeText As String
        Get
            Return lblTypeText.Text
        End Get
        Set(ByVal value As String)
            lblTypeText.Text = value
        End Set
    End Property

    '見出し行あり（レイアウトのフラグ 0/1）
    Public Property HasHeader As Boolean
        Get
            Return chkHeader.Checked
        End Get
        Set(ByVal value As Boolean)
            chkHeader.Checked = value
        End Set
    End Property

    Public Property ReadCount As Integer
        Get
            Return mintReadCount
        End Get
        Set(ByVal value As Integer)
            mintReadCount = value
            ' The label shows the count with thousand separators, e.g. 12345 as "12,345"; the
            ' property returns the plain number.
            lblReadCount.Text = Format(value, "#,##0")
        End Set
    End Property

    Public Property OkCount As Integer
        Get
            Return mintOkCount
        End Get
        Set(ByVal value As Integer)
            mintOkCount = value
            lblOkCount.Text = Format(value, "#,##0")
        End Set
    End Property

    Public Property NgCount As Integer
        Get
            Return mintNgCount
        End Get
        Set(ByVal value As Integer)
            mintNgCount = value
            lblNgCount.Text = Format(value, "#,##0")
        End Set
    End Property

    '件数の表示を消す
    Public Sub ClearText()
        ' The fields are set directly instead of through the setters, so the labels become blank
        ' rather than showing "0".
        mintReadCount = 0
        mintOkCount = 0
        mintNgCount = 0
        lblReadCount.Text = ""
        lblOkCount.Text = ""
        lblNgCount.Text = ""
    End Sub

End Class
End Namespace
