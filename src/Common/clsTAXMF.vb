Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsTAXMF
    ''' <summary>
    ''' 消費税マスター（TAXMF）。このプログラムは接続と共通オブジェクトを渡すだけで、読込みは画面（SubDataTable_Tax）が行う。
    ''' </summary>
    Public Class mclsTAXMF

        ''' <summary>
        ''' Both fields are only stored here for the caller; no member of this class reads TAXMF.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class
End Namespace
