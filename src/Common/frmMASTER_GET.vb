Imports Oracle.DataAccess.Client

Namespace frmMASTER_GET
''' <summary>
''' マスター検索画面: mintInMaster のマスター（14:担当者 TANTO）の会社 mintInKaisya の行を一覧にし、
''' 選ばれたコードを mlngOutCD に返す（mblnOutFlag = True）。条件１・２が指定されていれば
''' 画面上部に表示し、その範囲（担当者は条件１:コード、条件２:レベル）の行だけを出す。
''' </summary>
Public Class mfrmMASTER_GET

    ''' <summary>
    ''' The caller sets the connection and the log object before ShowDialog; the form only uses them
    ''' to read and to log errors.
    ''' </summary>
    Public mobjCmn As clsCommDB.mclsCommDB
    Public mcnnMate As OracleConnection

    ''' <summary>
    ''' The Cond1 and Cond2 values are applied only when their flag is True. Both From and To are
    ''' inclusive bounds, because the SQL uses BETWEEN.
    ''' </summary>
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long
    Public mblnInCond2_Flag As Boolean
    Public mstrInCond2_Name As String
    Public mlngInCond2_From As Long
    Public mlngInCond2_To As Long
    ''' <summary>
    ''' Only 14 is handled in Load; any other value leaves the list empty and the title unchanged.
    ''' </summary>
    Public mintInMaster As Integer
    Public mintInKaisya As Integer

    ''' <summary>
    ''' The result is read after ShowDialog returns. It stays False with code 0 unless a row was
    ''' chosen.
    ''' </summary>
    Public mblnOutFlag As Boolean
    Public mlngOutCD As Long

    Private Sub mfrmMASTER_GET_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The outputs are reset on each Load, so closing the form without choosing a row never
        ' returns an earlier pick.
        mblnOutFlag = False
        mlngOutCD = 0

        lblCond1.Visible = mblnInCond1_Flag
        ' Both labels are filled even when hidden; the flag alone decides visibility.
        lblCond1.Text = mstrInCond1_Name & "：" & mlngInCond1_From & " ～ " & mlngInCond1_To
        lblCond2.Visible = mblnInCond2_Flag
        lblCond2.Text = mstrInCond2_Name & "：" & mlngInCond2_From & " ～ " & mlngInCond2_To

        Select Case mintInMaster
            Case 14
                Me.Text = "担当者検索"
                ' For TANTO, condition 1 filters on CD and condition 2 on TLEVEL.
                subMaster_Read("TANTO", "CD", "TLEVEL")
        End Select

        ' The first row is preselected and the list gets focus, so OK can return a code without a
        ' click on the list. An empty list leaves nothing selected, and OK then does nothing.
        If lvwMaster.Items.Count > 0 Then
            lvwMaster.Items(0).Selected = True
        End If
        lvwMaster.Select()
    End Sub

    'strTable の CD・NM を会社と条件で読み、コード順に一覧に入れる
    Private Sub subMaster_Read(ByVal strTable As String, ByVal strCond1 As String, ByVal strCond2 As String)
        Dim strSQL As String
        Dim lvwItem As ListViewItem

        ' strTable, strCond1 and strCond2 are column and table names written into the SQL text;
        ' only the company code and the range values are bound as parameters.
        strSQL = " SELECT CD, NM FROM " & strTable
        strSQL = strSQL & " WHERE KAISYA = :KAISYA "
        If mblnInCond1_Flag Then
            ' For example, Cond1 1–100 and Cond2 0–5 on TANTO give CD BETWEEN 1 AND 100 AND TLEVEL
            ' BETWEEN 0 AND 5.
            strSQL = strSQL & " AND " & strCond1 & " BETWEEN :FROM1 AND :TO1 "
        End If
        If mblnInCond2_Flag Then
            strSQL = strSQL & " AND " & strCond2 & " BETWEEN :FROM2 AND :TO2 "
        End If
        strSQL = strSQL & " ORDER BY CD "

        Try
            Using cmdMate As New OracleCommand(strSQL, mcnnMate)
                subParam(cmdMate, ":KAISYA", mintInKaisya)
                ' Parameters are added only for the conditions whose placeholders were appended
                ' above, in the same order.
                If mblnInCond1_Flag Then
                    subParam(cmdMate, ":FROM1", mlngInCond1_From)
                    subParam(cmdMate, ":TO1", mlngInCond1_To)
                End If
                If mblnInCond2_Flag Then
                    subParam(cmdMate, ":FROM2", mlngInCond2_From)
                    subParam(cmdMate, ":TO2", mlngInCond2_To)
                End If
                Using drdMate As OracleDataReader = cmdMate.ExecuteReader()
                    While drdMate.Read()
                        ' The code is shown as text, and subSelect turns it back into a Long with
                        ' CLng.
                        lvwItem = New ListViewItem(CStr(drdMate("CD")))
                        lvwItem.SubItems.Add(Trim(drdMate("NM").ToString()))
                        lvwMaster.Items.Add(lvwItem)
                    End While
                End Using
            End Using
        Catch ex As Exception
            ' The error is logged under the form's name. Any rows read before the failure stay in
            ' the list.
            mobjCmn.psbログ出力ERR(Me.Name, strSQL, ex)
        End Try
    End Sub

    '選択された行のコードを返して閉じる
    Private Sub subSelect()
        ' With no row selected, the form stays open and the outputs are not changed.
        If lvwMaster.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        mlngOutCD = CLng(lvwMaster.SelectedItems(0).Text)
        mblnOutFlag = True
        ' Setting DialogResult closes the modal form, and ShowDialog then returns OK to the
        ' caller.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        subSelect()
    End Sub

    Private Sub lvwMaster_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwMaster.DoubleClick
        subSelect()
    End Sub

End Class
End Namespace
