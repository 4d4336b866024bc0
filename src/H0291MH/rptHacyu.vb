Imports AR = GrapeCity.ActiveReports.SectionReportModel

Namespace H0291MH
    ''' <summary>
    ''' 発注結果伝票。mFrmH0291MT.GetReportData の表(店舗・伝票・行の順)を、伝票(店舗＋伝票番号)ごとに
    ''' 改ページして、仕入先・店舗・伝票番号・日付・担当者の見出しと、明細１行ずつを印字する。
    ''' </summary>
    Public Class rptHacyu
        Inherits GrapeCity.ActiveReports.SectionReport

        Public Sub New()
            ' Grouping on TENPO and DENP starts a new group whenever either value changes, so the
            ' data must arrive ordered by them for each slip's rows to stay together.
            GroupHeader.DataField = "TENPO,DENP"

            '伝票見出し
            sub項目追加(GroupHeader, 0, 70, "", "発　注　伝　票")
            ' Header rows 2 to 4 share one layout: a label at 0, a code at 10, a name at 20, a
            ' second label at 120 and its value at 132.
            sub項目追加(GroupHeader, 2, 0, "", "仕入先")
            sub項目追加(GroupHeader, 2, 10, "SIIRE")
            sub項目追加(GroupHeader, 2, 20, "SIIRE_NM")
            sub項目追加(GroupHeader, 2, 120, "", "伝票番号")
            sub項目追加(GroupHeader, 2, 132, "DENP")
            sub項目追加(GroupHeader, 3, 0, "", "店舗")
            sub項目追加(GroupHeader, 3, 10, "TENPO")
            sub項目追加(GroupHeader, 3, 20, "TENPO_NM")
            sub項目追加(GroupHeader, 3, 120, "", "発注日")
            ' The mask turns an eight-digit number such as 12345678 into 1234/56/78.
            sub項目追加(GroupHeader, 3, 132, "S_DATE", "", "0000/00/00")
            sub項目追加(GroupHeader, 4, 0, "", "担当者")
            sub項目追加(GroupHeader, 4, 10, "TANTO")
            sub項目追加(GroupHeader, 4, 20, "TANTO_NM")
            sub項目追加(GroupHeader, 4, 120, "", "納品日")
            sub項目追加(GroupHeader, 4, 132, "NDATE", "", "0000/00/00")

            '明細見出しと明細(見出し、項目、書式、桁、右寄せ幅)
            Dim strItem(,) As String = {
                {"行", "GYO", "", "0", "3"},
                {"ＪＡＮ", "JAN", "", "5", "0"},
                {"品名", "JAN_NM", "", "20", "0"},
                {"メーカー", "MAKER ", "", "52", "0"},
                {"品番", "HINBAN", "", "62", "0"},
                {"カラー", "COLOR", "", "79", "0"},
                {"サイズ", "SSIZE", "", "91", "0"},
                {"数量", "KOSU", "#,##0", "103", "8"},
                {"原単価", "DKINS", "#,##0.##", "112", "11"},
                {"原価金額", "DKEIS", "#,##0.##", "124", "13"},
                {"売単価", "UKINS", "#,##0.##", "138", "11"},
                {"売価金額", "UKEIS", "#,##0.##", "150", "13"}}
            ' Each entry yields a heading in header row 6 and a detail field at the same Left, so
            ' headings stay over their columns; e.g. 数量 sits at 103 with width 8, right-aligned,
            ' and 1234 prints as 1,234.
            For intI As Integer = 0 To UBound(strItem, 1)
                sub項目追加(GroupHeader, 6, strItem(intI, 3), "", strItem(intI, 0), "", strItem(intI, 4))
                sub項目追加(Detail, 0, strItem(intI, 3), strItem(intI, 1), "", strItem(intI, 2), strItem(intI, 4))
            Next
            ' A 163-character rule in row 7 separates the headings from the details.
            sub項目追加(GroupHeader, 7, 0, "", New String("-"c, 163))
        End Sub

        ' intWidth > 0 の項目は右寄せ(数値)。
        Private Sub sub項目追加(sec As AR.Section, intTop As Integer, intLeft As Integer, strField As String,
                              Optional strText As String = "", Optional strFormat As String = "", Optional intWidth As Integer = 0)
            ' Width 0 leaves text left-aligned; any positive width right-aligns it, which the
            ' numeric columns use.
            sec.Controls.Add(New AR.TextBox With {
                .Top = intTop, .Left = intLeft, .DataField = strField, .Text = strText, .OutputFormat = strFormat,
                .Width = intWidth, .Alignment = If(intWidth > 0, AR.TextAlignment.Right, AR.TextAlignment.Left)})
        End Sub

    End Class
End Namespace
