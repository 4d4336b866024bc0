Imports Oracle.DataAccess.Client

''' <summary>
''' The master classes (src/Common/cls*.vb) against the MariaDB stand-in, companies 21-25.
''' </summary>
Public Class MasterTests

    ''' <summary>
    ''' Only the given company's rows are removed, so each test starts from empty tables for its own
    ''' company without touching any other.
    ''' </summary>
    Private Shared Sub Clear(kaisya As Integer, ParamArray tables() As String)
        For Each t In tables
            TestDb.Exec($"DELETE FROM {t} WHERE KAISYA = {kaisya}")
        Next
    End Sub

    ' A table keyed the way the main form's SubDataTable_* keys it.
    Private Shared Function Keyed(ParamArray keys() As Object) As DataTable
        ' Arguments alternate between a column name and its type. Each pair becomes a column, and
        ' all the columns together form the primary key, so Rows.Find works after the fill. For
        ' example, Keyed("MAKER", Integer, "HINBAN", String) gives a two-part key searched with
        ' {9, "AB-1"}. An odd argument count fails on keys(i + 1).
        Dim dtb As New DataTable
        Dim cols As New List(Of DataColumn)
        For i = 0 To keys.Length - 1 Step 2
            cols.Add(dtb.Columns.Add(CStr(keys(i)), CType(keys(i + 1), Type)))
        Next
        dtb.PrimaryKey = cols.ToArray()
        Return dtb
    End Function

    <Fact>
    Public Sub DataTableFills_LoadTheCompanysRowsUnderTheMainFormsKeys_WithNamesTrimmed()
        ' Company 22 is cleared as well because its store 3 must exist to show that the fill
        ' leaves other companies out.
        Clear(21, "TENPO", "MAKER", "CLASS", "SIIRE", "TANTO", "HINBAN", "SNAME")
        Clear(22, "TENPO")
        TestDb.Exec("INSERT INTO TENPO (KAISYA, CD, NM) VALUES (21, 1, '本店  '), (21, 2, NULL), (22, 3, '他社')")
        TestDb.Exec("INSERT INTO MAKER (KAISYA, CD, NM) VALUES (21, 123456789, 'メーカーA')")
        TestDb.Exec("INSERT INTO CLASS (KAISYA, CD, NM) VALUES (21, 7, '分類7')")
        TestDb.Exec("INSERT INTO SIIRE (KAISYA, CD, NM) VALUES (21, 500, '仕入先 ')")
        TestDb.Exec("INSERT INTO TANTO (KAISYA, CD, NM) VALUES (21, 12345, '山田')")
        TestDb.Exec("INSERT INTO HINBAN (KAISYA, MAKER, HINBAN, NM) VALUES (21, 9, 'AB-1', '品番名')")
        TestDb.Exec("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM) VALUES (21, 8, 3, ' 赤 '), (21, 6, 3, 'M')")

        ' Each master class gets the same open connection, a shared mclsCommDB and the company
        ' through its fields, and fncSQL_DataTable_Index_Get then fills the caller's pre-keyed
        ' table.
        Using cnn = TestDb.Open()
            Dim cmn As New clsCommDB.mclsCommDB
            Dim tenpo = Keyed("CD", GetType(Integer))
            Dim clsTenpo As New clsTENPO.mclsTENPO With {.mcnnMate = cnn, .mobjcommDB = cmn, .mintKAISYA = 21}
            Assert.True(clsTenpo.fncSQL_DataTable_Index_Get(tenpo))
            ' Only company 21; NM trimmed; a NULL name stays empty.
            Assert.Equal({1, 2}, tenpo.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("CD"))).ToArray())
            Assert.Equal("本店", tenpo.Rows.Find(1)("NM"))
            Assert.Equal("", tenpo.Rows.Find(2)("NM").ToString())
            Assert.Null(tenpo.Rows.Find(3))

            Dim maker = Keyed("CD", GetType(Integer))
            Dim clsMaker As New clsMAKER.mclsMAKER With {.mcnnMate = cnn, .mobjcommDB = cmn, .mintKaisya = 21}
            clsMaker.fncSQL_DataTable_Index_Get(maker)
            Assert.Equal("メーカーA", maker.Rows.Find(123456789)("NM"))

            Dim bunrui = Keyed("CD", GetType(Integer))
            Dim clsClass As New clsCLASS.mclsCLASS With {.mcnnMate = cnn, .mobjcommDB = cmn, .mintKaisya = 21}
            clsClass.fncSQL_DataTable_Index_Get(bunrui)
            Assert.Equal("分類7", bunrui.Rows.Find(7)("NM"))

            Dim siire = Keyed("CD", GetType(Integer))
            Dim clsSiire As New clsSIIRE.mclsSIIRE With {.mcnnMate = cnn, .mobjcommDB = cmn, .mintKAISYA = 21}
            clsSiire.fncSQL_DataTable_Index_Get(siire)
            Assert.Equal("仕入先", siire.Rows.Find(500)("NM"))
            Assert.Null(siire.Rows.Find(501))

            ' Staff codes are keyed as Long, so Find is called with 12345L to match the column
            ' type.
            Dim tanto = Keyed("CD", GetType(Long))
            Dim clsTanto As New clsTANTO.mclsTANTO With {.mcnnMate = cnn, .mobjcommDB = cmn, .mintKAISYA = 21}
            clsTanto.fncSQL_DataTable_Index_Get(tanto)
            Assert.Equal("山田", tanto.Rows.Find(12345L)("NM"))

            Dim hinban = Keyed("MAKER", GetType(Integer), "HINBAN", GetType(String))
            Dim clsHinban As New clsHINBAN.mclsHINBAN With {.mcnnMate = cnn, .mobjcommDB = cmn, .mintKAISYA = 21}
            clsHinban.fncSQL_DataTable_Index_Get(hinban)
            ' The two-part key tells makers apart: "AB-1" is found under maker 9 and not under
            ' maker 8.
            Assert.NotNull(hinban.Rows.Find(New Object() {9, "AB-1"}))
            Assert.Null(hinban.Rows.Find(New Object() {8, "AB-1"}))
            ' The product import adds rows carrying only the two keys.
            Dim dr = hinban.NewRow() : dr("MAKER") = 8 : dr("HINBAN") = "X" : hinban.Rows.Add(dr)

            ' The key columns are named Main and Sub, yet Find by (8, 3) and (6, 3) reaches the
            ' filled rows. ' 赤 ' comes back with its spaces removed on both sides.
            Dim sname = Keyed("Main", GetType(Integer), "Sub", GetType(Integer))
            Dim clsSname As New clsSNAME.mclsSNAME With {.mcnnMate = cnn, .mobjcommDB = cmn, .mintKaisya = 21}
            clsSname.fncSQL_DataTable_Index_Get(sname)
            Assert.Equal("赤", sname.Rows.Find(New Object() {8, 3})("NM"))
            Assert.Equal("M", sname.Rows.Find(New Object() {6, 3})("NM"))
            Assert.Null(sname.Rows.Find(New Object() {8, 4}))
        End Using
    End Sub

    <Fact>
    Public Sub RowLookups_FillTheRecordWhenFound_AndReturnFalseOtherwise()
        Clear(22, "SYSTM", "SNAME", "BUMON", "SIIRE", "SYOHN")
        TestDb.Exec("INSERT INTO SYSTM (KAISYA, HASU, HADENGYO) VALUES (22, 2, 30)")
        TestDb.Exec("INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1, VALUE2) VALUES (22, 999, 284, 'x', 1, 3)")
        TestDb.Exec("INSERT INTO BUMON (KAISYA, CD, SIRTAX, BUDUMIP, BUDUMIKIN) VALUES (22, 10, 2, 8.5, 40)")
        TestDb.Exec("INSERT INTO SIIRE (KAISYA, CD, CYOUAI, HAHOU) VALUES (22, 500, 7, 4)")
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, NM, MAKER, BUMON, HINBAN, COLOR, SIIRE, TANTO, UKIN, DKINS, TEIKA)" _
                    & " VALUES (22, 0, 4900000000011, 'シャツ ', 9, 10, 'AB-1 ', NULL, 500, 12345, 1000, 550, 1200)")

        Using cnn = TestDb.Open()
            Dim cmn As New clsCommDB.mclsCommDB

            ' Each lookup takes its key from element 0 of the record array, writes the found
            ' columns back into that same element, and returns False when no row matches.
            Dim systm As New clsSYSTM.mclsSYSTM With {.mcnnMate = cnn, .mobjcommDB = cmn}
            ' Clear_All resets the record before the company is set. Company 23, which has no row,
            ' then returns False.
            systm.subシステム_Clear_All()
            systm.mudtSYSTM(0).mintKAISYA = 22
            Assert.True(systm.fncシステム_get())
            Assert.Equal({2, 30}, {systm.mudtSYSTM(0).mintHASU, systm.mudtSYSTM(0).mintHADENGYO})
            systm.mudtSYSTM(0).mintKAISYA = 23
            Assert.False(systm.fncシステム_get())

            ' The main form reuses mudtSNAME(0) without clearing it.
            Dim sname As New clsSNAME.mclsSNAME With {.mcnnMate = cnn, .mobjcommDB = cmn}
            sname.mudtSNAME(0).mintKAISYA = 22 : sname.mudtSNAME(0).mintMAIN = 999 : sname.mudtSNAME(0).mlngSUB = 284
            Assert.True(sname.fncその他名_get())
            Assert.Equal({1D, 3D}, {sname.mudtSNAME(0).mdecVALUE1, sname.mudtSNAME(0).mdecVALUE2})
            ' Only the sub code changes, and the miss on 40 returns False.
            sname.mudtSNAME(0).mlngSUB = 40
            Assert.False(sname.fncその他名_get())

            Dim bumon As New clsBUMON.mclsBUMON With {.mcnnMate = cnn, .mobjcommDB = cmn}
            ' The array is replaced by a one-element array before the keys are set.
            ' sub部門_Clear_All later resets it for the miss on department 11.
            bumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
            bumon.mudtBUMON(0).mintKAISYA = 22 : bumon.mudtBUMON(0).mintCD = 10
            Assert.True(bumon.fnc部門_get())
            Assert.Equal(2, bumon.mudtBUMON(0).mintSIRTAX)
            Assert.Equal({8.5D, 40D}, {bumon.mudtBUMON(0).mdecBUDUMIP, bumon.mudtBUMON(0).mdecBUDUMIKIN})
            bumon.sub部門_Clear_All()
            bumon.mudtBUMON(0).mintKAISYA = 22 : bumon.mudtBUMON(0).mintCD = 11
            Assert.False(bumon.fnc部門_get())

            Dim siire As New clsSIIRE.mclsSIIRE With {.mcnnMate = cnn, .mobjcommDB = cmn}
            siire.sub_Clear_All()
            siire.mudtSIIRE(0).mintKAISYA = 22 : siire.mudtSIIRE(0).mintCD = 500
            Assert.True(siire.fnc仕入先_get())
            Assert.Equal({7, 4}, {siire.mudtSIIRE(0).mintCYOUAI, siire.mudtSIIRE(0).mintHAHOU})
            siire.sub_Clear_All()
            siire.mudtSIIRE(0).mintKAISYA = 22 : siire.mudtSIIRE(0).mintCD = 501
            Assert.False(siire.fnc仕入先_get())
            ' The miss does not fill HAHOU; it still reads the 0 left by sub_Clear_All.
            Assert.Equal(0, siire.mudtSIIRE(0).mintHAHOU)

            ' The order import looks in the row's store first and then in store 0.
            Dim syohn As New clsSYOHN.mclsSYOHN With {.mcnnMate = cnn, .mobjcommDB = cmn}
            syohn.sub商品_Clear_All()
            syohn.mudtSYOHN(0).mintKAISYA = 22 : syohn.mudtSYOHN(0).mintTENPO = 5 : syohn.mudtSYOHN(0).mlngCD = 4900000000011
            ' The product sits only in store 0, so store 5 misses and store 0 hits. The lookup
            ' itself does not fall back to store 0.
            Assert.False(syohn.fnc商品_get())
            syohn.mudtSYOHN(0).mintTENPO = 0
            Assert.True(syohn.fnc商品_get())
            With syohn.mudtSYOHN(0)
                ' Trailing spaces of NM and HINBAN are dropped, the NULL COLOR reads as an empty
                ' string, and DKIN, which is not set in the inserted row, reads as 0.
                Assert.Equal("シャツ|AB-1||9|10|500|12345", $"{ .mstrNM}|{ .mstrHINBAN}|{ .mstrCOLOR}|{ .mintMAKER}|{ .mintBUMON}|{ .mintSIIRE}|{ .mlngTANTO}")
                Assert.Equal({1000D, 550D, 1200D, 0D}, { .mdecUKIN, .mdecDKINS, .mdecTEIKA, .mdecDKIN})
            End With
        End Using
    End Sub

    <Fact>
    Public Sub TantoCheck_GivesNameLevelAndPassword_ZeroWhenNone_FalseWhenUnknown()
        Clear(23, "TANTO")
        TestDb.Exec("INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, TLEVEL) VALUES (23, 1, '管理者', 4321, 9), (23, 2, '一般 ', NULL, 1)")
        Using cnn = TestDb.Open()
            Dim tanto As New clsTANTO.mclsTANTO With {.mcnnMate = cnn, .mobjcommDB = New clsCommDB.mclsCommDB, .mintKAISYA = 23}
            tanto.mlngCD = 1
            ' Each check reads mlngCD and fills the name, password and level. A NULL password
            ' reads as 0 and the name comes back trimmed, while an unknown code returns False.
            Assert.True(tanto.fncTANTO_Check())
            Assert.Equal("管理者|4321|9", $"{tanto.mstrTANTO_Name}|{tanto.mintPassWord}|{tanto.mintLevel}")
            tanto.mlngCD = 2
            Assert.True(tanto.fncTANTO_Check())
            Assert.Equal("一般|0|1", $"{tanto.mstrTANTO_Name}|{tanto.mintPassWord}|{tanto.mintLevel}")
            tanto.mlngCD = 3
            Assert.False(tanto.fncTANTO_Check())
            Assert.Equal(0, tanto.mintPassWord)
        End Using
    End Sub

    <Fact>
    Public Sub ProductImportChecks_ExistingJanInAnyStore_AndSameHinbanColorSizePriceSearch()
        Clear(24, "SYOHN")
        ' Both rows are in store 3 and share maker, department, hinban, cost and price. They
        ' differ only in colour (NULL versus '') and size ('M ' versus 'M').
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD, MAKER, BUMON, HINBAN, COLOR, SSIZE, DKIN, UKINS) VALUES" _
                    & " (24, 3, 4912300000016, 9, 10, 'AB-1', NULL, 'M ', 500, 1100)," _
                    & " (24, 3, 4912300000009, 9, 10, 'AB-1', '', 'M', 500, 1100)")
        Using cnn = TestDb.Open()
            Dim syohn As New clsSYOHN.mclsSYOHN With {.mcnnMate = cnn, .mobjcommDB = New clsCommDB.mclsCommDB}
            ' The import asks with store 0; the product exists only in store 3.
            syohn.mintKaisya = 24 : syohn.mintTenpo = 0 : syohn.mlngCd = 4912300000016
            Assert.True(syohn.fncSyohn_Check_All())
            syohn.mlngCd = 4912300000023
            Assert.False(syohn.fncSyohn_Check_All())

            ' A blank colour matches both NULL and ''; the smallest JAN wins.
            syohn.sub商品_Clear_All()
            ' The arguments match maker 9, department 10, hinban, colour, size, cost 500 and price
            ' 1100, followed by the lowest and highest JAN accepted. In the range 4912300000010 to
            ' 4912300000099 only 4912300000016 remains, and its size 'M ' still matches "M".
            Assert.True(syohn.Fnc品番カラーサイズ_検索(9, 10, "AB-1", "", "M", 500, 1100, 0, 99999999999999))
            Assert.Equal(4912300000009, syohn.mudtSYOHN(0).mlngCD)
            Assert.True(syohn.Fnc品番カラーサイズ_検索(9, 10, "AB-1", Nothing, "M", 500, 1100, 4912300000010, 4912300000099))
            Assert.Equal(4912300000016, syohn.mudtSYOHN(0).mlngCD)
            Assert.False(syohn.Fnc品番カラーサイズ_検索(9, 10, "AB-1", "", "M", 500, 1200, 0, 99999999999999))
            Assert.False(syohn.Fnc品番カラーサイズ_検索(9, 10, "AB-1", "", "L", 500, 1100, 0, 99999999999999))
        End Using
    End Sub

    <Fact>
    Public Sub AutoJan_SkipsCodesInSyohn_AndNeverRepeatsACodeWithinTheRun()
        Clear(25, "SYOHN")
        ' 4912300000009 is the first valid code under prefix 49123; it is taken.
        TestDb.Exec("INSERT INTO SYOHN (KAISYA, TENPO, CD) VALUES (25, 1, 4912300000009)")
        Using cnn = TestDb.Open()
            Dim syohn As New clsSYOHN.mclsSYOHN With {.mcnnMate = cnn, .mobjcommDB = New clsCommDB.mclsCommDB, .mintKaisya = 25}
            ' 4912300000009 is taken, so 4912300000016 comes next. Each step adds 1 to the twelfth
            ' digit, which has weight 3, so the check digit falls by 3 and the code rises by 7:
            ' 09, 16, 23, 30.
            Assert.Equal(4912300000016, syohn.FncAuto_JAN_Get(4912300000000, 4912399999999))
            ' Nothing is written before execution, so the same range must not give the same code.
            Assert.Equal(4912300000023, syohn.FncAuto_JAN_Get(4912300000000, 4912399999999))
            ' The in-store head form covers the same 13-digit range and shares the run's memory.
            Assert.Equal(4912300000030, syohn.FncAuto_JAN_Get(49123))
            ' A range with no free valid code gives 0.
            Assert.Equal(0L, syohn.FncAuto_JAN_Get(4912300000001, 4912300000008))
        End Using
    End Sub

End Class
