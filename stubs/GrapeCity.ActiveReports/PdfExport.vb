' Stand-in for GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport (the PDF export component of
' section reports) and for the engine's PDF rendering: the pages' text lines are written through
' PDFsharp in IPAGothic (Debian's fonts-ipafont-gothic), one A4 landscape page per report page.
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace GrapeCity.ActiveReports.Export.Pdf.Section

    Public Class PdfExport
        Inherits System.ComponentModel.Component

        ' False puts all lines on one long page.
        Public Property Pagination As Boolean = True

        ''' <summary>
        ''' Writes only each page's text lines in one fixed 8 pt font onto A4 landscape pages in
        ''' this stub, unlike ActiveReports, which exports the report's laid-out pages with their
        ''' own fonts, positions and graphics.
        ''' </summary>
        Public Sub Export(document As Global.GrapeCity.ActiveReports.Document.SectionDocument, filePath As String)
            PdfWriter.Write(document, filePath, Pagination)
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports

    Friend Module PdfWriter
        Private Const FontFile As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"
        Private Const Margin As Double = 28
        Private Const LineHeight As Double = 12

        Private ReadOnly Font As XFont

        Sub New()
            GlobalFontSettings.FontResolver = New IpaGothicResolver
            Font = New XFont("IPAGothic", 8, XFontStyleEx.Regular, New XPdfFontOptions(PdfFontEncoding.Unicode))
        End Sub

        Friend Sub Write(document As Global.GrapeCity.ActiveReports.Document.SectionDocument, filePath As String, pagination As Boolean)
            Dim pages = document.Pages.Select(Function(p) p.Lines.ToList()).ToList()
            If Not pagination Then pages = {pages.SelectMany(Function(l) l).ToList()}.ToList()
            Using pdf As New PdfDocument
                For Each lines In pages
                    Dim page = pdf.AddPage()
                    page.Width = XUnit.FromPoint(842)
                    page.Height = XUnit.FromPoint(If(pagination, 595, Margin * 2 + LineHeight * Math.Max(lines.Count, 1)))
                    Using gfx = XGraphics.FromPdfPage(page)
                        For i = 0 To lines.Count - 1
                            gfx.DrawString(lines(i), Font, XBrushes.Black, Margin, Margin + i * LineHeight, XStringFormats.TopLeft)
                        Next
                    End Using
                Next
                pdf.Save(filePath)
            End Using
        End Sub

        Private Class IpaGothicResolver
            Implements IFontResolver

            Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo("IPAGothic")
            End Function

            Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
                Return System.IO.File.ReadAllBytes(FontFile)
            End Function
        End Class
    End Module

End Namespace
