Imports System.Text
Imports Oracle.DataAccess.Client

''' <summary>
''' Each test builds its own mclsCommDB on a program folder in mstrPATH and calls pfc共通開始 first.
''' Tests that use the database then call pfcDBOpen and close mcnnMate themselves, except the
''' settings test, which expects psb共通終了 to close it.
''' </summary>
Public Class CommDBTests

    ' A copy of the shipped INI folder (settings and messages) in a fresh temp folder, used as the
    ' program folder, so settings written back never touch the shipped file.
    Private Shared Function StartedFromCopy() As clsCommDB.mclsCommDB
        Dim dir = Path.Combine(Path.GetTempPath(), "commdb_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "INI"))
        For Each f In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI"))
            File.Copy(f, Path.Combine(dir, "INI", Path.GetFileName(f)))
        Next
        Dim db As New clsCommDB.mclsCommDB With {.mstrPATH = dir}
        Assert.True(db.pfc共通開始(Nothing))
        ' The log path is set only after pfc共通開始 has succeeded, so that the log output of later
        ' calls goes into the temp folder, where the failure tests read it back.
        db.Xml初期設定.XmlLOG_PATH = Path.Combine(dir, "log")
        Return db
    End Function

    <Fact>
    Public Sub ShippedSettings_OpenDatabase_AndReadSysdate()
        ' Reading the shipped folder in place is only done where psb共通終了 is never called, since
        ' that call writes settings back.
        Dim db As New clsCommDB.mclsCommDB With {.mstrPATH = AppDomain.CurrentDomain.BaseDirectory}
        Assert.True(db.pfc共通開始(Nothing))
        Assert.Equal(1, CInt(db.Xml初期設定.Xml会社))
        Assert.Equal(0, db.gintSYS_TYPE)

        Assert.True(db.pfcDBOpen())
        Assert.Equal(ConnectionState.Open, db.mcnnMate.State)
        Assert.True(db.pfcGetSysdate())
        ' The expected date and time are read from the database clock, not the test machine's
        ' clock, because pfcGetSysdate reads the same clock.
        Dim now = CDate(TestDb.Scalar("SELECT SYSDATE FROM DUAL"))
        Assert.Equal(CInt(now.ToString("yyyyMMdd")), db.mintSYSDATE)
        ' The value must lie in a five-second window ending at the later query. For example, if
        ' that query gives 10:15:03, the allowed range is 101458 to 101503.
        Assert.InRange(db.mintSYSDATE_Time, CInt(now.AddSeconds(-5).ToString("HHmmss")), CInt(now.ToString("HHmmss")))
        db.mcnnMate.Close()
    End Sub

    <Fact>
    Public Sub StartAndOpen_FailureIsReportedNotThrown()
        ' A fresh GUID names a folder that does not exist, so there is no INI folder to start
        ' from.
        Dim missing As New clsCommDB.mclsCommDB With {.mstrPATH = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))}
        Assert.False(missing.pfc共通開始(Nothing))

        Dim db = StartedFromCopy()
        ' Port 1 refuses the connection, so pfcDBOpen must report False instead of throwing, and
        ' write an ERR line to the log.
        db.Xml初期設定.Xmlオラクル = "Server=127.0.0.1;Port=1;Database=h0291mh;User ID=mate;Password=mate"
        Assert.False(db.pfcDBOpen())
        Assert.Contains("ERR clsCommDB", File.ReadAllText(Path.Combine(db.Xml初期設定.XmlLOG_PATH, db.Xml初期設定.XmlLOG)))
    End Sub

    <Fact>
    Public Sub SlipSequence_Advances()
        Dim db = StartedFromCopy()
        Assert.True(db.pfcDBOpen())
        Assert.True(db.pfcGetHacyuSEQ_999())
        Dim first = db.mintHacyuSEQ_999
        Assert.True(db.pfcGetHacyuSEQ_999())
        ' Only a strict increase is required, not a step of exactly one.
        Assert.True(db.mintHacyuSEQ_999 > first)
        db.mcnnMate.Close()
    End Sub

    <Fact>
    Public Sub GetMsg_FillsBothTexts_OrReturnsFalseWhenOneIsMissing()
        Dim db = StartedFromCopy()
        Assert.True(db.FncGET_MSG(26, 27))
        Assert.Equal("ＣＳＶ書出し中です。", db.mstrMsg_1)
        Assert.Equal("ＣＳＶ書込み終了", db.mstrMsg_2)

        ' Message 99 is absent, so both texts are cleared, even the one for message 20.
        Assert.False(db.FncGET_MSG(20, 99))
        Assert.Equal("", db.mstrMsg_1)
        Assert.Equal("", db.mstrMsg_2)
    End Sub

    <Fact>
    Public Sub CsvWrite_ReplacesFileInShiftJis_AndFailureIsLogged()
        Dim db = StartedFromCopy()
        db.mstrCSV_Write_File_Name = Path.Combine(db.mstrPATH, "結果.csv")
        Assert.True(db.pfcCSV_Write_Item("TEST", False, "古い行"))
        Assert.True(db.pfcCSV_Write_Item("TEST", False, "仕入先,品番" & vbCrLf & "1,ＡＢ"))
        ' The second call replaces the first file instead of appending to it, and the text must
        ' read back unchanged as Shift_JIS.
        Assert.Equal("仕入先,品番" & vbCrLf & "1,ＡＢ", File.ReadAllText(db.mstrCSV_Write_File_Name, Encoding.GetEncoding("Shift_JIS")))
        ' On success, mstrMsg_2 holds message 27's text, a space and the file name.
        Assert.Equal("ＣＳＶ書込み終了 " & db.mstrCSV_Write_File_Name, db.mstrMsg_2)

        ' The folder is missing, so the write fails.
        db.mstrCSV_Write_File_Name = Path.Combine(db.mstrPATH, "no_such_dir", "x.csv")
        Assert.False(db.pfcCSV_Write_Item("TEST", False, "1"))
        Assert.Contains("ERR TEST " & db.mstrCSV_Write_File_Name, File.ReadAllText(Path.Combine(db.Xml初期設定.XmlLOG_PATH, db.Xml初期設定.XmlLOG)))
    End Sub

    <Fact>
    Public Sub Settings_WrittenBackAtEnd_AreReadAgain()
        Dim db = StartedFromCopy()
        Assert.True(db.pfcDBOpen())
        ' Format(7L, "00000") gives "00007", which CLng reads back as 7 after the restart.
        db.Xml初期設定.Xml担当者 = Format(7L, "00000")
        db.Xml初期設定.XmlCSV_READ_PATHLast = "/tmp/h0291mh/前回"
        db.psb共通終了()
        Assert.Equal(ConnectionState.Closed, db.mcnnMate.State)

        ' A second instance on the same folder reads the settings that psb共通終了 wrote back.
        Dim again As New clsCommDB.mclsCommDB With {.mstrPATH = db.mstrPATH}
        Assert.True(again.pfc共通開始(Nothing))
        Assert.Equal(7L, CLng(again.Xml初期設定.Xml担当者))
        Assert.Equal("/tmp/h0291mh/前回", again.Xml初期設定.XmlCSV_READ_PATHLast)
        Assert.True(again.Xml初期設定.Xml実行チェック)
        ' The connection string came from the shipped settings and must survive the write-back
        ' unchanged.
        Assert.Equal(TestDb.ConnectionString, again.Xml初期設定.Xmlオラクル)
    End Sub
End Class
