Imports System.Reflection
Imports System.Windows.Forms
Imports PCI = ProductCsvImport.ModH1280MTA_Main
Imports MT = H0291MH.H0291MT.ModH0291MT_Main

''' <summary>
''' The main window's jobs through its own code: Load and Shown as the program runs them, the read
''' just below F11's file dialog (ReadCsv), and F12 and F3 through the key panel. Company 81 gets a
''' copy of the shop data for a start (company 1).
''' </summary>
Public Class MainFormTests
    Private Const C As Integer = 81
    Private ReadOnly frm As mFrmH0291MH = TestDb.StartMain()
    Private ReadOnly strOK As String = IO.Path.Combine(IO.Path.GetTempPath(), "h0291mh_ok_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly strSheet As String

    Public Sub New()
        For Each t In {"HACYU", "TAGTR", "HAIBN_M2", "SYOHN", "SSYOHN", "SYOHNPR", "SYOHNH", "LASTSIIRE", "HINBAN",
                       "TENPO", "TANTO", "BUMON", "MAKER", "SIIRE", "CLASS", "TAXMF", "SYSTM", "SNAME"}
            TestDb.Exec($"DELETE FROM {t} WHERE KAISYA = {C}")
        Next
        For Each t In {"TENPO", "TANTO", "BUMON", "MAKER", "SIIRE", "CLASS", "TAXMF", "SYSTM", "SNAME"}
            Dim cols = String.Join(",", TestDb.Scalar($"SELECT GROUP_CONCAT(COLUMN_NAME ORDER BY ORDINAL_POSITION) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = '{t.ToLower()}' AND COLUMN_NAME <> 'KAISYA'").ToString())
            TestDb.Exec($"INSERT INTO {t} (KAISYA,{cols}) SELECT {C},{cols} FROM {t} WHERE KAISYA = 1")
        Next
        ' The result CSV goes to the OK folder under the sheet's own name, so the sheet is read from elsewhere.
        strSheet = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(strOK, "in")).FullName, "201_1_20261215.CSV")
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "201_1_20261215.CSV"), strSheet)

        gintIni会社 = C
        For Each dtb In {gdtbTenpo, gdtbBumon, gdtbMaker, gdtbClass, gdtbSiire, gdtbHinban, gdtbTanto, gdtbSname, gdtbTax, gdtbSyohn, gdtbSyohnH}
            dtb.Reset()
        Next
        syohnCache.Clear() : siireCache.Clear() : bumonCache.Clear()
        TestDb.CallMain(frm, "FrmH0291MH_Shown", frm, EventArgs.Empty)
        gstrOKFile = strOK
    End Sub

    ' What F11 does once the file is chosen.
    Private Sub 読込(Optional blnRegistered As Boolean = False)
        GetType(mFrmH0291MH).GetProperty("ReadFile", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, strSheet)
        GetType(mFrmH0291MH).GetField("_IsRegisteredFile", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, blnRegistered)
        TestDb.CallMain(frm, "ReadCsv")
    End Sub

    Private Function 件数(strSql As String) As Long
        Return Convert.ToInt64(TestDb.Scalar(strSql))
    End Function

    <Fact>
    Public Sub Read_CountsEachImporter()
        読込()

        ' Two products pass, the unknown department fails; its row makes no order or allocation.
        Assert.Equal("3|2|1", $"{PCI.gstrCSV_File_Co}|{PCI.gintOK_Co}|{PCI.gintNG_Co}")
        ' Row 1 orders for the head store; row 2 for stores 2 and 3.
        Assert.Equal("3|3|0", $"{MT.gstrCSV_File_Co}|{MT.gintOK_Co}|{MT.gintNG_Co}")
        ' Row 1's head quantity is allocated to stores 2 and 3.
        Assert.Equal("2|2|0", $"{gstrCSV_File_Co}|{gintOK_Co}|{gintNG_Co}")
    End Sub

    <Fact>
    Public Sub Execute_WritesAllTables_ResultFiles_AndReimportReplacesRows()
        読込()
        frm.CntFP.mcntFPintF_FUNC(12) = True
        frm.CntFP.cntFkey_Down_Chk(12)

        Assert.Equal(2L, 件数($"SELECT COUNT(DISTINCT CD) FROM SYOHN WHERE KAISYA = {C} AND CD BETWEEN 4912300000000 AND 4912399999999"))
        Assert.Equal(3L, 件数($"SELECT COUNT(*) FROM HACYU WHERE KAISYA = {C} AND IMPORT_FILE = '201_1_20261215'"))
        Assert.Equal("2:6,3:4", TestDb.Scalar($"SELECT GROUP_CONCAT(TENPO || ':' || KOSU ORDER BY TENPO) FROM HAIBN_M2 WHERE KAISYA = {C}"))
        Assert.True(IO.File.Exists(IO.Path.Combine(strOK, "201_1_20261215.pdf")))
        Assert.Contains("Ｔシャツ", IO.File.ReadAllText(IO.Path.Combine(strOK, "201_1_20261215.CSV"), Text.Encoding.GetEncoding("Shift_JIS")))

        ' The same file again, after the user agreed to replace it: the earlier rows go, the new
        ' rows carry the new slip number.
        Dim denp = gobjCommDB.mintHacyuSEQ_999
        読込(True)
        frm.CntFP.mcntFPintF_FUNC(12) = True
        frm.CntFP.cntFkey_Down_Chk(12)
        Assert.Equal($"3:{denp + 1}", TestDb.Scalar($"SELECT COUNT(*) || ':' || MIN(DENP) FROM HACYU WHERE KAISYA = {C}"))
        Assert.Equal(2L, 件数($"SELECT COUNT(*) FROM HAIBN_M2 WHERE KAISYA = {C}"))
        Assert.Equal(2L, 件数($"SELECT COUNT(DISTINCT CD) FROM SYOHN WHERE KAISYA = {C}"))
    End Sub

    <Fact>
    Public Sub Cancel_ResetsTheScreenAfterARead()
        読込()
        frm.CntFP.mcntFPintF_FUNC(3) = True
        frm.txtLABELNO.Enabled = False
        frm.CntFP.cntFkey_Down_Chk(3)
        Assert.Equal("", frm.txtRead_File.Text)
        Assert.True(frm.txtLABELNO.Enabled)
    End Sub

    <Fact>
    Public Sub Allocation_UnknownStoreIsRejected()
        Dim m As New CsvModel With {.Jan = 4912300000016, .Siire = 201, .Total = 3, .ImportFile = "X",
            .TenpoList = New CsvTenpoCollection From {New CsvTenpo With {.Cd = 1, .Kosu = 3, .HDenp = 5}, New CsvTenpo With {.Cd = 9, .Kosu = 3}}}
        frm.FncCSV読込処理({m})
        Assert.Equal("1|0|1", $"{gstrCSV_File_Co}|{gintOK_Co}|{gintNG_Co}")
        Assert.Contains("店舗", gudtHAIBN(1).mstrErr)
    End Sub

    <Fact>
    Public Sub MasterLoad_FirstQueryFailing_ReturnsFalse()
        ' A new window has no reader yet when its first master query fails.
        Dim frmNew = TestDb.StartMain()
        Assert.False(TestDb.CallMain(frmNew, "FncSQL_Read_Exec_Table", "SELECT CD FROM NO_SUCH_TABLE", New DataTable))
    End Sub
End Class
