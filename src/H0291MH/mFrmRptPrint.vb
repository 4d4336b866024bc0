Namespace H0291MH
    ''' <summary>
    ''' エラー一覧(rptErrList)。gintPrintType 1:画面表示、2:印刷、3:ＰＤＦ書出し(gobjCommDB.mstrCSV_Write_File_Name へ)。
    ''' 内容は開いているメイン画面の取込結果から作る。
    ''' </summary>
    Public Class mFrmRptPrint

        Private Sub mFrmRptPrint_Shown(sender As Object, e As EventArgs) Handles Me.Shown
            Dim rpt As New rptErrList
            ' First throws if no main screen is open.
            rpt.DataSource = fncエラー一覧Data(Application.OpenForms.OfType(Of mFrmH0291MH)().First())
            ' Run builds the pages first; every case below reads rpt.Document.
            rpt.Run(False)

            Select Case gintPrintType
                Case 1  '画面表示
                    Dim intPages As Integer = rpt.Document.Pages.Count
                    ' Each page's lines are followed by a blank line, a page footer and another
                    ' blank; with 3 pages the second footer reads "- 2 / 3 -".
                    txtList.Lines = rpt.Document.Pages.SelectMany(
                        Function(p, i) p.Lines.Concat({"", "- " & (i + 1) & " / " & intPages & " -", ""})).ToArray()
                Case 2  '印刷(帳票定義のプリンター、なければ端末のプリンター)
                    rpt.Document.Printer.PrinterName = If(gstrPrinterNm <> "", gstrPrinterNm, gstrIniプリンター)
                    rpt.Document.Print(False, False)
                    ' Printing and PDF export close the form at once; only the screen case stays
                    ' open for reading.
                    Me.Close()
                Case 3  'ＰＤＦ書出し
                    PdfExport1.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                    Me.Close()
            End Select
        End Sub

        Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
            Me.Close()
        End Sub

        ''' <summary>
        ''' エラーＣＳＶ(F8 subＣＳＶ書出処理)と同じく、エラーのある取込ごとに CSV書出 の行と空行を並べ、
        ''' 各行をカンマで項目(C0～)に分ける。タイトル行は末尾に改行を持つので、次に空行が入る。
        ''' </summary>
        Friend Shared Function fncエラー一覧Data(frmMain As mFrmH0291MH) As DataTable
            Dim csvs As New List(Of String)
            ' Sections go in the order product, order, allocation, each with a blank line after
            ' it; an import with no errors adds nothing.
            If ProductCsvImport.ModH1280MTA_Main.gintNG_Co > 0 Then
                csvs.AddRange(frmMain.mH1280MTA.CSV書出())
                csvs.Add(String.Empty)
            End If
            If H0291MH.H0291MT.ModH0291MT_Main.gintNG_Co > 0 Then
                csvs.AddRange(frmMain.mH0291MT.CSV書出())
                csvs.Add(String.Empty)
            End If
            If gintNG_Co > 0 Then
                csvs.AddRange(frmMain.CSV書出())
                csvs.Add(String.Empty)
            End If

            Dim dtb As New DataTable
            For intI As Integer = 0 To rptErrList.C_項目数 - 1
                dtb.Columns.Add("C" & intI, GetType(String))
            Next
            ' Joining and then splitting on CrLf breaks up entries that themselves hold line
            ' breaks, so every DataTable row is one printed line.
            For Each strLine In String.Join(vbCrLf, csvs).Split({vbCrLf}, StringSplitOptions.None)
                ' The limit of 16 leaves the rest of a long line in the last column, so "1,2,…,20"
                ' puts "16,17,18,19,20" in C15; shorter lines leave the remaining columns empty.
                dtb.Rows.Add(Split(strLine, ",", rptErrList.C_項目数))
            Next
            Return dtb
        End Function

    End Class
End Namespace
