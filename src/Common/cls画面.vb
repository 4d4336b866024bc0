Namespace cls画面
''' <summary>
''' 画面共通クラス。メインモジュールが生成するだけで、メンバーはどこからも使われない。
''' </summary>
Public Class mcls画面
End Class
End Namespace
