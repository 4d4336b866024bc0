Option Explicit On

Imports Oracle.DataAccess.Client

Namespace ClsLASTSIIRE
    ''' <summary>
    ''' 最終仕入（LASTSIIRE）。このプログラムは接続と共通オブジェクトを渡すだけで、書込みは clsSYOHN配列 が行う。
    ''' </summary>
    Public Class mclsLastSiire

        ''' <summary>
        ''' Nothing in this class reads either field; they only hold the connection and common
        ''' object that the caller assigns.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

    End Class
End Namespace
