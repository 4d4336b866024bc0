' Holds only declarations with no logic: an enum of integer positions and a structure of string
' fields. The enum's 18 members, valued 2 to 19, follow the same order as the structure's 18
' fields from Xmlメーカー to Xml更新フラグ.
Namespace H0291MH
Public Enum Index As Integer

    ''' <summary>
    ''' Numbering starts at 2, so an Index cast from 0 or 1 matches no named member.
    ''' </summary>
    Maker = 2
    JanCode = 3
    Tenpo = 4
    HDenp = 5
    Hinban = 6
    Color = 7
    SSize = 8
    ColoNo = 9
    SizeNo = 10
    Bumon = 11
    Tana = 12
    Ukin = 13
    HacyuSuu = 14
    SiireSuu = 15
    Quantity = 16
    Sumi = 17
    KosinDate = 18
    Kosin = 19

End Enum

''' <summary>
''' Each field is a String that stays Nothing until assigned, and assigning the structure copies all
''' its fields.
''' </summary>
Public Structure XmlData
    Public Xml名称 As String
    Public Xmlタイトル As String
    Public Xml種別 As String
    Public Xmlヘダー As String

    Public Xmlメーカー As String
    Public Xml商品 As String
    Public Xml店舗 As String
    Public Xml伝票番号 As String
    Public Xml品番 As String
    Public Xmlカラー As String
    Public Xmlサイズ As String
    Public Xmlカラー番号 As String
    Public Xmlサイズ番号 As String
    Public Xml部門 As String
    Public Xml棚番 As String
    Public Xml上代 As String
    Public Xml発注数 As String
    Public Xml仕入数 As String
    Public Xml配分数 As String
    Public Xml済フラグ As String
    Public Xml更新日 As String
    Public Xml更新フラグ As String

    Public Xml読込ファイル As String
    Public Xml正常ファイル As String
    Public Xmlエラーファイル As String

    Public Xml帳票ヘッダーA As String
    Public Xmlプリンター As String
End Structure

End Namespace
