Imports Oracle.DataAccess.Client

''' <summary>
''' The batch writers clsSYOHN配列 and clsHACY against the MariaDB stand-in, companies 41-49.
''' </summary>
Public Class WriterTests

    ''' <summary>
    ''' The writer runs on the test's connection and transaction, so only the test decides whether
    ''' to commit or roll back.
    ''' </summary>
    Private Shared Function Writer(cnn As OracleConnection, trn As OracleTransaction) As clsSYOHN配列.mclsSYOHN配列
        Return New clsSYOHN配列.mclsSYOHN配列 With {.mcnnMate = cnn, .mtrnOracle = trn, .mobjcommDB = New clsCommDB.mclsCommDB}
    End Function

    ' Fills master row j the way the product import does for a new record.
    Private Shared Sub SetRow(w As clsSYOHN配列.mclsSYOHN配列, j As Integer, kaisya As Integer, tenpo As Integer, cd As Long,
                              nm As String, ukin As Decimal, dkin As Decimal, kosdate As Integer)
        ' Slot j of the writer's parallel arrays is one product row; SETDATE and KOSDATE both take
        ' kosdate, and HENDATE starts at 0.
        w.mintKAISYA(j) = kaisya : w.mintTENPO(j) = tenpo : w.mlngCD(j) = cd
        w.mstrNM(j) = nm : w.mdecUKIN(j) = ukin : w.mdecDKIN(j) = dkin : w.mintBUMON(j) = 10
        w.mintSETDATE(j) = kosdate : w.mintHENDATE(j) = 0 : w.mintDELDATE(j) = 0
        w.mintKOSDATE(j) = kosdate : w.mintKOSTIME(j) = 120000 : w.mintTNMTNO(j) = 3 : w.mstrPGMID(j) = "H1280MTA"
    End Sub

    Private Shared Sub History(w As clsSYOHN配列.mclsSYOHN配列, mode As Integer)
        ' The history fields are single values for the whole batch; PR_TANTO 7 is what the final
        ' query filters on.
        w.mintPR_MODE = mode : w.mintPR_TNMTNO = 3 : w.mlngPR_TANTO = 7 : w.mstrPR_PGMID = "H1280MTA"
        w.mintPR_DATE = 20250102 : w.mintPR_TIME = 90000
    End Sub

    <Fact>
    Public Sub Syohn_InsertThenUpdate_SetsOnlyEnabledColumns_CopyAndHistoryFollow()
        For Each t In {"SYOHN", "SSYOHN", "SYOHNPR"}
            TestDb.Exec($"DELETE FROM {t} WHERE KAISYA = 41")
        Next
        Using cnn = TestDb.Open()
            ' All statements of the test share this one transaction, which is committed once at
            ' the end.
            Dim trn = cnn.BeginTransaction()
            Dim w = Writer(cnn, trn)
            w.SubSyohn配列_Clear()
            ' gintMax is the number of filled slots, here 2 for slots 0 and 1.
            w.SubSyohn配列_ReDim(2)
            SetRow(w, 0, 41, 1, 4900000000011, "シャツ", 100, 60, 20250101)
            SetRow(w, 1, 41, 1, 4900000000012, "パンツ", 300, 150, 20250101)
            w.gintMax = 2
            History(w, 1)
            ' The order is: insert SYOHN, delete the per-store copies, copy SYOHN into SSYOHN,
            ' then copy into SYOHNPR as history. AndAlso stops at the first False.
            Assert.True(w.FncSyohn_InSert配列() AndAlso w.FncSSyohn_Delete配列() AndAlso w.FncSSyohn_InsertSelect配列() _
                        AndAlso w.FncSyohnPR_InsertSelect配列())

            ' Update only the first product: the CSV maps 売価 (slot 34) and nothing else.
            w.SubSyohn配列_Clear()
            ' The second batch is cleared and resized to one slot, so only the first product is
            ' touched.
            w.SubSyohn配列_ReDim(1)
            SetRow(w, 0, 41, 1, 4900000000011, "変更名", 120, 99, 20250102)
            w.gintMax = 1
            ' Only flagged slots are updated: the name 変更名 and cost 99 are ignored, and the price
            ' 120 is written.
            w.mbln有効(34) = True
            History(w, 2)
            Assert.True(w.FncSyohn_UpDate配列() AndAlso w.FncSSyohn_Delete配列() AndAlso w.FncSSyohn_InsertSelect配列() _
                        AndAlso w.FncSyohnPR_InsertSelect配列())
            trn.Commit()
        End Using

        ' Worked result: the name and cost keep シャツ and 60, and the price becomes 120. SETDATE
        ' keeps the first batch's date, while HENDATE and KOSDATE take the second batch's date.
        Assert.Equal("シャツ|120.00|60.00|20250101|20250102|20250102",
                     TestDb.Scalar("SELECT NM || '|' || UKIN || '|' || DKIN || '|' || SETDATE || '|' || HENDATE || '|' || KOSDATE" _
                                   & " FROM SYOHN WHERE KAISYA = 41 AND CD = 4900000000011"))
        ' The second product keeps its 300, so the update matched only the first key; the
        ' per-store copies then sum to 120 + 300 = 420.
        Assert.Equal(300D, CDec(TestDb.Scalar("SELECT UKIN FROM SYOHN WHERE KAISYA = 41 AND CD = 4900000000012")))
        ' The per-store copy is replaced, not doubled, and carries the updated price.
        Assert.Equal("2|420.00", TestDb.Scalar("SELECT COUNT(*) || '|' || SUM(UKIN) FROM SSYOHN WHERE KAISYA = 41"))
        ' Two PR_MODE 1 rows come from the insert batch, and one PR_MODE 2 row carries the updated
        ' 120.
        Assert.Equal("1:2,2:1,2:120.00", TestDb.Scalar(
            "SELECT (SELECT '1:' || COUNT(*) FROM SYOHNPR WHERE KAISYA = 41 AND PR_MODE = 1) || ',2:' ||" _
            & " (SELECT COUNT(*) || ',2:' || MAX(UKIN) FROM SYOHNPR WHERE KAISYA = 41 AND PR_MODE = 2 AND PR_TANTO = 7) FROM DUAL"))
    End Sub

    <Fact>
    Public Sub SSyohn_Ten0_CopiesStoreZeroMasterUnderTheBatchStore()
        TestDb.Exec("DELETE FROM SYOHN WHERE KAISYA = 42")
        TestDb.Exec("DELETE FROM SSYOHN WHERE KAISYA = 42")
        ' A store-0 master row that the Ten0 variant copies from.
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, UKIN) VALUES (42, 0, 4900000000021, '共通', 500)")
        Using cnn = TestDb.Open()
            Dim trn = cnn.BeginTransaction()
            Dim w = Writer(cnn, trn)
            w.SubSyohn配列_Clear()
            w.SubSyohn配列_ReDim(1)
            ' The name and prices in this slot are not used by the Ten0 copy; only its keys and
            ' store 5 matter, as the result shows.
            SetRow(w, 0, 42, 5, 4900000000021, "無視", 0, 0, 20250101)
            w.gintMax = 1
            ' The delete runs first, so the copy replaces any existing SSYOHN row.
            Assert.True(w.FncSSyohn_Delete配列() AndAlso w.FncSSyohn_InsertSelect配列_Ten0())
            trn.Commit()
        End Using
        ' Store 5 comes from the batch, and the name and price come from the store-0 row.
        Assert.Equal("5|共通|500.00", TestDb.Scalar("SELECT TENPO || '|' || NM || '|' || UKIN FROM SSYOHN WHERE KAISYA = 42"))
    End Sub

    <Fact>
    Public Sub FailingRow_ReturnsFalse_AndLeavesTheTransactionToTheCaller()
        TestDb.Exec("DELETE FROM SYOHN WHERE KAISYA = 43")
        Using cnn = TestDb.Open()
            Dim trn = cnn.BeginTransaction()
            Dim w = Writer(cnn, trn)
            w.SubSyohn配列_Clear()
            w.SubSyohn配列_ReDim(2)
            ' The second row repeats the first one's key, so its insert fails.
            SetRow(w, 0, 43, 1, 4900000000031, "一", 100, 50, 20250101)
            SetRow(w, 1, 43, 1, 4900000000031, "二", 100, 50, 20250101)
            w.gintMax = 2
            ' The writer reports failure but neither commits nor rolls back.
            Assert.False(w.FncSyohn_InSert配列())
            ' The first row is still pending in the caller's transaction.
            Using cmd As New OracleCommand("SELECT COUNT(*) FROM SYOHN WHERE KAISYA = 43", cnn)
                ' The count runs inside trn so that it sees the still-uncommitted first row.
                cmd.Transaction = trn
                Assert.Equal(1L, Convert.ToInt64(cmd.ExecuteScalar()))
            End Using
            trn.Rollback()
        End Using
        ' After the caller's rollback, nothing of company 43 remains.
        Assert.Equal(0L, Convert.ToInt64(TestDb.Scalar("SELECT COUNT(*) FROM SYOHN WHERE KAISYA = 43")))
    End Sub

    <Fact>
    Public Sub Tanakan_SelectsEachStoredProductOnce_ForThisTerminal()
        TestDb.Exec("DELETE FROM SYOHN WHERE KAISYA = 44")
        TestDb.Exec("DELETE FROM TANAKAN WHERE KAISYA = 44")
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, BUMON, UKIN) VALUES (44, 1, 4900000000041, 12, 800)")
        ' The same JAN in stores 1 and 2, with different prices.
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, BUMON, UKIN) VALUES (44, 2, 4900000000041, 12, 900)")
        ' A work row left by an earlier run of the same terminal.
        TestDb.Exec("INSERT INTO TANAKAN (KAISYA, TENPO, TNMTNO, TTENPO, TJAN) VALUES (44, 9, 5, 2, 4900000000041)")
        Dim dtb As New DataTable
        ' Keyed by store and code, so the table holds one row per product per store.
        dtb.PrimaryKey = {dtb.Columns.Add("TENPO", GetType(Integer)), dtb.Columns.Add("CD", GetType(Long))}
        For Each c In {"BUMON", "SIIRE", "URITAX"}
            dtb.Columns.Add(c, GetType(Integer))
        Next
        For Each c In {"DKIN", "DKINS", "UKIN", "UKINS"}
            dtb.Columns.Add(c, GetType(Decimal))
        Next
        Using cnn = TestDb.Open()
            Dim trn = cnn.BeginTransaction()
            Dim w = Writer(cnn, trn)
            ' Company 44, store 9 and terminal 5 identify this terminal's work rows;
            ' FncTanakan_Delete clears them first, including the leftover row that points at store
            ' 2.
            w.gintKAISYA = 44 : w.gintTENPO = 9 : w.gintTNMTNO = 5
            Assert.True(w.FncTanakan_Delete())
            ' The same JAN twice in the CSV, store 1 only.
            w.mintKAISYA = {44, 44} : w.mintTENPO = {9, 9} : w.mintTNMTNO = {5, 5} : w.mintTTENPO = {1, 1}
            ' The arrays are parallel; both work rows name the same JAN for target store 1.
            w.mintTBUMON = {0, 0} : w.mlngTJAN = {4900000000041, 4900000000041} : w.mintTYOU = {0, 0} : w.mintTANA = {0, 0}
            w.gintMax = 2
            Assert.True(w.FncTanakan_Insert配列())
            ' One row results, for store 1 only: neither the duplicated work row nor store 2's
            ' product adds a row.
            Assert.True(w.FncSyohn_Select_F1280MTA(dtb))
            trn.Commit()
        End Using
        Dim r = Assert.Single(dtb.Rows.Cast(Of DataRow))
        ' SIIRE reads 0 for a product inserted without a supplier.
        Assert.Equal({1, 12, 0}, {CInt(r("TENPO")), CInt(r("BUMON")), CInt(r("SIIRE"))})
        ' 800 is store 1's price; store 2's 900 is not picked.
        Assert.Equal(800D, CDec(r("UKIN")))
    End Sub

    <Fact>
    Public Sub SyohnH_Update_UsesSlots4To9ForTheOrderingColumns()
        TestDb.Exec("DELETE FROM SYOHNH WHERE KAISYA = 45")
        Using cnn = TestDb.Open()
            Dim trn = cnn.BeginTransaction()
            Dim w = Writer(cnn, trn)
            ' Pass 1 inserts, and pass 2 updates the same key with doubled values.
            For Each pass In {1, 2}
                w.SubSyohn配列_ClearSyohnH()
                w.SubSyohn配列_RedimSyohnH(1)
                w.mintKAISYA(0) = 45 : w.mintTENPO(0) = 1 : w.mlngCD(0) = 4900000000051
                ' Pass 1 writes HKUBN 1, HATEN 10 and HALOT 6; pass 2 writes 2, 20 and 12.
                w.mintHKUBN(0) = pass : w.mintHATEN(0) = 10 * pass : w.mdecHALOT(0) = 6 * pass
                w.mintKOSDATE(0) = 20250100 + pass : w.mintSETDATE(0) = 20250101 : w.mstrPGMID(0) = "H1280MTA"
                w.gintMax = 1
                If pass = 1 Then
                    Assert.True(w.FncSyohnH_Insert配列())
                Else
                    w.mbln有効(5) = True ' 発注点 (HATEN) only
                    Assert.True(w.FncSyohnH_Update配列())
                End If
            Next
            trn.Commit()
        End Using
        ' Worked result: only HATEN takes pass 2's 20, while HKUBN and HALOT keep 1 and 6. SETDATE
        ' stays as inserted, and HENDATE takes pass 2's KOSDATE.
        Assert.Equal("1|20|6.00|20250101|20250102", TestDb.Scalar(
            "SELECT HKUBN || '|' || HATEN || '|' || HALOT || '|' || SETDATE || '|' || HENDATE FROM SYOHNH WHERE KAISYA = 45"))
    End Sub

    ' A slip of two lines of store 3; line gyo asks for a price tag when tagNo > 0.
    Private Shared Function Line(gyo As Integer, tagNo As Integer, file As String) As clsHACY.ClsHACY.HACYU_MEISAI
        Dim m As New clsHACY.ClsHACY.HACYU_MEISAI
        m.intGYO = gyo : m.intLine = gyo : m.lngJAN = 4900000000060 + gyo : m.intBUMON = 12 : m.decKOSU = 4
        m.decSDKIN = 500 : m.decUKIN = 980 : m.strMEMO1 = "入荷後陳列" : m.strHINBAN = "AB-1" : m.strImportFile = file
        If tagNo > 0 Then
            ' Tag fields are set only when tagNo > 0, and only such a line is expected in TAGTR.
            m.intTAG_Flag = 2 : m.intLABELNO = tagNo : m.strBumonNm = "衣料" : m.decTAGKOSU = 4
            m.strNAME = "シャツ" : m.decTAGTEIKA = 1200 : m.intTagHDate = 20250301
        End If
        Return m
    End Function

    Friend Shared Function WriteSlip(cnn As OracleConnection, kaisya As Integer, denp As Integer,
                                     ParamArray lines As clsHACY.ClsHACY.HACYU_MEISAI()) As Boolean
        ' With gblnTagHDate set, the tag row's H_DATE comes from intTagHDate, as the tag check
        ' expects.
        Dim h As New clsHACY.ClsHACY With {.mcnnMate = cnn, .mobjcommDB = New clsCommDB.mclsCommDB, .mintKaisya = kaisya,
                                           .mstrPGMID = "H0291MH", .mintTNMTNO = 3, .gblnTagHDate = True}
        h.mudtKey.intKAISYA = kaisya : h.mudtKey.intS_DATE = 20250215 : h.mudtKey.intTENPO = 3
        h.mudtKey.intKUBN = 1 : h.mudtKey.intSIIRE = 500 : h.mudtKey.intDENP = denp
        ' Element 0 is blank and the lines fill 1..n, so mintM_udt_Max = n is the last line index;
        ' with no lines it is -1.
        h.mudtM = {New clsHACY.ClsHACY.HACYU_MEISAI}.Concat(lines).ToArray()
        h.mintM_udt_Max = lines.Length
        If lines.Length = 0 Then h.mintM_udt_Max = -1
        Return h.FncHACYU_OverwriteS()
    End Function

    <Fact>
    Public Sub Slip_WritesHacyuLinesAndATagRequest_AndARepeatedKeyKeepsEarlierLines()
        TestDb.Exec("DELETE FROM HACYU WHERE KAISYA = 46")
        TestDb.Exec("DELETE FROM TAGTR WHERE KAISYA = 46")
        Using cnn = TestDb.Open()
            Assert.True(WriteSlip(cnn, 46, 777))
            Assert.True(WriteSlip(cnn, 46, 777, Line(1, 0, "F46"), Line(2, 5, "F46")))
            ' The same key again later in the run (interleaved stores) adds its line.
            Assert.True(WriteSlip(cnn, 46, 777, Line(3, 0, "F46")))
        End Using
        Assert.Equal("3|6|F46", TestDb.Scalar(
            "SELECT COUNT(*) || '|' || SUM(GYO) || '|' || MAX(IMPORT_FILE)" _
            & " FROM HACYU WHERE KAISYA = 46 AND DENP = 777 AND TENPO = 3 AND SIIRE = 500"))
        Assert.Equal("2|4900000000062|5|20250301|衣料|シャツ|1200|4.00|入荷後陳列|F46", TestDb.Scalar(
            "SELECT GYO || '|' || JAN || '|' || LABELNO || '|' || H_DATE || '|' || BUMON_NM || '|' || NAME || '|' || TEIKA" _
            & " || '|' || KOSU || '|' || COMMENT || '|' || IMPORT_FILE FROM TAGTR WHERE KAISYA = 46"))
    End Sub

    <Fact>
    Public Sub CsvDao_FindsAndDeletesTheSlipRowsOfOneImportFileOnly()
        TestDb.Exec("DELETE FROM HACYU WHERE KAISYA = 47")
        TestDb.Exec("DELETE FROM TAGTR WHERE KAISYA = 47")
        TestDb.Exec("DELETE FROM HAIBN_M2 WHERE KAISYA = 47")
        Using cnn = TestDb.Open()
            Assert.True(WriteSlip(cnn, 47, 801, Line(1, 5, "F47")))
            ' Two slips that differ in import file and slip number, each with a tag line.
            Assert.True(WriteSlip(cnn, 47, 802, Line(1, 5, "G47")))
            ' The test sets the module connection and company before creating CsvDao, and the
            ' DAO's lookups are expected to run on them.
            ModH0291MH_Main.gobjCommDB.mcnnMate = cnn
            ModH0291MH_Main.gintIni会社 = 47
            Dim dao As New CsvDao()
            Assert.True(dao.ExistsImportFile("F47"))
            ' Deleting F47 leaves G47's slip and tag row, hence one HACYU row and one TAGTR row.
            dao.DeleteImportFile("F47")
            Assert.False(dao.ExistsImportFile("F47"))
            Assert.True(dao.ExistsImportFile("G47"))
        End Using
        Assert.Equal("1|1", TestDb.Scalar("SELECT (SELECT COUNT(*) FROM HACYU WHERE KAISYA = 47) || '|' ||" _
                                          & " (SELECT COUNT(*) FROM TAGTR WHERE KAISYA = 47) FROM DUAL"))
    End Sub
End Class
