Imports System.Text

Public Class CsvLoaderTests

    ' Writes a sheet of the supplier's shape: header cells in rows 3-4, store codes in row 5 from
    ' column W, store names in row 6, detail rows numbered in column A.
    Private Shared Function WriteSheet(ParamArray detailRows As String()) As String
        Dim lines As New List(Of String)
        ' Each header row has 30 cells, A to AD, cloned from one blank array so that every row is
        ' filled independently.
        Dim blank = Enumerable.Repeat("", 30).ToArray()
        Dim row3 = CType(blank.Clone(), String())
        ' Row 3 carries the supplier in C, the year in U, the month in W, the day in Y and the
        ' staff in AD. Row 4 carries the JAN prefix in C. These are the addresses the load test
        ' reads back.
        row3(2) = "201" : row3(20) = "2026" : row3(22) = "12" : row3(24) = "15" : row3(29) = "7"
        Dim row4 = CType(blank.Clone(), String())
        row4(2) = "20"
        Dim row5 = CType(blank.Clone(), String())
        ' Store codes start at W. Y is left empty, and the test expects only codes 1 and 2.
        row5(22) = "1" : row5(23) = "2" : row5(24) = ""
        Dim row6 = CType(blank.Clone(), String())
        row6(22) = "本店" : row6(23) = "支店"
        lines.Add(String.Join(",", blank))
        lines.Add(String.Join(",", blank))
        lines.Add(String.Join(",", row3))
        lines.Add(String.Join(",", row4))
        lines.Add(String.Join(",", row5))
        lines.Add(String.Join(",", row6))
        lines.AddRange(detailRows)
        ' A GUID name gives each test a file of its own.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        IO.File.WriteAllLines(path, lines, Encoding.Default)
        Return path
    End Function

    ' One detail row: number, 品番 .. 定価 in B-V (売価 in S), stores in W and X, total in Y, delivery date in Z.
    Private Shared Function Detail(no As String, hinban As String, dkin As String, kosu1 As String, kosu2 As String) As String
        ' There are 26 cells, A to Z. R holds the cost, S the selling price, V the list price and
        ' W onward the store quantities.
        Dim cells = Enumerable.Repeat("", 26).ToArray()
        cells(0) = no : cells(1) = hinban : cells(2) = "シャツ" : cells(3) = "12"
        cells(17) = dkin : cells(18) = "1800" : cells(21) = "2000"
        cells(22) = kosu1 : cells(23) = kosu2 : cells(24) = "5" : cells(25) = "20261220"
        ' A cell containing a comma, such as the cost "1,200", is wrapped in double quotes. The
        ' loader is expected to give it back as "1200".
        Return String.Join(",", cells.Select(Function(c) If(c.Contains(","), """" & c & """", c)))
    End Function

    <Fact>
    Public Sub Load_ReadsHeaderDetailsAndStoresBySheetAddress()
        Dim loader As New CsvLoader(WriteSheet(Detail("1", "A-100", "1,200", "2", "3"), Detail("2", "B-200", "800", "", "1")))
        loader.Load()

        Assert.Equal("201", loader.Siire)
        Assert.Equal("2026", loader.Year)
        Assert.Equal("12", loader.Month)
        Assert.Equal("15", loader.Day)
        Assert.Equal("20", loader.JanPrefix)
        Assert.Equal("7", loader.Tanto)
        Assert.Equal({1, 2}, loader.DetailNumbers.ToArray())
        Assert.Equal({1, 2}, loader.TenpoCodes.ToArray())
        Assert.Equal("支店", loader.TenpoName(2))
        Assert.Equal("B-200", loader.Hinban(2))
        Assert.Equal("1200", loader.Dkin(1))
        Assert.Equal("1800", loader.Ukins(1))
        Assert.Equal("3", loader.Kosu(1, 2))
        Assert.Equal("5", loader.Total(1))
        Assert.Equal("20261220", loader.NDate(1))
    End Sub

    <Fact>
    Public Sub Load_UnknownStoreOrDetailNumberReadsEmpty()
        Dim loader As New CsvLoader(WriteSheet(Detail("1", "A-100", "1000", "2", "3")))
        loader.Load()

        ' An unknown store (9), an unknown detail number (5) and an address outside the sheet all
        ' read as an empty string rather than throwing.
        Assert.Equal("", loader.Kosu(1, 9))
        Assert.Equal("", loader.Hinban(5))
        Assert.Equal("", loader("ZZ99"))
    End Sub

    <Fact>
    Public Sub Load_RepeatedDetailNumberFails()
        ' Two detail rows both numbered 1 make Load throw ArgumentException.
        Dim loader As New CsvLoader(WriteSheet(Detail("1", "A-100", "1000", "2", "3"), Detail("1", "B-200", "1000", "1", "1")))
        Assert.Throws(Of ArgumentException)(Sub() loader.Load())
    End Sub

End Class
