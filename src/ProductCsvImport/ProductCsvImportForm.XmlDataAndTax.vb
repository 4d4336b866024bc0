' Declares three notification delegate signatures, a structure of string fields, and two tax
' helpers that convert an amount through the shared gobj共通TAX calculator. FncTAX_Comp and
' FncCALC_UKINS both look up the department in gdtbBumon to choose a tax number and tax kind, then
' pass control to FncTaxSyori. FncTaxSyori looks up the rate in gdtbTax by date and runs the
' conversion. The caller sets gobj共通TAX.mintInKeta first; FncTaxSyori then sets the amount,
' rounding type and rate, calls subTAXIN or subTAXOut and reads the result back, so that object's
' state carries the whole computation.
Namespace ProductCsvImport

Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The handler receives only plain values (message text with an alert flag, a progress value,
    ''' or a progress maximum), so callers raising these events do not need to share any form state.
    ''' </summary>
    Public Delegate Sub FooterMessageChangedEventHandler(ByVal Message As String, ByVal isAlert As Boolean)
    Public Delegate Sub ProgressChangedEventHandler(ByVal Value As Integer)
    Public Delegate Sub ProgressInitializeEventHandler(ByVal Maximum As Integer)

#Region "Structure定義"
    '--------------------------------------------------------------------------
    '   XML定義体
    '--------------------------------------------------------------------------
    Public Structure XmlData
        ''' <summary>
        ''' Every member is a String, so any numeric or flag value held here has to be converted by
        ''' the code that reads it.
        ''' </summary>
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml種別 As String
        Dim Xmlヘダー As String
        Dim Xml店舗 As String
        Dim Xml商品 As String
        Dim Xmlサブ As String
        Dim Xml漢字 As String
        Dim Xmlカナ As String
        Dim Xml規格 As String
        Dim Xml部門 As String
        Dim Xmlメーカー As String
        Dim Xmlクラス As String
        Dim Xmlレポ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml税売上 As String
        Dim Xml税仕入 As String
        Dim Xml委託 As String
        Dim Xmlセット As String
        Dim Xml値引1 As String
        Dim Xml値引2 As String
        Dim Xmlポイント As String
        Dim Xmlミックス As String
        Dim Xml棚番 As String
        Dim Xml担当者 As String
        Dim Xml酒級 As String
        Dim Xml度数 As String
        Dim Xml容量 As String
        Dim Xml入り数 As String
        Dim Xml単位 As String
        Dim Xml定価 As String
        Dim Xml移動平均 As String
        Dim Xml仕入先 As String
        Dim Xml売価込 As String
        Dim Xml売価 As String
        Dim Xml原価込 As String
        Dim Xml原価 As String
        Dim Xml特売価込 As String
        Dim Xml特売価 As String
        Dim Xml特原価込 As String
        Dim Xml特原価 As String
        Dim Xml仕入先1 As String
        Dim Xml売価1込 As String
        Dim Xml売価1 As String
        Dim Xml原価1込 As String
        Dim Xml原価1 As String
        Dim Xml仕入先2 As String
        Dim Xml売価2込 As String
        Dim Xml売価2 As String
        Dim Xml原価2込 As String
        Dim Xml原価2 As String
        Dim Xml顧客単価1 As String
        Dim Xml顧客単価2 As String
        Dim Xml顧客単価3 As String
        Dim Xml最終売上 As String
        Dim Xml最初仕入 As String
        Dim Xml最終仕入 As String
        Dim Xmlカラー番 As String
        Dim Xmlサイズ番 As String
        Dim Xml季節 As String
        Dim Xml原価金額 As String
        Dim Xmlプレス As String
        Dim Xml企画1 As String
        Dim Xml企画2 As String
        Dim Xml企画3 As String
        Dim Xml企画4 As String
        Dim Xml企画5 As String
        Dim Xml企画6 As String
        Dim Xml品番1 As String
        Dim Xml品番2 As String
        Dim Xml在庫数量 As String
        Dim Xml在庫下代 As String
        Dim Xml在庫上代 As String
        Dim Xml自由1 As String
        Dim Xml緊急登録 As String
        Dim Xml決済日付 As String
        Dim Xml顧客売価1 As String
        Dim Xml顧客売価1S As String
        Dim Xml顧客売価2 As String
        Dim Xml顧客売価2S As String
        Dim Xml顧客売価3 As String
        Dim Xml顧客売価3S As String
        Dim Xml顧客売価4 As String
        Dim Xml顧客売価4S As String
        Dim Xml顧客売価5 As String
        Dim Xml顧客売価5S As String
        Dim Xml顧客売価6 As String
        Dim Xml顧客売価6S As String
        Dim Xml顧客売価7 As String
        Dim Xml顧客売価7S As String
        Dim Xml顧客売価8 As String
        Dim Xml顧客売価8S As String
        Dim Xml顧客売価9 As String
        Dim Xml顧客売価9S As String
        Dim Xml顧客売価10 As String
        Dim Xml顧客売価10S As String
        Dim Xml発売日 As String
        Dim Xml締切日 As String
        Dim Xmlメモ As String
        Dim Xml売上値引率 As String
        Dim Xml最小発注数 As String
        Dim Xml最大発注数 As String
        Dim Xml画像ファイル名 As String
        Dim Xml免税区分 As String
        Dim Xml付与ポイント As String
        Dim Xml発注区分 As String
        Dim Xml発注単位 As String
        Dim Xml発注停止 As String
        Dim Xmlパーセント歩積み As String
        Dim Xml金額歩積み As String
        Dim Xml歩積みフラグ As String
        Dim Xml素原価込 As String
        Dim Xml素原価 As String
        Dim Xml素原価1込 As String
        Dim Xml素原価1 As String
        Dim Xml素原価2込 As String
        Dim Xml素原価2 As String
        Dim Xml特素原価込 As String
        Dim Xml特素原価 As String
        Dim Xml発注点 As String
        Dim Xml適正在庫 As String
        Dim Xml読込ファイル As String
        Dim Xml正常ファイル As String
        Dim Xmlエラーファイル As String
        Dim Xml帳票ヘッダーA As String
        Dim Xmlプリンター As String
    End Structure
#End Region


    '消費税計算関数
    Private Function FncTAX_Comp(ByVal decSou As Decimal, _
                                       ByVal blnTAX As Boolean, _
                                       ByVal intBUMON As Integer, _
                                       ByVal inttaxkubn As Integer, _
                                       ByVal intDATE As Integer, _
                                       ByVal intKETA As Integer) As Decimal

        Dim intTaxNo As Integer
        Dim FindKey(0) As Object
        Dim TAXROW As System.Data.DataRow
        Dim decTAX As Decimal

        decTAX = 0

        ' FncTaxSyori does not set the digit count itself, so it must be on the shared calculator
        ' before the call below.
        gobj共通TAX.mintInKeta = intKETA


        '初期化
        intTaxNo = 0

        ' Rows.Find searches by the table's primary key, so gdtbBumon needs a primary key on the
        ' department column. The one-element array matches a single-column key.
        FindKey(0) = intBUMON
        TAXROW = gdtbBumon.Rows.Find(FindKey)
        ' With an unknown department, tax table row 1 is used and the tax kind is forced to 0,
        ' overriding whatever the caller passed.
        If TAXROW Is Nothing Then
            intTaxNo = 1
            inttaxkubn = 0

        Else
            intTaxNo = CInt(TAXROW("TAXNO"))
            ' Kind 9 means "use the department's own setting". For example, if kind 9 is passed
            ' and URITAX is 1, kind 1 is used. Because the parameter is ByVal, reassigning it does
            ' not change the caller's variable.
            If inttaxkubn = 9 Then
                inttaxkubn = CInt(TAXROW("URITAX"))
            End If

        End If
        ' blnTAX is passed straight through as blnIN, which selects whether subTAXIN or subTAXOut
        ' runs. Both branches share the same rounding field, mintHasu.
        If blnTAX = True Then
            decTAX = FncTaxSyori(intDATE, intTaxNo, inttaxkubn, mintHasu, True, decSou)
        Else
            decTAX = FncTaxSyori(intDATE, intTaxNo, inttaxkubn, mintHasu, False, decSou)
        End If

        Return decTAX


    End Function
    '消費税切捨て他
    Private Function FncTaxSyori(ByVal intDate As Integer, ByVal intTaxNo As Integer, ByVal intTaxKubn As Integer, ByVal intHasu As Integer, ByVal blnIN As Boolean, ByVal decSouData As Decimal) As Decimal
        Dim intTaxRate As Integer
        Dim refFkey(0) As Object
        Dim refrow As System.Data.DataRow
        Dim decTAX As Decimal

        ' Starting from the input means kind 2 returns the amount unchanged, without touching the
        ' calculator.
        decTAX = decSouData


        '初期化
        intTaxRate = 0


        Select Case intTaxKubn
            Case 2
                '非課税

            Case Else
                ' The tax number found from the department is the primary key into gdtbTax.
                refFkey(0) = intTaxNo
                refrow = gdtbTax.Rows.Find(refFkey)
                ' A missing tax number falls back to row 1. If row 1 is also missing, the rate
                ' stays 0 and the amount still goes through the calculator below.
                If refrow Is Nothing Then
                    refFkey(0) = 1
                    refrow = gdtbTax.Rows.Find(refFkey)

                    ' A ZDATE of 0, or one later than intDate, selects RITU1; otherwise RITU2 is
                    ' used. For example, with ZDATE 500, an intDate of 499 gives RITU1 and an
                    ' intDate of 500 gives RITU2. The integer comparison relies on the date values
                    ' ordering numerically.
                    If refrow Is Nothing Then
                        'エラー
                    Else
                        '適用判定
                        If CInt(refrow("ZDATE")) = 0 Or CInt(refrow("ZDATE")) > intDate Then
                            '旧消費税率
                            intTaxRate = CInt(refrow("RITU1"))
                        Else
                            '新消費税率
                            intTaxRate = CInt(refrow("RITU2"))
                        End If
                    End If

                Else
                    '適用判定
                    If CInt(refrow("ZDATE")) = 0 Or CInt(refrow("ZDATE")) > intDate Then
                        '旧消費税率
                        intTaxRate = CInt(refrow("RITU1"))
                    Else
                        '新消費税率
                        intTaxRate = CInt(refrow("RITU2"))
                    End If

                End If

                '消費税計算
                If blnIN = True Then
                    ' The amount, rounding type and rate must all be assigned before subTAXIN
                    ' runs. The result is then read from mdecTAXInData.
                    With gobj共通TAX
                        .mdecTAXOutData = decSouData
                        .mintInType = intHasu
                        .mintTAX = intTaxRate
                        '消費税計算(外税→内税）
                        .subTAXIN()
                        decTAX = gobj共通TAX.mdecTAXInData
                    End With

                Else
                    '消費税計算(内税→外税）
                    With gobj共通TAX
                        ' This mirrors the branch above: the input goes into mdecTAXInData,
                        ' subTAXOut runs, and the result is read from mdecTAXOutData.
                        .mdecTAXInData = decSouData
                        .mintInType = intHasu
                        .mintTAX = intTaxRate
                        .subTAXOut()
                        decTAX = gobj共通TAX.mdecTAXOutData
                    End With

                End If
        End Select



        ' The result is either the unchanged input (kind 2) or the calculator's output at the rate
        ' chosen above.
        Return decTAX
    End Function

    '歩積計算関数
    Private Function FncCALC_UKINS(ByVal decSou As Decimal, _
                                       ByVal intBUMON As Integer, _
                                       ByVal inttaxkubn As Integer, _
                                       ByVal intDATE As Integer, _
                                       ByVal intKETA As Integer) As Decimal

        Dim intTaxNo As Integer
        Dim FindKey(0) As Object
        Dim TAXROW As System.Data.DataRow
        Dim decTAX As Decimal

        decTAX = 0

        ' As in FncTAX_Comp, the digit count must be set before FncTaxSyori is reached.
        gobj共通TAX.mintInKeta = intKETA


        '初期化
        intTaxNo = 0

        FindKey(0) = intBUMON
        TAXROW = gdtbBumon.Rows.Find(FindKey)
        ' An unknown department forces kind 0, so the amount always passes through the calculator
        ' using tax table row 1.
        If TAXROW Is Nothing Then
            intTaxNo = 1
            inttaxkubn = 0

        Else
            intTaxNo = CInt(TAXROW("TAXNO"))
            If inttaxkubn = 9 Then
                inttaxkubn = CInt(TAXROW("URITAX"))
            End If

        End If
        ' Only kind 0 is converted, and always with blnIN True. Kinds 1, 2 and any other value
        ' return decSou unchanged.
        Select Case inttaxkubn
            Case 0      '外税
                decTAX = FncTaxSyori(intDATE, intTaxNo, inttaxkubn, mintHasu, True, decSou)

            Case 1      '内税
                ' Kind 1 amounts are returned as given, without looking up a rate.
                decTAX = decSou

            Case Else
                decTAX = decSou
        End Select


        ' The result is the converted amount for kind 0 and the original amount for every other
        ' kind.
        Return decTAX


    End Function
End Class
End Namespace
