Option Strict Off
Option Explicit On

Imports GrapeCity.ActiveReports

Namespace ProductCsvImport
Partial Public Class ProductCsvImportForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' XML取得データを 項目Dataに変換する
	''' </summary>
	''' <remarks></remarks>
	Public Sub subXml_to_項目Data()

        ' The column of slot 0 is set to 14 before the title entry is converted into that same
        ' slot.
        gudt項目Data(0).intColam = 14

        ' strWk is reused for every entry. Each Split replaces the whole array, so no field from
        ' an earlier entry carries over into the next conversion.
        Dim strWk() As String
				
		'------------------------
		' 画面基本情報 
		'------------------------
		strWk = Split(mXml画面定義.Xml名称, ",")
        ' The basic entries are split without a Nothing check. Each must have at least a second
        ' field (the 種別 and ヘダー entries a third), or the index access throws
        ' IndexOutOfRangeException. Field 1 holds the value, and Trim removes surrounding spaces.
        gstrH1280MTATitle = Trim(strWk(1))
		
		' The タイトル entry is read twice. Here only its trimmed field 1 goes to gHeaderTitle.
		' Further down, the same entry is split again and passed whole to the converter for slot
		' 0.
		strWk = Split(mXml画面定義.Xmlタイトル, ",")
		gHeaderTitle = Trim(strWk(1))
		
		strWk = Split(mXml画面定義.Xml種別, ",")
		' In the 種別 entry, field 2 is the one-line flag and field 1 the type. The flag is assigned
		' as it stands, without Trim.
		gint1LineFlag = strWk(2)
		gstr種別 = Trim(strWk(1))

		'------------------------
		' ヘッダー部 
		'------------------------
		'１）ヘッダー１行フラグ
		strWk = Split(mXml画面定義.Xmlヘダー, ",")
		' Field 2 of the ヘダー entry is assigned untrimmed, the same way as gint1LineFlag. Under
		' Option Strict Off, any conversion to the variable's type happens implicitly on this
		' line.
		gint2LineFlag = strWk(2)
		'２）ヘッダー表示項目（題名）
		strWk = Split(mXml画面定義.Xmlタイトル, ",")
        ' Slot 0 takes the title entry. Slot 1 is never written by this method, because the field
        ' entries begin at slot 2.
        Call sub各項目定義変換処理(strWk, 0)
		
		'３）ヘッダー表示項目（１行目）
		gintMax_colam = 0
		
		' The second argument is the slot in gudt項目Data that the entry fills. Slots 2 to 74 are
		' filled unconditionally, in call order.
		strWk = Split(mXml画面定義.Xml店舗, ",")
        ' gintMax_colam is reset after slot 0 has been converted and before slot 2, so the reset
        ' falls between the title conversion and the first field conversion.
        Call sub各項目定義変換処理(strWk, 2)
		
		strWk = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strWk, 3)
		
		strWk = Split(mXml画面定義.Xmlサブ, ",")
        Call sub各項目定義変換処理(strWk, 4)
		
		strWk = Split(mXml画面定義.Xml漢字, ",")
        Call sub各項目定義変換処理(strWk, 5)
		
		strWk = Split(mXml画面定義.Xmlカナ, ",")
        Call sub各項目定義変換処理(strWk, 6)
		
		strWk = Split(mXml画面定義.Xml規格, ",")
        Call sub各項目定義変換処理(strWk, 7)

        strWk = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strWk, 8)

        strWk = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strWk, 9)

        strWk = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strWk, 10)

        strWk = Split(mXml画面定義.Xmlレポ, ",")
        Call sub各項目定義変換処理(strWk, 11)

        ' 品番, カラー and サイズ fill slots 12 to 14. Their numbered relatives come much later: カラー番 and
        ' サイズ番 at 57 and 58, and 品番1 and 品番2 at 68 and 69.
        strWk = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strWk, 12)

        strWk = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strWk, 13)

        strWk = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strWk, 14)
		
        strWk = Split(mXml画面定義.Xml税売上, ",")
        Call sub各項目定義変換処理(strWk, 15)

        strWk = Split(mXml画面定義.Xml税仕入, ",")
        Call sub各項目定義変換処理(strWk, 16)

        strWk = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strWk, 17)

        strWk = Split(mXml画面定義.Xmlセット, ",")
        Call sub各項目定義変換処理(strWk, 18)

        strWk = Split(mXml画面定義.Xml値引1, ",")
        Call sub各項目定義変換処理(strWk, 19)

        strWk = Split(mXml画面定義.Xml値引2, ",")
        Call sub各項目定義変換処理(strWk, 20)

        strWk = Split(mXml画面定義.Xmlポイント, ",")
        Call sub各項目定義変換処理(strWk, 21)

        strWk = Split(mXml画面定義.Xmlミックス, ",")
        Call sub各項目定義変換処理(strWk, 22)

        strWk = Split(mXml画面定義.Xml棚番, ",")
        Call sub各項目定義変換処理(strWk, 23)

        strWk = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strWk, 24)

        strWk = Split(mXml画面定義.Xml酒級, ",")
        Call sub各項目定義変換処理(strWk, 25)

        strWk = Split(mXml画面定義.Xml度数, ",")
        Call sub各項目定義変換処理(strWk, 26)

        strWk = Split(mXml画面定義.Xml容量, ",")
        Call sub各項目定義変換処理(strWk, 27)

        strWk = Split(mXml画面定義.Xml入り数, ",")
        Call sub各項目定義変換処理(strWk, 28)

        strWk = Split(mXml画面定義.Xml単位, ",")
        Call sub各項目定義変換処理(strWk, 29)

        ' Slots 30 to 40 hold the price entries. 定価 and 移動平均 come first. Next are 仕入先 and its four
        ' 売価/原価 entries (32 to 36). Last are the four 特 entries (37 to 40), which have no supplier
        ' slot of their own.
        strWk = Split(mXml画面定義.Xml定価, ",")
        Call sub各項目定義変換処理(strWk, 30)

        strWk = Split(mXml画面定義.Xml移動平均, ",")
        Call sub各項目定義変換処理(strWk, 31)

        strWk = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strWk, 32)

        strWk = Split(mXml画面定義.Xml売価込, ",")
        Call sub各項目定義変換処理(strWk, 33)

        strWk = Split(mXml画面定義.Xml売価, ",")
        Call sub各項目定義変換処理(strWk, 34)

        strWk = Split(mXml画面定義.Xml原価込, ",")
        Call sub各項目定義変換処理(strWk, 35)

        strWk = Split(mXml画面定義.Xml原価, ",")
        Call sub各項目定義変換処理(strWk, 36)

        strWk = Split(mXml画面定義.Xml特売価込, ",")
        Call sub各項目定義変換処理(strWk, 37)

        strWk = Split(mXml画面定義.Xml特売価, ",")
        Call sub各項目定義変換処理(strWk, 38)

        strWk = Split(mXml画面定義.Xml特原価込, ",")
        Call sub各項目定義変換処理(strWk, 39)

        strWk = Split(mXml画面定義.Xml特原価, ",")
        Call sub各項目定義変換処理(strWk, 40)

        ' The 仕入先1 group (slots 41 to 45) and the 仕入先2 group (46 to 50) repeat the five-entry
        ' order of slots 32 to 36: supplier, 売価込, 売価, 原価込, 原価.
        strWk = Split(mXml画面定義.Xml仕入先1, ",")
        Call sub各項目定義変換処理(strWk, 41)

        strWk = Split(mXml画面定義.Xml売価1込, ",")
        Call sub各項目定義変換処理(strWk, 42)

        strWk = Split(mXml画面定義.Xml売価1, ",")
        Call sub各項目定義変換処理(strWk, 43)

        strWk = Split(mXml画面定義.Xml原価1込, ",")
        Call sub各項目定義変換処理(strWk, 44)

        strWk = Split(mXml画面定義.Xml原価1, ",")
        Call sub各項目定義変換処理(strWk, 45)

        strWk = Split(mXml画面定義.Xml仕入先2, ",")
        Call sub各項目定義変換処理(strWk, 46)

        strWk = Split(mXml画面定義.Xml売価2込, ",")
        Call sub各項目定義変換処理(strWk, 47)

        strWk = Split(mXml画面定義.Xml売価2, ",")
        Call sub各項目定義変換処理(strWk, 48)

        strWk = Split(mXml画面定義.Xml原価2込, ",")
        Call sub各項目定義変換処理(strWk, 49)

        strWk = Split(mXml画面定義.Xml原価2, ",")
        Call sub各項目定義変換処理(strWk, 50)

        ' 顧客単価1 to 3 take the consecutive slots 51 to 53. They are separate from the interleaved
        ' 顧客売価 pairs that start at slot 76.
        strWk = Split(mXml画面定義.Xml顧客単価1, ",")
        Call sub各項目定義変換処理(strWk, 51)

        strWk = Split(mXml画面定義.Xml顧客単価2, ",")
        Call sub各項目定義変換処理(strWk, 52)

        strWk = Split(mXml画面定義.Xml顧客単価3, ",")
        Call sub各項目定義変換処理(strWk, 53)

        strWk = Split(mXml画面定義.Xml最終売上, ",")
        Call sub各項目定義変換処理(strWk, 54)

        strWk = Split(mXml画面定義.Xml最初仕入, ",")
        Call sub各項目定義変換処理(strWk, 55)

        strWk = Split(mXml画面定義.Xml最終仕入, ",")
        Call sub各項目定義変換処理(strWk, 56)

        strWk = Split(mXml画面定義.Xmlカラー番, ",")
        Call sub各項目定義変換処理(strWk, 57)

        strWk = Split(mXml画面定義.Xmlサイズ番, ",")
        Call sub各項目定義変換処理(strWk, 58)

        strWk = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strWk, 59)

        strWk = Split(mXml画面定義.Xml原価金額, ",")
        Call sub各項目定義変換処理(strWk, 60)

        strWk = Split(mXml画面定義.Xmlプレス, ",")
        Call sub各項目定義変換処理(strWk, 61)

        ' 企画1 to 企画6 map one to one onto slots 62 to 67, so 企画k fills slot 61+k.
        strWk = Split(mXml画面定義.Xml企画1, ",")
        Call sub各項目定義変換処理(strWk, 62)

        strWk = Split(mXml画面定義.Xml企画2, ",")
        Call sub各項目定義変換処理(strWk, 63)

        strWk = Split(mXml画面定義.Xml企画3, ",")
        Call sub各項目定義変換処理(strWk, 64)

        strWk = Split(mXml画面定義.Xml企画4, ",")
        Call sub各項目定義変換処理(strWk, 65)

        strWk = Split(mXml画面定義.Xml企画5, ",")
        Call sub各項目定義変換処理(strWk, 66)

        strWk = Split(mXml画面定義.Xml企画6, ",")
        Call sub各項目定義変換処理(strWk, 67)

        strWk = Split(mXml画面定義.Xml品番1, ",")
        Call sub各項目定義変換処理(strWk, 68)

        strWk = Split(mXml画面定義.Xml品番2, ",")
        Call sub各項目定義変換処理(strWk, 69)

        strWk = Split(mXml画面定義.Xml在庫数量, ",")
        Call sub各項目定義変換処理(strWk, 70)

        strWk = Split(mXml画面定義.Xml在庫下代, ",")
        Call sub各項目定義変換処理(strWk, 71)

        strWk = Split(mXml画面定義.Xml在庫上代, ",")
        Call sub各項目定義変換処理(strWk, 72)

        strWk = Split(mXml画面定義.Xml自由1, ",")           '2019/07/05 追加
        Call sub各項目定義変換処理(strWk, 73)

        ' 緊急登録 is the last entry converted without a test. From slot 75 onward, each entry is
        ' checked against Nothing before it is split.
        strWk = Split(mXml画面定義.Xml緊急登録, ",")           '2024/03/22 追加
        Call sub各項目定義変換処理(strWk, 74)

        ' An entry that is Nothing or an empty string counts as missing, because VB compares a
        ' String with Nothing as if it were "". If 決済日付 is missing, slots 75 to 97 all come from
        ' subXml75_To_97_SET, and every 顧客売価, 発売日 and 締切日 entry is ignored even when present.
        If mXml画面定義.Xml決済日付 = Nothing Then          '2019/09/26
            Call subXml75_To_97_SET()
        Else
            strWk = Split(mXml画面定義.Xml決済日付, ",")            '2019/09/26
            Call sub各項目定義変換処理(strWk, 75)       '2019/07/05 追加

            ' 顧客売価 pairs are interleaved. 顧客売価k fills slot 74+2k and 顧客売価kS fills slot 75+2k, for
            ' example 顧客売価3 fills 80, 顧客売価3S fills 81, and 顧客売価10S fills 95. A missing entry in
            ' this branch writes nothing to its slot, since no default is set here.
            If mXml画面定義.Xml顧客売価1 = Nothing Then
            Else                                                  '2021/10/27
                strWk = Split(mXml画面定義.Xml顧客売価1, ",")
                Call sub各項目定義変換処理(strWk, 76)
            End If

            If mXml画面定義.Xml顧客売価2 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価2, ",")
                Call sub各項目定義変換処理(strWk, 78)
            End If

            If mXml画面定義.Xml顧客売価3 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価3, ",")
                Call sub各項目定義変換処理(strWk, 80)
            End If

            If mXml画面定義.Xml顧客売価4 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価4, ",")
                Call sub各項目定義変換処理(strWk, 82)
            End If

            If mXml画面定義.Xml顧客売価5 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価5, ",")
                Call sub各項目定義変換処理(strWk, 84)
            End If

            If mXml画面定義.Xml顧客売価6 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価6, ",")
                Call sub各項目定義変換処理(strWk, 86)
            End If

            If mXml画面定義.Xml顧客売価7 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価7, ",")
                Call sub各項目定義変換処理(strWk, 88)
            End If

            If mXml画面定義.Xml顧客売価8 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価8, ",")
                Call sub各項目定義変換処理(strWk, 90)
            End If

            If mXml画面定義.Xml顧客売価9 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価9, ",")
                Call sub各項目定義変換処理(strWk, 92)
            End If

            If mXml画面定義.Xml顧客売価10 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価10, ",")
                Call sub各項目定義変換処理(strWk, 94)
            End If


            ' All ten unsuffixed 顧客売価 entries are converted before any S entry. The slots are
            ' therefore written 76, 78, and so on to 94, and only then 77, 79, and so on to 95.
            If mXml画面定義.Xml顧客売価1S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価1S, ",")
                Call sub各項目定義変換処理(strWk, 77)
            End If

            If mXml画面定義.Xml顧客売価2S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価2S, ",")
                Call sub各項目定義変換処理(strWk, 79)
            End If

            If mXml画面定義.Xml顧客売価3S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価3S, ",")
                Call sub各項目定義変換処理(strWk, 81)
            End If

            If mXml画面定義.Xml顧客売価4S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価4S, ",")
                Call sub各項目定義変換処理(strWk, 83)
            End If

            If mXml画面定義.Xml顧客売価5S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価5S, ",")
                Call sub各項目定義変換処理(strWk, 85)
            End If

            If mXml画面定義.Xml顧客売価6S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価6S, ",")
                Call sub各項目定義変換処理(strWk, 87)
            End If

            If mXml画面定義.Xml顧客売価7S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価7S, ",")
                Call sub各項目定義変換処理(strWk, 89)
            End If

            If mXml画面定義.Xml顧客売価8S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価8S, ",")
                Call sub各項目定義変換処理(strWk, 91)
            End If

            If mXml画面定義.Xml顧客売価9S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価9S, ",")
                Call sub各項目定義変換処理(strWk, 93)
            End If

            If mXml画面定義.Xml顧客売価10S = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml顧客売価10S, ",")
                Call sub各項目定義変換処理(strWk, 95)
            End If

            ' 発売日 and 締切日 take slots 96 and 97, right after the last 顧客売価 pair at 94 and 95.
            If mXml画面定義.Xml発売日 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml発売日, ",")
                Call sub各項目定義変換処理(strWk, 96)
            End If

            If mXml画面定義.Xml締切日 = Nothing Then
            Else
                strWk = Split(mXml画面定義.Xml締切日, ",")
                Call sub各項目定義変換処理(strWk, 97)
            End If
        End If


        ' メモ (slot 98), 売上値引率 (slots 99 to 101) and 画像ファイル名 (slot 102) each fall back to their own
        ' default routine when the entry is missing.
        If mXml画面定義.Xmlメモ = Nothing Then              '2019/09/26
            Call subXml98_SET()
        Else
            strWk = Split(mXml画面定義.Xmlメモ, ",")
            Call sub各項目定義変換処理(strWk, 98)
        End If


        If mXml画面定義.Xml売上値引率 = Nothing Then        '2019/09/26
            Call subXml99_To_101_SET()
        Else
            strWk = Split(mXml画面定義.Xml売上値引率, ",")
            ' When 売上値引率 is present, only slot 99 is converted here. Slots 100 and 101 then depend
            ' only on the two entries below, and they are left as they were if those entries are
            ' missing.
            Call sub各項目定義変換処理(strWk, 99)
        End If

        ' 最小発注数 and 最大発注数 sit outside the 売上値引率 test, so they are read whether or not 売上値引率
        ' exists. When present, they are converted into slots 100 and 101 after
        ' subXml99_To_101_SET has run.
        If mXml画面定義.Xml最小発注数 = Nothing Then
        Else
            strWk = Split(mXml画面定義.Xml最小発注数, ",")
            Call sub各項目定義変換処理(strWk, 100)
        End If

        If mXml画面定義.Xml最大発注数 = Nothing Then
        Else
            strWk = Split(mXml画面定義.Xml最大発注数, ",")
            Call sub各項目定義変換処理(strWk, 101)
        End If

        If mXml画面定義.Xml画像ファイル名 = Nothing Then        '2022/12/02
            Call subXml102_To_102_SET()
        Else
            strWk = Split(mXml画面定義.Xml画像ファイル名, ",")
            Call sub各項目定義変換処理(strWk, 102)
        End If

        ' strWK2 holds the built-in default line for whichever entry below is missing. It is
        ' reassigned before every use, so no default leaks from one entry into the next.
        Dim strWK2 As String
        ' From 免税区分 on, both branches convert into the same slot. Slots 103, 104 and 106 to 121
        ' are therefore written on every run, whether the entry is present or not.
        If mXml画面定義.Xml免税区分 = Nothing Then
            ' A missing entry is replaced by a built-in line with the same comma layout. Field 0
            ' is the placeholder "Dummy", so the remaining fields line up with those of an XML
            ' entry.
            strWK2 = "Dummy,          　　　免税区分,0000,103,00000,001,0000,0001,,"
            ' Splitting the default line gives ten fields. Field 0 is Dummy, field 1 is the padded
            ' label, fields 2 to 7 are the numeric fields, and fields 8 and 9 are empty because of
            ' the two trailing commas.
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 103)
        Else
            strWk = Split(mXml画面定義.Xml免税区分, ",")
            Call sub各項目定義変換処理(strWk, 103)
        End If

        If mXml画面定義.Xml付与ポイント = Nothing Then
            ' The number in the fourth field of these default lines is not the slot index. 付与ポイント
            ' carries 105 but fills slot 104, and 発注区分 carries 107 but fills 106. Slot 105 is
            ' never written by this method.
            strWK2 = "Dummy,      付与ポイント,0000,105,00000,001,0000,0003,,"                  'ADD 2023/03/07
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 104)
        Else
            strWk = Split(mXml画面定義.Xml付与ポイント, ",")
            Call sub各項目定義変換処理(strWk, 104)
        End If

        If mXml画面定義.Xml発注区分 = Nothing Then
            strWK2 = "Dummy,                  発注区分,0001,107,00000,001,0000,0001,,"                 'ADD 2023/03/07
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 106)

        Else
            strWk = Split(mXml画面定義.Xml発注区分, ",")
            Call sub各項目定義変換処理(strWk, 106)
        End If

        If mXml画面定義.Xml発注単位 = Nothing Then
            ' Like 発注区分, each default from 発注単位 through 適正在庫 carries a fourth field one above its
            ' slot: 108 for 107, 109 for 108, 110 for 109, and 111 for 110.
            strWK2 = "Dummy,                  発注単位,0001,108,00000,001,0000,0006,,"                 'ADD 2023/03/07
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 107)
        Else
            strWk = Split(mXml画面定義.Xml発注単位, ",")
            Call sub各項目定義変換処理(strWk, 107)
        End If


        If mXml画面定義.Xml発注停止 = Nothing Then
            strWK2 = "Dummy,                  発注停止,0001,109,00000,001,0000,0008,,"     'ADD 2023/03/07
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 108)
        Else
            strWk = Split(mXml画面定義.Xml発注停止, ",")
            Call sub各項目定義変換処理(strWk, 108)
        End If

        If mXml画面定義.Xml発注点 = Nothing Then
            strWK2 = "Dummy,                  発注点,0001,110,00000,001,0000,0006,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 109)
        Else
            strWk = Split(mXml画面定義.Xml発注点, ",")
            Call sub各項目定義変換処理(strWk, 109)
        End If

        If mXml画面定義.Xml適正在庫 = Nothing Then
            strWK2 = "Dummy,                適正在庫,0001,111,00000,001,0000,0008,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 110)
        Else
            strWk = Split(mXml画面定義.Xml適正在庫, ",")
            Call sub各項目定義変換処理(strWk, 110)
        End If

        If mXml画面定義.Xmlパーセント歩積み = Nothing Then
            ' The three 歩積み defaults carry 011, 012 and 010 in the fourth field, which do not
            ' follow their slots 111, 112 and 113.
            strWK2 = "Dummy,                  ％歩積み,0001,011,00000,001,0000,0005,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 111)
        Else
            strWk = Split(mXml画面定義.Xmlパーセント歩積み, ",")
            Call sub各項目定義変換処理(strWk, 111)
        End If

        If mXml画面定義.Xml金額歩積み = Nothing Then
            strWK2 = "Dummy,                  金額歩積み,0001,012,00000,001,0000,0004,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 112)
        Else
            strWk = Split(mXml画面定義.Xml金額歩積み, ",")
            Call sub各項目定義変換処理(strWk, 112)
        End If

        If mXml画面定義.Xml歩積みフラグ = Nothing Then
            strWK2 = "Dummy,                  歩積みフラグ,0001,010,00000,001,0000,0001,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 113)
        Else
            strWk = Split(mXml画面定義.Xml歩積みフラグ, ",")
            Call sub各項目定義変換処理(strWk, 113)
        End If


        If mXml画面定義.Xml素原価込 = Nothing Then
            ' The eight 素原価 defaults for slots 114 to 121 all carry 0000, 000 and 0011 in the
            ' third, fourth and eighth fields. Only their labels differ.
            strWK2 = "Dummy,                  素原価(税込),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 114)
        Else
            strWk = Split(mXml画面定義.Xml素原価込, ",")
            Call sub各項目定義変換処理(strWk, 114)
        End If

        If mXml画面定義.Xml素原価 = Nothing Then
            strWK2 = "Dummy,                  素原価(税抜),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 115)
        Else
            strWk = Split(mXml画面定義.Xml素原価, ",")
            Call sub各項目定義変換処理(strWk, 115)
        End If

        ' Each 素原価 pair puts the 込 entry in the even slot and the plain entry in the odd slot that
        ' follows: 114/115, 116/117, 118/119 and 120/121.
        If mXml画面定義.Xml素原価1込 = Nothing Then
            strWK2 = "Dummy,                素原価1(税込),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 116)
        Else
            strWk = Split(mXml画面定義.Xml素原価1込, ",")
            Call sub各項目定義変換処理(strWk, 116)
        End If

        If mXml画面定義.Xml素原価1 = Nothing Then
            strWK2 = "Dummy,                素原価1(税抜),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 117)
        Else
            strWk = Split(mXml画面定義.Xml素原価1, ",")
            Call sub各項目定義変換処理(strWk, 117)
        End If


        If mXml画面定義.Xml素原価2込 = Nothing Then
            strWK2 = "Dummy,                素原価2(税込),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 118)
        Else
            strWk = Split(mXml画面定義.Xml素原価2込, ",")
            Call sub各項目定義変換処理(strWk, 118)
        End If

        If mXml画面定義.Xml素原価2 = Nothing Then
            strWK2 = "Dummy,                素原価2(税抜),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 119)
        Else
            strWk = Split(mXml画面定義.Xml素原価2, ",")
            Call sub各項目定義変換処理(strWk, 119)
        End If

        If mXml画面定義.Xml特素原価込 = Nothing Then
            strWK2 = "Dummy,                特素原価(税込),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 120)
        Else
            strWk = Split(mXml画面定義.Xml特素原価込, ",")
            Call sub各項目定義変換処理(strWk, 120)
        End If

        If mXml画面定義.Xml特素原価 = Nothing Then
            strWK2 = "Dummy,                特素原価(税抜),0000,000,00000,001,0000,0011,,"
            strWk = Split(strWK2, ",")
            Call sub各項目定義変換処理(strWk, 121)
        Else
            strWk = Split(mXml画面定義.Xml特素原価, ",")
            Call sub各項目定義変換処理(strWk, 121)
        End If



        '------------------------
        'ファイル関連 
        '------------------------
        strWk = Split(mXml画面定義.Xml読込ファイル, ",")
		' The file entries use slots 201 to 203, kept apart from the field slots.
		Call sub各項目定義変換処理(strWk, 201)
		
		' Slots 202 and 203 are filled but not read back in this method. Only slot 201's name is
		' copied to a global afterwards.
		strWk = Split(mXml画面定義.Xml正常ファイル, ",")
		Call sub各項目定義変換処理(strWk, 202)
		
		strWk = Split(mXml画面定義.Xmlエラーファイル, ",")
		Call sub各項目定義変換処理(strWk, 203)
		' This must stay after the conversion into slot 201, because the read-file name is taken
		' from that slot once it has been filled.
		gstrReadFile = gudt項目Data(201).strName
		
		'------------------------
		'ヘッダー（プリンタ）関連
		'------------------------
		strWk = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
		' The report header entry goes through its own converter into its own slot 0, separate
		' from gudt項目Data(0).
		Call sub帳票ヘッダー項目定義変換処理(strWk, 0)
		
		' The printer entry is stored whole rather than split, so any commas in it remain part of
		' the name.
		gstrPrinterNm = mXml画面定義.Xmlプリンター
	End Sub
End Class
End Namespace
