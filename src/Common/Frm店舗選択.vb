Namespace Frm店舗選択
''' <summary>
''' 店舗選択画面。メイン画面は起動時に接続と共通クラスを渡すだけで、それ以外には使わない。
''' </summary>
Public Class mFrm店舗選択

    ''' <summary>
    ''' No member of this class uses these two fields; callers only assign them.
    ''' </summary>
    Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
    Public gobjcommDB As clsCommDB.mclsCommDB

End Class
End Namespace
