' Stand-in for GrapeCity.ActiveReports.SectionReport and its section model (PageHeader, GroupHeader,
' Detail, TextBox): the report engine is not served here. A report is laid out as text lines: each
' section's text boxes, bound to columns of the DataTable in DataSource or holding fixed text, are
' placed at character columns (a full-width character takes two), one line per Top.
Namespace GrapeCity.ActiveReports

    Public Class SectionReport
        Inherits System.ComponentModel.Component

        ' A4 landscape at the stand-in's 8 pt type (see PdfWriter) holds this many lines.
        Friend Const LinesPerPage As Integer = 44

        Public Property DataSource As Object
        Public ReadOnly Property Document As New Global.GrapeCity.ActiveReports.Document.SectionDocument
        Public ReadOnly Property PageHeader As New SectionReportModel.Section
        ' Its DataField names the columns (comma-separated) whose change starts a group on a new page.
        Public ReadOnly Property GroupHeader As New SectionReportModel.Section
        Public ReadOnly Property Detail As New SectionReportModel.Section

        ' Lays the rows out into Document.Pages. The stand-in always lays out the whole report before
        ' it returns, so syncDocument changes nothing.
        Public Sub Run(syncDocument As Boolean)
            Document.Pages.Clear()
            Dim page As Global.GrapeCity.ActiveReports.Document.Page = Nothing
            Dim lastKey As String = Nothing
            For Each row As DataRow In CType(DataSource, DataTable).Rows
                Dim key = GroupHeader.KeyOf(row)
                If page Is Nothing OrElse key <> lastKey Then
                    page = NewPage(row)
                    page = AddLines(page, GroupHeader.Format(row), row)
                    lastKey = key
                End If
                page = AddLines(page, Detail.Format(row), row)
            Next
            ' Like the engine, a report without rows still gives one page with its header.
            If page Is Nothing Then NewPage(Nothing)
        End Sub

        Private Function NewPage(row As DataRow) As Global.GrapeCity.ActiveReports.Document.Page
            Dim page As New Global.GrapeCity.ActiveReports.Document.Page
            Document.Pages.Add(page)
            page.Lines.AddRange(PageHeader.Format(row))
            Return page
        End Function

        Private Function AddLines(page As Global.GrapeCity.ActiveReports.Document.Page, lines As List(Of String), row As DataRow) As Global.GrapeCity.ActiveReports.Document.Page
            For Each line In lines
                If page.Lines.Count >= LinesPerPage Then page = NewPage(row)
                page.Lines.Add(line)
            Next
            Return page
        End Function

    End Class

End Namespace

Namespace GrapeCity.ActiveReports.SectionReportModel

    Public Enum TextAlignment
        Left
        Right
    End Enum

    Public Class TextBox
        Public Property DataField As String
        Public Property Text As String
        Public Property OutputFormat As String
        Public Property Top As Integer          ' line within the section
        Public Property Left As Integer         ' character column
        Public Property Width As Integer        ' characters; a Right text ends at Left + Width
        Public Property Alignment As TextAlignment

        Friend Function Value(row As DataRow) As String
            If String.IsNullOrEmpty(DataField) Then Return Text
            If row Is Nothing OrElse IsDBNull(row(DataField)) Then Return ""
            Dim v = row(DataField)
            If Not String.IsNullOrEmpty(OutputFormat) AndAlso TypeOf v Is IFormattable Then
                Return CType(v, IFormattable).ToString(OutputFormat, Nothing)
            End If
            Return v.ToString()
        End Function
    End Class

    Public Class Section
        Public ReadOnly Property Controls As New List(Of TextBox)
        Public Property DataField As String

        Friend Function KeyOf(row As DataRow) As String
            If String.IsNullOrEmpty(DataField) Then Return ""
            Return String.Join(vbTab, DataField.Split(","c).Select(Function(f) row(f.Trim()).ToString()))
        End Function

        Friend Function Format(row As DataRow) As List(Of String)
            Dim lines As New List(Of String)
            If Controls.Count = 0 Then Return lines
            For t = 0 To Controls.Max(Function(c) c.Top)
                Dim top = t
                Dim line As New System.Text.StringBuilder
                Dim col = 0
                For Each tb In Controls.Where(Function(c) c.Top = top).OrderBy(Function(c) c.Left)
                    Dim s = tb.Value(row)
                    Dim w = TextWidth(s)
                    Dim at = tb.Left
                    If tb.Alignment = TextAlignment.Right Then at = tb.Left + tb.Width - w
                    ' Text that would overlap the text before it follows that text after one space.
                    If col > 0 AndAlso at <= col Then at = col + 1
                    line.Append(" "c, Math.Max(at - col, 0)).Append(s)
                    col = Math.Max(at, col) + w
                Next
                lines.Add(line.ToString().TrimEnd())
            Next
            Return lines
        End Function

        ' Half-width characters (ASCII, half-width kana) take one column, all others two.
        Friend Shared Function TextWidth(s As String) As Integer
            Return s.Sum(Function(ch) If(ch < ChrW(&H80) OrElse (ch >= ChrW(&HFF61) AndAlso ch <= ChrW(&HFF9F)), 1, 2))
        End Function
    End Class

End Namespace
