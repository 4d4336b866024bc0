Imports System.Reflection
Imports System.Threading
Imports ProductCsvImport

''' <summary>
''' The product importer as the main window drives it: FncCSV読込処理 on the sheet's models, then
''' sub実行処理, on masters of company 51 that each test inserts. The main window's own Load wires the
''' connection and the master objects; its SubDataTable_set loads the master tables.
''' </summary>
Public Class ProductImportTests
    ''' <summary>
    ''' Company key that limits every delete, insert and query in these tests, so rows of other
    ''' companies in the same database are not touched.
    ''' </summary>
    Private Const K As Integer = 51
    ''' <summary>
    ''' Shared, so the window's Load runs once for the whole class; the per-test constructor then
    ''' only resets the tables, the globals and the layout.
    ''' </summary>
    Private Shared ReadOnly frmMain As H0291MH.mFrmH0291MH = TestDb.StartMain()
    Private ReadOnly imp As ProductCsvImportForm = frmMain.mH1280MTA

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this cleanup and seeding runs before every
    ''' test and no test sees another test's products or master changes.
    ''' </summary>
    Public Sub New()
        ' Both the written tables and the masters are cleared, so each test starts with no
        ' products and exactly the master rows inserted below.
        For Each t In {"SYOHN", "SSYOHN", "SYOHNPR", "SYOHNH", "LASTSIIRE", "HINBAN", "TANAKAN", "TENPO", "BUMON",
                       "MAKER", "CLASS", "SIIRE", "TANTO", "SNAME", "TAXMF"}
            TestDb.Exec($"DELETE FROM {t} WHERE KAISYA = {K}")
        Next
        TestDb.Exec($"INSERT INTO TENPO (KAISYA, CD, NM) VALUES ({K}, 1, '本店')")
        ' Department 12 is Row's default; its settings, together with the 10 % TAXMF row below,
        ' give the first test's derived prices.
        TestDb.Exec($"INSERT INTO BUMON (KAISYA, CD, NM, URITAX, SIRTAX, PBAISU, TAXNO, BUDUMIP, BUDUMIKIN) VALUES ({K}, 12, '紳士', 1, 1, 1, 1, 0, 0)")
        TestDb.Exec($"INSERT INTO MAKER (KAISYA, CD, NM) VALUES ({K}, 201, 'メーカー')")
        TestDb.Exec($"INSERT INTO SIIRE (KAISYA, CD, NM, CYOUAI, HAHOU) VALUES ({K}, 201, '仕入先', 0, 1)")
        TestDb.Exec($"INSERT INTO CLASS (KAISYA, CD, NM) VALUES ({K}, 1, '定番')")
        TestDb.Exec($"INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, TLEVEL) VALUES ({K}, 1, '担当', 0, 9)")
        TestDb.Exec($"INSERT INTO TAXMF (KAISYA, CD, RITU1, ZDATE, RITU2) VALUES ({K}, 1, 10, 0, 10)")
        ' The SUB values are what the importer stores as numbers: season 春夏 gives KISETU 1, size M
        ' gives SIZENO 2 and colour 白 gives COLONO 1, as the first test expects.
        TestDb.Exec($"INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1, VALUE2) VALUES ({K}, 3, 1, '春夏', 0, 0), ({K}, 6, 2, 'M', 0, 0), ({K}, 8, 1, '白', 0, 0)")

        ' The switches Load reads from SNAME, for this company; then Shown's layout read and table load.
        gintIni会社 = K : gintIni店舗 = 1 : gintInI商品変更履歴 = 1 : gintJAN_Head = 20
        ' These module globals outlive a test; resetting them here undoes a switch that a test
        ' changes, such as gintHinban_Syori = 1 in the failed-statement test.
        gintHinban_Syori = 0 : gint店舗固定 = 0 : gintSwitchMakerSiire = 0
        ' Removing the saved layout file before the read makes every test read the layout under
        ' the same conditions.
        IO.File.Delete(IO.Path.Combine(gstrAPL_PATH, "INI", "H0291MH_商品CSV取込.xml"))
        ' The importer comes from the shared window, so reading the layout here gives each test a
        ' freshly read layout rather than one that an earlier test edited in memory.
        imp.subXml_画面定義_Read()
        ' Fresh tables before SubDataTable_set make the master tables hold what it loads from the
        ' rows just inserted, not the previous test's data.
        gdtbTenpo = New DataTable : gdtbBumon = New DataTable : gdtbMaker = New DataTable : gdtbClass = New DataTable
        gdtbSiire = New DataTable : gdtbHinban = New DataTable : gdtbTanto = New DataTable : gdtbSname = New DataTable
        gdtbTax = New DataTable : gdtbSyohn = New DataTable : gdtbSyohnH = New DataTable
        CallMain(frmMain, "SubDataTable_set")
    End Sub

    ' The name holds a comma, as a sheet cell may.
    Private Shared Function Row(hinban As String, Optional bumon As Integer = 12, Optional maker As Integer = 201,
                                Optional memo As String = "メモ", Optional irisu As Decimal = 1, Optional prefix As Long = 0) As CsvModel
        ' Each fixed value names a seeded master row: supplier and maker 201, staff 1, season 1,
        ' class 1, size M and colour 白. Cost 500 and price 1100 drive the tax checks. With the
        ' default prefix 0, the first test expects the code to start with gintJAN_Head's 20.
        Return New CsvModel With {.Siire = 201, .Tanto = 1, .Hinban = hinban, .SyohnName = "シャツ,半袖", .Bumon = bumon,
            .Kisetsu = 1, .Maker = maker, .ClassCd = 1, .SSize = "M", .Color = "白", .Irisu = irisu, .Dkin = 500,
            .Ukin_n = 1100, .Memo = memo, .JanPrefix = prefix}
    End Function

    Private Function Import(ParamArray models As CsvModel()) As Boolean
        ' Reading and running are separate calls on the same importer; the failed-statement test
        ' uses that gap to change the database in between.
        imp.FncCSV読込処理(models)
        Return imp.sub実行処理()
    End Function

    ''' <summary>
    ''' The rows are loaded into a DataTable, so they stay readable after Using closes the reader
    ''' and the connection.
    ''' </summary>
    Private Shared Function Rows(sql As String) As DataRowCollection
        Using cnn = TestDb.Open(), cmd = cnn.CreateCommand()
            cmd.CommandText = sql
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader())
            Return dt.Rows
        End Using
    End Function

    ' JAN-13: weights 3,1,3,... from the digit before the check digit.
    Private Shared Function CheckDigitOk(jan As Long) As Boolean
        Dim s = jan.ToString()
        ' Index i counts leftwards from the digit just before the check digit, and odd positions
        ' are weighted 3. For 4912345000002 the first twelve digits sum to 58 (5 + 4×3 + 3 + 2×3 +
        ' 1 + 9×3 + 4), so the check digit is (10 − 8) Mod 10 = 2.
        Dim sum = Enumerable.Range(1, s.Length - 1).Sum(Function(i) CInt(s(s.Length - 1 - i).ToString()) * If(i Mod 2 = 1, 3, 1))
        ' Mod binds tighter than minus, and the outer Mod 10 turns a remainder of 0 into check
        ' digit 0 rather than 10. Any length other than 13 fails, and AndAlso then skips reading
        ' s(12).
        Return s.Length = 13 AndAlso (10 - sum Mod 10) Mod 10 = CInt(s(12).ToString())
    End Function

    <Fact>
    Public Sub NewProduct_LandsInSyohnSsyohnAndSyohnprWithTheSheetsValues()
        Dim m = Row("A-1")
        Assert.True(Import(m))

        ' Single also asserts that exactly one SYOHN row was written for the company from one
        ' sheet row.
        Dim r = Rows($"SELECT * FROM SYOHN WHERE KAISYA = {K}").Cast(Of DataRow).Single()
        Assert.Equal(m.Jan, CLng(r("CD")))
        ' The importer writes the generated code back into the model, so m.Jan is the value stored
        ' as CD.
        Assert.StartsWith("20", m.Jan.ToString())
        Assert.True(CheckDigitOk(m.Jan))
        ' The name comes back with its comma intact, so it was not split as a field separator.
        Assert.Equal({"1", "シャツ,半袖", "A-1", "白", "M", "1", "2", "12", "201", "201", "1", "メモ"},
                     {"TENPO", "NM", "HINBAN", "COLOR", "SSIZE", "COLONO", "SIZENO", "BUMON", "MAKER", "SIIRE", "KISETU", "MEMO"}.Select(Function(c) r(c).ToString()).ToArray())
        ' 原価 500 is tax-excluded, 売価 1100 tax-included (department class 1), at 10 %.
        Assert.Equal({500D, 550D, 1000D, 1100D, 1D}, {"DKIN", "DKINS", "UKIN", "UKINS", "IRISUU"}.Select(Function(c) CDec(r(c))).ToArray())
        ' Worked numbers: cost 500 tax-excluded gives DKINS 500 × 1.1 = 550, and price 1100
        ' tax-included gives UKIN 1100 / 1.1 = 1000. The per-store copy and a PR_MODE 1 history
        ' row are written along with the master.
        Assert.Equal(500D, CDec(Rows($"SELECT DKIN FROM SSYOHN WHERE KAISYA = {K} AND CD = {m.Jan}")(0)(0)))
        Assert.Equal(1D, CDec(Rows($"SELECT PR_MODE FROM SYOHNPR WHERE KAISYA = {K} AND CD = {m.Jan}")(0)(0)))
        ' gintOK_Co counts the rows that passed, here the single row.
        Assert.Equal(1, ModH1280MTA_Main.gintOK_Co)
    End Sub

    <Fact>
    Public Sub SameProductAgain_UpdatesOnlyTheEnabledColumns()
        Dim first = Row("A-1")
        Assert.True(Import(first))
        ' Three columns are changed directly, so the second import shows which columns it leaves
        ' alone.
        TestDb.Exec($"UPDATE SYOHN SET TEIKA = 777, DKIN1 = 50, COLONO = 0 WHERE KAISYA = {K}")

        ' Same 品番 and masters, so the import finds the existing product and keeps its code instead
        ' of generating a new one.
        Dim again = Row("A-1", memo:="新メモ", irisu:=2)
        Assert.True(Import(again))

        Assert.Equal(first.Jan, again.Jan)
        Dim r = Rows($"SELECT * FROM SYOHN WHERE KAISYA = {K}").Cast(Of DataRow).Single()
        Assert.Equal("新メモ", r("MEMO"))
        Assert.Equal(2D, CDec(r("IRISUU")))
        ' Not in the layout: kept. The colour number comes from the colour name, which is.
        Assert.Equal(777D, CDec(r("TEIKA")))
        Assert.Equal(50D, CDec(r("DKIN1")))
        Assert.Equal(1D, CDec(r("COLONO")))
        Assert.Equal("新メモ", Rows($"SELECT MEMO FROM SSYOHN WHERE KAISYA = {K}")(0)(0))
        ' The insert and the update each added a history row.
        Assert.Equal(2, Rows($"SELECT PR_MODE FROM SYOHNPR WHERE KAISYA = {K} ORDER BY PR_MODE").Count)
    End Sub

    <Fact>
    Public Sub BadDepartmentOrMaker_IsCountedNgWithItsMessageAndNotWritten()
        imp.mXml画面定義.Xmlメーカー = "Dummy,メーカー,0001,008,00001,001,0000,0009,,"
        imp.subXml_to_項目Data()
        ' One bad department, one bad maker and one good row: the run still returns True, counts
        ' two NG and one OK, and writes only the good row.
        Dim models = {Row("A-1", bumon:=99), Row("A-2", maker:=999), Row("A-3")}

        Assert.True(Import(models))

        Assert.Equal({2, 1}, {ModH1280MTA_Main.gintNG_Co, ModH1280MTA_Main.gintOK_Co})
        Assert.Equal({True, True, False}, models.Select(Function(m) m.IsError).ToArray())
        ' CSV書出 yields the error CSV lines; each message ends with the rejected code in
        ' parentheses.
        Dim errCsv = String.Join(vbLf, imp.CSV書出())
        Assert.Contains("部門マスタに存在しません(99)", errCsv)
        Assert.Contains("メーカーマスタに存在しません(999)", errCsv)
        Assert.Equal("A-3", Rows($"SELECT HINBAN FROM SYOHN WHERE KAISYA = {K}").Cast(Of DataRow).Single()(0))
    End Sub

    <Fact>
    Public Sub MissingJan_TwoRowsGetTwoCodesInThePrefixRangeWithValidCheckDigits()
        ' With a seven-digit prefix, the code is the prefix, five digits and a check digit, which
        ' gives ranges such as 4912345000000 to 4912345999999; two rows under one prefix must not
        ' share a code.
        Dim models = {Row("A-1", prefix:=4912345), Row("A-2", prefix:=4912345), Row("A-3", prefix:=4512345)}
        Assert.True(Import(models))

        Dim jans = models.Select(Function(m) m.Jan).ToArray()
        Assert.NotEqual(jans(0), jans(1))
        Assert.All(jans.Take(2), Sub(j)
                                     Assert.InRange(j, 4912345000000, 4912345999999)
                                     Assert.True(CheckDigitOk(j))
                                 End Sub)
        ' A row under another prefix gets a code in its own range.
        Assert.InRange(jans(2), 4512345000000, 4512345999999)
        Assert.True(CheckDigitOk(jans(2)))
        ' The stored codes match the codes written back into the models, one row each.
        Assert.Equal(jans.OrderBy(Function(j) j),
                     Rows($"SELECT CD FROM SYOHN WHERE KAISYA = {K} ORDER BY CD").Cast(Of DataRow).Select(Function(r) CLng(r(0))))
    End Sub

    <Fact>
    Public Sub FailedStatement_RunReturnsFalseAndIsRolledBack()
        ' Under this switch value the run is expected to collide with the HINBAN row inserted
        ' below; the constructor resets the switch to 0 for other tests.
        gintHinban_Syori = 1
        Dim m = Row("A-1")
        imp.FncCSV読込処理({m})
        ' Another terminal registers the same 品番 between reading and executing.
        TestDb.Exec($"INSERT INTO HINBAN (KAISYA, MAKER, HINBAN, NM) VALUES ({K}, 201, 'A-1', '他端末')")

        Assert.False(imp.sub実行処理())
        ' The failed run left no open transaction: the next run starts and writes the product once.
        Assert.True(imp.sub実行処理())
        ' One row after two runs: the failed run's writes were rolled back rather than kept
        ' alongside the second run's.
        Assert.Equal(1, Rows($"SELECT CD FROM SYOHN WHERE KAISYA = {K}").Count)
    End Sub
End Class
