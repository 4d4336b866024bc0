Imports System.Reflection
Imports System.Windows.Forms
Imports MT = H0291MH.H0291MT.ModH0291MT_Main

''' <summary>
''' The order import (H0291MT) as the main window drives it: FncCSV読込処理 on models, Fnc実行処理,
''' GetReportData and CSV書出, on masters of companies 61-69 against the MariaDB stand-in.
''' </summary>
Public Class OrderImportTests

    ' The main window's Load (settings, connection, every master object's connection) runs once.
    Private Shared ReadOnly frmMain As mFrmH0291MH = TestDb.StartMain()
    Private ReadOnly frmHacyu As New H0291MH.H0291MT.mFrmH0291MT

    ' Masters of company c: stores 1 and 2, supplier 100, staff 7, department 12 and product jan in
    ' store 0. Then what Shown does: the order layout and the master tables of the company.
    Private Sub 準備(c As Integer, jan As Long)
        For Each t In {"HACYU", "TAGTR", "TENPO", "SIIRE", "TANTO", "BUMON", "SYOHN"}
            TestDb.Exec($"DELETE FROM {t} WHERE KAISYA = {c}")
        Next
        TestDb.Exec($"INSERT INTO TENPO (KAISYA, CD, NM) VALUES ({c}, 1, '本店'), ({c}, 2, '駅前店')")
        TestDb.Exec($"INSERT INTO SIIRE (KAISYA, CD, NM, CYOUAI, HAHOU) VALUES ({c}, 100, '東京商事', 0, 1)")
        TestDb.Exec($"INSERT INTO TANTO (KAISYA, CD, NM) VALUES ({c}, 7, '発注係')")
        TestDb.Exec($"INSERT INTO BUMON (KAISYA, CD, NM, URITAX, SIRTAX) VALUES ({c}, 12, '紳士衣料', 1, 1)")
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, BUMON, SIIRE, TANTO, HINBAN, UKIN, UKINS, DKIN, DKINS, TEIKA, SIRTAX)" _
                    & $" VALUES ({c}, 0, {jan}, 'ポロシャツ', 12, 100, 7, 'H-1', 1000, 1100, 480, 528, 1200, 1)")

        gintIni会社 = c
        ModH0291MH_Main.gdtbTenpo = New DataTable : ModH0291MH_Main.gdtbBumon = New DataTable
        ModH0291MH_Main.gdtbMaker = New DataTable : ModH0291MH_Main.gdtbClass = New DataTable
        ModH0291MH_Main.gdtbSiire = New DataTable : ModH0291MH_Main.gdtbHinban = New DataTable
        ModH0291MH_Main.gdtbTanto = New DataTable : ModH0291MH_Main.gdtbSname = New DataTable
        ModH0291MH_Main.gdtbTax = New DataTable : ModH0291MH_Main.gdtbSyohn = New DataTable
        ModH0291MH_Main.gdtbSyohnH = New DataTable
        syohnCache.Clear() : siireCache.Clear() : bumonCache.Clear() : syohnCheckCache.Clear()
        TestDb.CallMain(frmMain, "SubDataTable_set")
        ' The allocation layout is read first, as in Shown.
        TestDb.CallMain(frmMain, "subXml_画面定義_Read")
        frmHacyu.subXml_画面定義_Read()
    End Sub

    ' One sheet row: stores and quantities in pairs, the first pair being the head entry.
    Private Shared Function 行(jan As Long, siire As Integer, labelNo As Integer, ParamArray 店舗数量() As Integer) As CsvModel
        Dim m As New CsvModel With {.SDate = 20250110, .NDate = 20250120, .Siire = siire, .Jan = jan, .Tanto = 7,
            .Ukin_n = 1080, .Dkin = 500, .Hinban = "H-1", .Bumon = 12, .TagDate = 20250115, .TagComment = "新作",
            .ImportFile = "ORDER_T", .LabelNo = labelNo, .TenpoList = New CsvTenpoCollection()}
        For intI = 0 To 店舗数量.Length - 1 Step 2
            m.TenpoList.Add(New CsvTenpo With {.Cd = 店舗数量(intI), .Kosu = 店舗数量(intI + 1)})
        Next
        Return m
    End Function

    <Fact>
    Public Sub Import_WritesOneSlipNumberPerRead_LinesNumberedPerStore()
        準備(61, 4900000006101)
        ' Head store 1 orders 3; the next rows (head quantity 0) are spread over stores 1 and 2, so
        ' store 1's lines reach the writer in two separate slips under the same key.
        Assert.True(frmHacyu.FncCSV読込処理({行(4900000006101, 100, 0, 1, 3), 行(4900000006101, 100, 0, 1, 0, 1, 2, 2, 4),
                                             行(4900000006101, 100, 0, 1, 0, 1, 5)}))
        Assert.Equal("4|4|0", $"{MT.gstrCSV_File_Co}|{MT.gintOK_Co}|{MT.gintNG_Co}")
        Assert.True(frmHacyu.Fnc実行処理())

        Dim denp = gobjCommDB.mintHacyuSEQ_999
        ' The cost comes from the sheet (its column is in the layout), the selling price from the master.
        Assert.Equal(String.Join(",", {"1-1:3.00", "1-2:2.00", "1-3:5.00", "2-1:4.00"}.Select(Function(s) $"{s}:500.00:1100:{denp}:ORDER_T")),
                     TestDb.Scalar("SELECT GROUP_CONCAT(TENPO || '-' || GYO || ':' || KOSU || ':' || DKIN || ':' || UKINS || ':' || DENP" _
                                   & " || ':' || IMPORT_FILE ORDER BY TENPO, GYO) FROM HACYU WHERE KAISYA = 61"))
        Assert.Equal(0L, Convert.ToInt64(TestDb.Scalar("SELECT COUNT(*) FROM TAGTR WHERE KAISYA = 61")))

        Dim dt = frmHacyu.GetReportData()
        Assert.Equal({"1-1", "1-2", "1-3", "2-1"}, dt.Rows.Cast(Of DataRow)().Select(Function(r) $"{r("TENPO")}-{r("GYO")}").ToArray())
        Assert.Equal("ポロシャツ|東京商事", $"{dt.Rows(0)("JAN_NM")}|{dt.Rows(0)("SIIRE_NM")}")
        ' Reading the order layout left the allocation layout's state alone.
        Assert.Equal(Split(frmMain.mXml画面定義.Xmlタイトル, ",")(1).Trim(), ModH0291MH_Main.gHeaderTitle)
    End Sub

    <Fact>
    Public Sub UnknownStoreOrSupplier_IsCountedNg_ListedInTheErrorCsv_AndNotWritten()
        準備(62, 4900000006201)
        Assert.True(frmHacyu.FncCSV読込処理({行(4900000006201, 100, 0, 9, 1), 行(4900000006201, 999, 0, 1, 1), 行(4900000006201, 100, 0, 2, 5)}))
        Assert.Equal("1|2", $"{MT.gintOK_Co}|{MT.gintNG_Co}")
        Assert.True(frmHacyu.Fnc実行処理())

        Assert.Equal("2:5.00", TestDb.Scalar("SELECT GROUP_CONCAT(TENPO || ':' || KOSU) FROM HACYU WHERE KAISYA = 62"))
        Assert.Equal(1, frmHacyu.GetReportData().Rows.Count)
        Dim csvs = frmHacyu.CSV書出()
        Assert.Contains("20250110,9,100,H-1,12,,,,店舗マスタに存在しません(9),", csvs)
        Assert.Contains("20250110,1,999,H-1,12,,,,仕入先マスタに存在しません(999),", csvs)
        Assert.Equal(4, csvs.Count)
    End Sub

    <Fact>
    Public Sub TagNumber_WritesAPriceTagRequestFromTheProductMaster()
        準備(63, 4900000006301)
        Assert.True(frmHacyu.FncCSV読込処理({行(4900000006301, 100, 5, 1, 2), 行(4900000006301, 100, 0, 2, 1)}))
        Assert.True(frmHacyu.Fnc実行処理())

        Assert.Equal($"1|4900000006301|5|2|20250115|ポロシャツ|1200|2.00|新作|{gobjCommDB.mintHacyuSEQ_999}|1|ORDER_T",
                     TestDb.Scalar("SELECT GROUP_CONCAT(TENPO || '|' || JAN || '|' || LABELNO || '|' || TAG_FLAG || '|' || H_DATE || '|' || NAME" _
                                   & " || '|' || TEIKA || '|' || KOSU || '|' || COMMENT || '|' || DENP || '|' || GYO || '|' || IMPORT_FILE)" _
                                   & " FROM TAGTR WHERE KAISYA = 63"))
    End Sub

    <Fact>
    Public Sub FailedSlipWrite_StopsTheRun_AndReturnsFalse()
        準備(64, 4900000006401)
        ' The database refuses company 64's order lines for store 2, which form the first slip.
        TestDb.Exec("DROP TRIGGER IF EXISTS HACYU_T64")
        TestDb.Exec("CREATE TRIGGER HACYU_T64 BEFORE INSERT ON HACYU FOR EACH ROW BEGIN" _
                    & " IF NEW.KAISYA = 64 AND NEW.TENPO = 2 THEN SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'T64'; END IF; END")
        Try
            Assert.True(frmHacyu.FncCSV読込処理({行(4900000006401, 100, 0, 2, 1), 行(4900000006401, 100, 0, 1, 1)}))
            Assert.False(frmHacyu.Fnc実行処理())
        Finally
            TestDb.Exec("DROP TRIGGER IF EXISTS HACYU_T64")
        End Try
        ' The slip still buffered (store 1) is not written after the failure.
        Assert.Equal(0L, Convert.ToInt64(TestDb.Scalar("SELECT COUNT(*) FROM HACYU WHERE KAISYA = 64")))
    End Sub

    <Fact>
    Public Sub LayoutChange_SavesTheEdit_AndKeepsEveryOtherMember()
        準備(65, 4900000006501)
        Dim before = frmHacyu.mXml画面定義
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                tm.Stop()
                                Dim f = Application.OpenForms.OfType(Of H0291MH.H0291MT.FrmH0291MT_変更)().First()
                                Try
                                    ' 発注日付 (row 3): Byte 8 becomes 9.
                                    f.dgv項目.Rows(3).Cells(6).Value = "0009"
                                    f.btn保存.PerformClick()
                                Finally
                                    f.Close()
                                End Try
                            End Sub
        tm.Start()
        Try
            Assert.True(frmHacyu.sub変更())
            Dim saved As H0291MH.H0291MT.mFrmH0291MT.XmlData
            Using objReader As New StreamReader(frmHacyu.mstrXml画面定義_File, frmHacyu.Shift_JIS)
                saved = CType(frmHacyu.serializer.Deserialize(objReader), H0291MH.H0291MT.mFrmH0291MT.XmlData)
            End Using
            before.Xml発注日付 = before.Xml発注日付.Replace(",0008,", ",0009,")
            For Each fld In GetType(H0291MH.H0291MT.mFrmH0291MT.XmlData).GetFields()
                Assert.Equal(fld.Name & "=" & CStr(fld.GetValue(before)), fld.Name & "=" & CStr(fld.GetValue(saved)))
            Next
        Finally
            File.Delete(frmHacyu.mstrXml画面定義_File)
        End Try
    End Sub

End Class
