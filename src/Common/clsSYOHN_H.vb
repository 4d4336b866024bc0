Option Explicit On

Imports Oracle.DataAccess.Client

Namespace clsSYOHN_H
    ''' <summary>
    ''' 商品履歴（SYOHN_H）。このプログラムは接続と共通オブジェクトを渡すだけで、書込みは clsSYOHN配列 が行う。
    ''' </summary>
    Public Class mclsSYOHN_H

        ''' <summary>
        ''' Held for the caller only. This class runs no SQL of its own.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class
End Namespace
