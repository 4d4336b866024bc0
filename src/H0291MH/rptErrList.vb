Imports AR = GrapeCity.ActiveReports.SectionReportModel

Namespace H0291MH
    ''' <summary>
    ''' エラー一覧。エラーＣＳＶ(F8)と同じ行を、カンマで区切った項目ごとに桁をそろえて印字する。
    ''' データは mFrmRptPrint.fncエラー一覧Data の表(列 C0～C15)。
    ''' </summary>
    Public Class rptErrList
        Inherits GrapeCity.ActiveReports.SectionReport

        Public Const C_項目数 As Integer = 16
        Private Const C_項目幅 As Integer = 12

        Public Sub New()
            For intI As Integer = 0 To C_項目数 - 1
                ' Column i sits at Left i × C_項目幅, so C0 starts at 0, C1 at 12 and C15 at 180.
                Detail.Controls.Add(New AR.TextBox With {.DataField = "C" & intI, .Left = intI * C_項目幅})
            Next
        End Sub

    End Class
End Namespace
