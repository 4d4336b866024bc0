Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsSYOHNPR
    ''' <summary>
    ''' 商品変更履歴（SYOHNPR）。このプログラムは接続と共通オブジェクトを渡すだけで、書込みは clsSYOHN配列 が行う。
    ''' </summary>
    Public Class mclsSYOHNPR

        ''' <summary>
        ''' Set by the caller. No member of this class reads it or runs SQL.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class
End Namespace
