' Stand-in for GrapeCity.ActiveReports.Document.SectionDocument (the pages a section report ran into)
' and its printer. The printer is a device not to be had here: the stand-in prints by writing the
' pages as a PDF into the folder named by Printer.PrinterName.
Namespace GrapeCity.ActiveReports.Document

    Public Class Page
        Public ReadOnly Property Lines As New List(Of String)
    End Class

    Public Class Printer
        Public Property PrinterName As String
    End Class

    Public Class SectionDocument
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Printer As New Printer

        ' A printer name that names no folder is no device, and False is returned. The dialogs of
        ' the engine have no counterpart here.
        Public Function Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean) As Boolean
            If Not IO.Directory.Exists(Printer.PrinterName) Then Return False
            PdfWriter.Write(Me, IO.Path.Combine(Printer.PrinterName, "PRINT_" & DateTime.Now.ToString("yyyyMMddHHmmssfff") & ".pdf"), True)
            Return True
        End Function
    End Class

End Namespace
