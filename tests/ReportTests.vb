Imports GrapeCity.ActiveReports

' The reports: the result slip (F12) and the error list (F5-F7). No database rows are needed.
Public Class ReportTests

    ''' <summary>
    ''' One string per rendered page, so a test can check which page carries which text.
    ''' </summary>
    Private Shared Function PageText(rpt As SectionReport) As List(Of String)
        Return rpt.Document.Pages.Select(Function(p) String.Join(vbLf, p.Lines)).ToList()
    End Function

    ' A report table with the columns of mFrmH0291MT.GetReportData, in its order (store, slip, line).
    Private Shared Function ReportTable() As DataTable
        ' Column order matters, because the row helper below adds values by position.
        Dim dtb As New DataTable
        For Each c In {"S_DATE", "TENPO", "KUBN", "SIIRE", "DENP", "GYO", "NDATE"}
            dtb.Columns.Add(c, GetType(Integer))
        Next
        dtb.Columns.Add("TANTO", GetType(Long))
        dtb.Columns.Add("MAKER ", GetType(Integer))
        dtb.Columns.Add("BUMON", GetType(Integer))
        dtb.Columns.Add("JAN", GetType(Long))
        For Each c In {"KOSU", "UKINS", "DKINS"}
            dtb.Columns.Add(c, GetType(Decimal))
        Next
        dtb.Columns.Add("MEMO1", GetType(String))
        dtb.Columns.Add("TAXKUBN", GetType(Integer))
        dtb.Columns.Add("UKEIS", GetType(Decimal))
        dtb.Columns.Add("DKEIS", GetType(Decimal))
        For Each c In {"HINBAN", "COLOR", "SSIZE", "JAN_NM", "TENPO_NM", "SIIRE_NM", "TANTO_NM"}
            dtb.Columns.Add(c, GetType(String))
        Next
        ' The header values are the same for every row; only store, line, JAN, 品番 and quantity
        ' vary. The two amounts are unit price × quantity, e.g. 1200 × 300 = 360,000 and 1200 ×
        ' 120 = 144,000.
        Dim add = Sub(tenpo As Integer, gyo As Integer, jan As Long, hinban As String, kosu As Decimal)
                      dtb.Rows.Add(20240131, tenpo, 1, 7, 500, gyo, 20240210, 12L, 71, 10, jan, kosu, 300D, 120D, "", 1,
                                   300D * kosu, 120D * kosu, hinban, "RED", "M", "シャツ", "店" & tenpo, "東京商事", "山田")
                  End Sub
        ' Two lines of store 1 and one line of store 2 make two slips, hence two pages.
        add(1, 1, 4900000000011L, "HB-01", 3D)
        add(1, 2, 4900000000028L, "HB-02", 1200D)
        add(2, 1, 4900000000035L, "HB-03", 2D)
        Return dtb
    End Function

    <Fact>
    Public Sub ResultSlip_OnePagePerSlipWithItsHeaderAndLines_AndExportsAsPdf()
        Dim rpt As New rptHacyu
        rpt.DataSource = ReportTable()
        ' The report must finish running before Document.Pages is read.
        rpt.Run(False)

        Dim pages = PageText(rpt)
        Assert.Equal(2, pages.Count)
        For Each s In {"東京商事", "店1", "500", "2024/01/31", "2024/02/10", "山田"}
            Assert.Contains(s, pages(0))
        Next
        Assert.Matches("(?m)^ +1 +4900000000011 +シャツ +71 +HB-01 +RED +M +3 +120 +360 +300 +900$", pages(0))
        Assert.Matches("(?m)^ +2 +4900000000028 .* 1,200 +120 +144,000 +300 +360,000$", pages(0))
        ' Store 2's line must not appear on store 1's page.
        Assert.DoesNotContain("4900000000035", pages(0))
        Assert.Contains("店2", pages(1))
        Assert.Contains("4900000000035", pages(1))

        ' F12 hands the document to the main window's PdfExport (OutputPdf).
        Dim pdf = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".pdf")
        ' The PDF goes to a uniquely named temp file, which is deleted right after reading.
        Call New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport().Export(rpt.Document, pdf)
        Dim bytes = IO.File.ReadAllBytes(pdf)
        IO.File.Delete(pdf)
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(bytes, 0, 4))
        ' \b keeps /Pages from matching, so the count is of page objects, one per report page.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(Text.Encoding.ASCII.GetString(bytes), "/Type\s*/Page\b").Count)
    End Sub

    ' The error list holds the rows that the importers rejected, as the error CSV (F8) lists them:
    ' only the importers with an NG count contribute.
    <Fact>
    Public Sub ErrorList_HoldsTheRejectedRowsOfEachImporterWithErrors()
        ' Each importer's error array gets one flagged row and its NG count is set to 1; the list
        ' is built from these module arrays, so no database rows are involved.
        ReDim ProductCsvImport.ModH1280MTA_Main.gudtSYOHN(1)
        ProductCsvImport.ModH1280MTA_Main.gudtSYOHN(1).mintERR = 1
        ProductCsvImport.ModH1280MTA_Main.gudtSYOHN(1).mstrErr = ",商品エラーＡ"
        ProductCsvImport.ModH1280MTA_Main.gintNG_Co = 1
        ReDim H0291MH.H0291MT.ModH0291MT_Main.gudtHACYU(1)
        H0291MH.H0291MT.ModH0291MT_Main.gudtHACYU(1).mintERR = 9
        H0291MH.H0291MT.ModH0291MT_Main.gudtHACYU(1).mstrErr = ",発注エラーＢ"
        H0291MH.H0291MT.ModH0291MT_Main.gintNG_Co = 1
        ' Row 1 carries no error flag and must not appear; row 2 is flagged.
        ReDim gudtHAIBN(2)
        gudtHAIBN(1).mstrErr = ",正常行"
        gudtHAIBN(2).mintERR = 1
        gudtHAIBN(2).mstrErr = ",配分エラーＣ"
        gintNG_Co = 1
        ' A new window that has not been loaded is passed to fncエラー一覧Data.
        Dim frmMain As New mFrmH0291MH

        Dim rpt As New rptErrList
        rpt.DataSource = mFrmRptPrint.fncエラー一覧Data(frmMain)
        rpt.Run(False)
        Dim text = String.Join(vbLf, PageText(rpt))
        For Each s In {"商品エラーＡ", "発注エラーＢ", "配分エラーＣ"}
            Assert.Contains(s, text)
        Next
        Assert.DoesNotContain("正常行", text)

        ' Only the NG count changes: the order importer's row disappears even though its array
        ' still holds the flagged row.
        H0291MH.H0291MT.ModH0291MT_Main.gintNG_Co = 0
        rpt.DataSource = mFrmRptPrint.fncエラー一覧Data(frmMain)
        rpt.Run(False)
        text = String.Join(vbLf, PageText(rpt))
        Assert.DoesNotContain("発注エラーＢ", text)
        Assert.Contains("配分エラーＣ", text)
        frmMain.Dispose()
    End Sub

End Class
