' Imports order CSV records into order slips. The import loads a field-definition file, turns each
' parsed CsvModel record into one or more comma-separated lines, validates them into the shared
' gudtHACYU array, and later writes the valid lines as slips through gobjHACY. subXml_画面定義_Read
' must run first, because it fills gudt項目Data, gintMax_HACYUcolam and the report headings that
' parsing and output rely on. FncCSV読込処理 then fills gudtHACYU from index 1 and stores the line
' count in gstrCSV_File_Co, which Fnc実行処理 reads as its loop limit. Rows at error level 9 are left
' out of the report table and the write, while CSV書出 lists every row with a nonzero level.
' Progress and footer text go out through the three events, and product, department and supplier
' lookups are cached in dictionaries keyed by their codes.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports frmMASTER_GET

Namespace H0291MH.H0291MT
Partial Public Class mFrmH0291MT

#Region "XmlType"
    ''' <summary>
    ''' Holds the field-definition file, with each member being one comma-separated definition line.
    ''' For item members, sub各項目定義変換処理 reads the fields in this order: dummy, name, flag, CSV
    ''' column, check, numeric, zero, byte size and null. The two 帳票ヘッダー members instead hold a
    ''' dummy followed by headings, and Xmlプリンター is taken whole as the printer name. XmlSerializer
    ''' writes each public field as an element named after it, so renaming a member changes the file
    ''' layout.
    ''' </summary>
    Public Structure XmlData

        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml種別 As String
        Public Xmlヘダー As String
        Public Xml発注日付 As String
        Public Xml店舗 As String
        Public Xml区分 As String
        Public Xml仕入先 As String
        Public Xml伝票番号 As String
        Public Xml行番号 As String
        Public Xml納入予定日 As String
        Public Xml担当者 As String
        Public Xml委託 As String
        Public Xmlメーカー As String
        Public Xml部門 As String
        Public Xml商品 As String
        Public Xml特売 As String
        Public Xml発注区分 As String
        Public Xml発注方法 As String
        Public Xml税区分 As String
        Public Xml数量 As String
        Public Xml入り数 As String
        Public Xml売価 As String
        Public Xml売価S As String
        Public Xml原価 As String
        Public Xml原価S As String
        Public Xml備考1 As String
        Public Xml備考2 As String
        Public Xml製品仕上 As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xmlカラー名称 As String
        Public Xmlサイズ名称 As String
        Public Xmlタグ番号 As String
        Public Xml読込ファイル As String
        Public Xml正常ファイル As String
        Public Xmlエラーファイル As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xmlプリンター As String

    End Structure


#End Region

#Region "ProgressBarEvent"

    ''' <summary>
    ''' FncCSV読込処理 and Fnc実行処理 raise these. ProgressInitialize gives the number of lines about to be
    ''' handled and ProgressChanged the 1-based line just handled. FooterMessageChanged gives a
    ''' status text, with isAlert True only for the failure message of Fnc実行処理.
    ''' </summary>
    Public Event ProgressInitialize(ByVal Maximum As Integer)
    Public Event ProgressChanged(ByVal Value As Integer)
    Public Event FooterMessageChanged(ByVal Message As String, ByVal isAlert As Boolean)

#End Region
    ''' <summary>
    ''' Loaded by subXml_画面定義_Read or filled with defaults by subXML_NoFile; sub確認 and sub変更 hand it
    ''' to the change form.
    ''' </summary>
    Public mXml画面定義 As XmlData
    ''' <summary>
    ''' Relative path appended either to the system directory or to gstrAPL_PATH, which is why it
    ''' keeps its leading backslash.
    ''' </summary>
    Public mstr画面定義_File As String = "\INI\H0291MH_発注CSV取込.xml"
    ''' <summary>
    ''' Full path resolved by subXml_画面定義_Read; subXML_NoFile writes the default definition to this
    ''' same path.
    ''' </summary>
    Public mstrXml画面定義_File As String

    ''' <summary>
    ''' The definition file is read and written in this encoding, and FncByte_check measures text
    ''' sizes in Shift_JIS too, so a full-width character counts as two bytes.
    ''' </summary>
    Public Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Built once for XmlData and shared by the read path and the default-write path.
    ''' </summary>
    Public serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Per-store line counter used by FncCSV読込処理. Each read of Value increments the count before
    ''' returning it, so the first read returns 1, the second 2, and so on.
    ''' </summary>
    Public Class Gyo
        Private _value As Integer = 0

        Public ReadOnly Property Value As Integer
            Get
                ' Because the increment sits inside the getter, even evaluating Value in a
                ' debugger watch advances the line number.
                _value += 1

                Return _value
            End Get
        End Property

    End Class

#Region "発注明細参照"
    ''' <summary>
    ''' Opens the change form in read-only mode and blocks until it closes. XmlData is a structure,
    ''' so this assignment gives the form its own copy of the definition.
    ''' </summary>
    Public Sub sub確認()
        Dim frmHC As Form = New FrmH0291MT_変更

        CType(frmHC, FrmH0291MT_変更).mXml画面定義 = mXml画面定義
        CType(frmHC, FrmH0291MT_変更).gblnRead_only = True
        frmHC.ShowDialog()
    End Sub
#End Region

#Region "発注明細変更"
    ''' <summary>
    ''' Opens the change form for editing and returns its gblnSetFlag once the modal dialog closes.
    ''' The definition is copied member by member into the form's copy, so a member added to XmlData
    ''' receives no value from here unless a matching line is added.
    ''' </summary>
    Public Function sub変更() As Boolean
        Dim frmHC As Form = New FrmH0291MT_変更

        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml名称 = mXml画面定義.Xml名称
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlタイトル = mXml画面定義.Xmlタイトル
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml種別 = mXml画面定義.Xml種別
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlヘダー = mXml画面定義.Xmlヘダー
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml発注日付 = mXml画面定義.Xml発注日付
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml店舗 = mXml画面定義.Xml店舗
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml区分 = mXml画面定義.Xml区分
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml仕入先 = mXml画面定義.Xml仕入先
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml伝票番号 = mXml画面定義.Xml伝票番号
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml行番号 = mXml画面定義.Xml行番号
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml納入予定日 = mXml画面定義.Xml納入予定日
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml担当者 = mXml画面定義.Xml担当者
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml委託 = mXml画面定義.Xml委託
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlメーカー = mXml画面定義.Xmlメーカー
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml部門 = mXml画面定義.Xml部門
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml商品 = mXml画面定義.Xml商品
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml特売 = mXml画面定義.Xml特売
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml発注区分 = mXml画面定義.Xml発注区分
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml発注方法 = mXml画面定義.Xml発注方法
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml税区分 = mXml画面定義.Xml税区分
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml数量 = mXml画面定義.Xml数量
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml入り数 = mXml画面定義.Xml入り数
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml売価 = mXml画面定義.Xml売価
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml売価S = mXml画面定義.Xml売価S
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml原価 = mXml画面定義.Xml原価
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml原価S = mXml画面定義.Xml原価S
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml備考1 = mXml画面定義.Xml備考1
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml備考2 = mXml画面定義.Xml備考2
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml製品仕上 = mXml画面定義.Xml製品仕上
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml品番 = mXml画面定義.Xml品番
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlカラー = mXml画面定義.Xmlカラー
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlサイズ = mXml画面定義.Xmlサイズ
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml季節 = mXml画面定義.Xml季節
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlカラー名称 = mXml画面定義.Xmlカラー名称
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlサイズ名称 = mXml画面定義.Xmlサイズ名称
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlタグ番号 = mXml画面定義.Xmlタグ番号

        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml読込ファイル = mXml画面定義.Xml読込ファイル
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml正常ファイル = mXml画面定義.Xml正常ファイル
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlエラーファイル = mXml画面定義.Xmlエラーファイル

        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml帳票ヘッダーA = mXml画面定義.Xml帳票ヘッダーA
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xml帳票ヘッダーB = mXml画面定義.Xml帳票ヘッダーB
        CType(frmHC, FrmH0291MT_変更).mXml画面定義.Xmlプリンター = mXml画面定義.Xmlプリンター


        ' Set before ShowDialog so the form opens editable; ShowDialog does not return until the
        ' user closes the form.
        CType(frmHC, FrmH0291MT_変更).gblnRead_only = False
        frmHC.ShowDialog()

        Return CType(frmHC, FrmH0291MT_変更).gblnSetFlag
    End Function
#End Region


    ''' <summary>
    ''' Builds report rows from gudtHACYU, skipping index 0 (left empty by FncCSV読込処理) and every row
    ''' at error level 9. It returns a copy whose rows are physically ordered by store, slip number
    ''' and line number.
    ''' </summary>
    Public Function GetReportData() As DataTable
        Dim table = CreateDataTable()

        For Each hacyu In gudtHACYU.Skip(1).Where(Function(x) x.mintERR < 9)
            Dim row = table.NewRow
            row("S_DATE") = hacyu.mintSDATE
            row("TENPO") = hacyu.mintTENPO
            row("KUBN") = hacyu.mintKUBN
            row("SIIRE") = hacyu.mintSIIRE
            row("DENP") = hacyu.mintDENP
            row("GYO") = hacyu.mintGYO
            row("NDATE") = hacyu.mintNDATE
            row("TANTO") = hacyu.mlngTANTO
            ' The column name carries a trailing space and must match the name in CreateDataTable
            ' exactly; the DataRow indexer throws for an unknown column name.
            row("MAKER ") = hacyu.mintMaker
            row("BUMON") = hacyu.mintBUMON
            row("JAN") = hacyu.mlngJAN
            row("KOSU") = hacyu.mdecKOSU
            row("DKINS") = hacyu.mdecDKIN
            ' Extended amounts are computed here rather than taken from the row: a cost of 120 for
            ' 3 pieces gives DKEIS 360, and UKEIS multiplies the tax-included sale price UKINS the
            ' same way.
            row("DKEIS") = hacyu.mdecDKIN * hacyu.mdecKOSU
            row("UKINS") = hacyu.mdecUKINS
            row("UKEIS") = hacyu.mdecUKINS * hacyu.mdecKOSU
            row("MEMO1") = hacyu.mstrMEMO1
            row("TAXKUBN") = hacyu.mintTAXKUBN
            row("HINBAN") = hacyu.mstrHINBAN
            row("COLOR") = hacyu.mstrCOLOR
            row("SSIZE") = hacyu.mstrSSIZE
            row("JAN_NM") = hacyu.mstrNM
            ' Store, supplier and staff names are looked up by code in the preloaded tables
            ' through GetNM_MyTable.
            row("TENPO_NM") = GetNM_MyTable(gdtbTenpo, hacyu.mintTENPO)
            row("SIIRE_NM") = GetNM_MyTable(gdtbSiire, hacyu.mintSIIRE)
            row("TANTO_NM") = GetNM_MyTable(gdtbTanto, hacyu.mlngTANTO)
            ' Writes the row's current mdecDKINS onto its CsvModel before the model is stored in
            ' the CSV column.
            hacyu.csv.Dkins = hacyu.mdecDKINS
            row("CSV") = hacyu.csv
            table.Rows.Add(row)
        Next

        Dim sv As DataView = table.DefaultView
        ' Clone copies only the schema, so the sorted rows can be imported into an empty table
        ' with identical columns.
        Dim newTable As DataTable = table.Clone()
        ' Sorting the view does not reorder table.Rows. Importing the view's rows one by one fixes
        ' the order for callers that read Rows directly.
        sv.Sort = "TENPO, DENP,GYO"
        For Each v As DataRowView In sv
            newTable.ImportRow(v.Row)
        Next

        Return newTable
    End Function

    ''' <summary>
    ''' Schema used by GetReportData. Each column type must accept the value assigned there, and the
    ''' CSV column holds the CsvModel object itself rather than text.
    ''' </summary>
    Private Function CreateDataTable() As DataTable
        Dim table = New DataTable

        Call table.Columns.Add("S_DATE", GetType(Integer))
        Call table.Columns.Add("TENPO", GetType(Integer))
        Call table.Columns.Add("KUBN", GetType(Integer))
        Call table.Columns.Add("SIIRE", GetType(Integer))
        Call table.Columns.Add("DENP", GetType(Integer))
        Call table.Columns.Add("GYO", GetType(Integer))
        Call table.Columns.Add("NDATE", GetType(Integer))
        Call table.Columns.Add("TANTO", GetType(Long))
        Call table.Columns.Add("MAKER ", GetType(Integer))
        Call table.Columns.Add("BUMON", GetType(Integer))
        Call table.Columns.Add("JAN", GetType(Long))
        Call table.Columns.Add("KOSU", GetType(Decimal))
        Call table.Columns.Add("UKINS", GetType(Decimal))
        Call table.Columns.Add("DKINS", GetType(Decimal))
        Call table.Columns.Add("MEMO1", GetType(String))
        Call table.Columns.Add("TAXKUBN", GetType(Integer))
        Call table.Columns.Add("UKEIS", GetType(Decimal))
        Call table.Columns.Add("DKEIS", GetType(Decimal))
        Call table.Columns.Add("HINBAN", GetType(String))
        Call table.Columns.Add("COLOR", GetType(String))
        Call table.Columns.Add("SSIZE", GetType(String))
        Call table.Columns.Add("JAN_NM", GetType(String))
        Call table.Columns.Add("TENPO_NM", GetType(String))
        Call table.Columns.Add("SIIRE_NM", GetType(String))
        Call table.Columns.Add("TANTO_NM", GetType(String))
        Call table.Columns.Add("CSV", GetType(CsvModel))

        Return table
    End Function


    ''' <summary>
    ''' Produces the error list as text lines: a title line, one line of column headings, then one
    ''' line per row with a nonzero error level, in gudtHACYU order.
    ''' </summary>
    Public Function CSV書出() As List(Of String)
        Dim csvs As New List(Of String)
        Call fncCSV_Write_Head(csvs)
        Call fncCSV_Write_Item(csvs)
        Return csvs
    End Function

    ''' <summary>
    ''' The title is gHeaderTitle with every full-width and half-width space removed, followed by
    ''' the program ID in parentheses. The entry itself ends in vbCrLf.
    ''' </summary>
    Private Function fncCSV_Write_Head(csvs As IList(Of String)) As Boolean

        Dim strWK_Title As String = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        csvs.Add(strWK_Title)
        Call fncCSV_Write_Title(csvs)

    End Function

    ''' <summary>
    ''' Headings come from header line A (index 0). Its first eight names, each followed by a comma,
    ''' match the eight values fncCSV_Write_Item writes per row.
    ''' </summary>
    Private Function fncCSV_Write_Title(csvs As IList(Of String)) As Boolean

        Dim strWK_Title As String = ""

        With gudt帳票ヘッダー項目Data(0)
            strWK_Title = strWK_Title & .mstrHeaderNm1 & ","
            strWK_Title = strWK_Title & .mstrHeaderNm2 & ","
            strWK_Title = strWK_Title & .mstrHeaderNm3 & ","
            strWK_Title = strWK_Title & .mstrHeaderNm4 & ","
            strWK_Title = strWK_Title & .mstrHeaderNm5 & ","
            strWK_Title = strWK_Title & .mstrHeaderNm6 & ","
            strWK_Title = strWK_Title & .mstrHeaderNm7 & ","
            strWK_Title = strWK_Title & .mstrHeaderNm8 & ","
        End With

        csvs.Add(strWK_Title)

    End Function

    ''' <summary>
    ''' Walks gudtHACYU from index 1 and emits only rows with a nonzero error level. Numbers use
    ''' format #0, so a zero prints as 0 rather than as an empty field.
    ''' </summary>
    Private Function fncCSV_Write_Item(csvs As IList(Of String)) As Boolean

        Dim intI As Integer = 0
        Dim strWK_Item As String

        fncCSV_Write_Item = True


        For intI = 1 To gudtHACYU.Length - 1
            With gudtHACYU(intI)
                strWK_Item = ""
                If .mintERR <> 0 Then
                    strWK_Item = strWK_Item & Format(.mintSDATE, "#0") & ","
                    strWK_Item = strWK_Item & Format(.mintTENPO, "#0") & ","
                    strWK_Item = strWK_Item & Format(.mintSIIRE, "#0") & ","
                    strWK_Item = strWK_Item & .mstrHINBAN & ","
                    strWK_Item = strWK_Item & Format(.mintBUMON, "#0") & ","
                    strWK_Item = strWK_Item & .mstrSSIZE & ","
                    strWK_Item = strWK_Item & .mstrCOLOR & ","
                    ' mstrErr already begins with a comma and holds one comma-separated message
                    ' per failure, in the order FncCSV_Data_Set recorded them.
                    strWK_Item = strWK_Item & .mstrErr & ","

                    csvs.Add(strWK_Item)
                End If
            End With

        Next

    End Function

    ''' <summary>
    ''' Turns parsed CsvModel records into numbered CSV lines and parses each line into gudtHACYU. A
    ''' record whose first store entry has a positive quantity yields one line for that store. A
    ''' record whose first entry is zero yields one line per later store entry with a positive
    ''' quantity, and a negative first quantity yields none. Records with IsError set are skipped.
    ''' Every line shares one slip number, and line numbers restart at 1 for each store code.
    ''' </summary>
    Public Function FncCSV読込処理(data As IList(Of CsvModel)) As Boolean

        Dim ret As Boolean = True


        Dim intLine As Integer = 0

        'case 発注チェックNG
        gintERRType = 9

        ' gintERRType has just been set to 9, so every failure recorded through code 90 during
        ' this import also keeps the row out of the report and the write.
        gintOK_Co = 0
        gintNG_Co = 0
        intLine = 0
        ' The slip number is read from mintHacyuSEQ_999 right after pfcGetHacyuSEQ_999, and this
        ' single value is given to every generated line.
        gobjCommDB.pfcGetHacyuSEQ_999()
        Dim denp As Integer = gobjCommDB.mintHacyuSEQ_999
        ' Keyed by store code, so each store keeps its own Gyo counter. For example, two lines for
        ' store 5 and one for store 7 get line numbers 1, 2 and 1.
        Dim gyo999 = New Dictionary(Of Integer, Gyo)
        Dim nomalData = New List(Of KeyValuePair(Of CsvModel, String))


        ' Both passes append to nomalData, so all lines from single-store records come before
        ' lines from multi-store records, whatever their order in data.
        For Each m In data.Where(Function(x) x.TenpoList.First().Kosu > 0)
            If Not m.IsError Then
                Dim tenpo = m.TenpoList.First()
                Dim g As Gyo
                If gyo999.ContainsKey(tenpo.Cd) Then
                    g = gyo999(tenpo.Cd)
                Else
                    g = New Gyo
                    gyo999.Add(tenpo.Cd, g)
                End If

                ' g.Value is read exactly once per line, which both supplies the line number and
                ' advances that store's counter.
                Call nomalData.Add(New KeyValuePair(Of CsvModel, String)(m, CreateCsv(m, tenpo, tenpo.Kosu, denp, g.Value)))
            End If
        Next

        ' The first store entry is skipped in this pass because its quantity is zero here.
        For Each m In data.Where(Function(x) x.TenpoList.First().Kosu = 0)
            If Not m.IsError Then
                For Each tenpo In m.TenpoList.Skip(1).Where(Function(x) x.Kosu > 0)
                    Dim g As Gyo
                    If gyo999.ContainsKey(tenpo.Cd) Then
                        g = gyo999(tenpo.Cd)
                    Else
                        g = New Gyo
                        gyo999.Add(tenpo.Cd, g)
                    End If

                    Call nomalData.Add(New KeyValuePair(Of CsvModel, String)(m, CreateCsv(m, tenpo, tenpo.Kosu, denp, g.Value)))
                Next
            End If
        Next

        RaiseEvent FooterMessageChanged("発注読込処理を開始しました。", False)
        RaiseEvent ProgressInitialize(nomalData.Count)

        ' Sizing to Count gives indices 0 to Count. Lines are stored from 1 and index 0 stays
        ' empty, which is why the other methods start at 1 or skip the first element.
        ReDim gudtHACYU(nomalData.Count)
        For Each m In nomalData
            intLine = intLine + 1

            ' Parses and validates the generated line into gudtHACYU(intLine) and updates
            ' gintOK_Co or gintNG_Co.
            Call FncCSV_Data_処理(m.Value, intLine)

            ' These assignments run after parsing, so they replace any value the line set for the
            ' same fields. The purchase class is always 1, and mstrHINBAN, mintBUMON, mstrCOLOR
            ' and mstrSSIZE come from the CsvModel.
            gudtHACYU(intLine).mintKUBN = 1
            gudtHACYU(intLine).intTagHDate = m.Key.TagDate
            gudtHACYU(intLine).mstrFileName = m.Key.ImportFile
            gudtHACYU(intLine).mstrHINBAN = m.Key.Hinban
            gudtHACYU(intLine).mintBUMON = m.Key.Bumon
            gudtHACYU(intLine).mstrCOLOR = m.Key.Color
            gudtHACYU(intLine).mstrSSIZE = m.Key.SSize
            gudtHACYU(intLine).csv = m.Key

            RaiseEvent ProgressChanged(intLine)

        Next
        ' Fnc実行処理 uses this count as the number of lines to process.
        gstrCSV_File_Co = intLine

        RaiseEvent FooterMessageChanged("発注読込処理を終了しました。", False)

        Return ret

    End Function

    ''' <summary>
    ''' Builds one line of 13 comma-separated fields in a fixed order and records the slip number on
    ''' the store entry. Under the default definition the column numbers map these fields in turn to
    ''' Xml発注日付, Xml店舗, Xml仕入先, Xml納入予定日, Xml商品, Xml数量, Xml売価S, Xml原価, Xmlタグ番号, Xml担当者, Xml備考1,
    ''' Xml伝票番号 and Xml行番号.
    ''' </summary>
    Private Function CreateCsv(m As CsvModel, tenpo As CsvTenpo, ByVal kosu As Decimal, ByVal denp As Integer, gyo As Integer) As String
        tenpo.HDenp = denp

        ' Values are joined without quoting, so a value that contains a comma adds a field, and
        ' the line then fails the column-count check in FncCSV_Data_処理.
        Return String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12}", New Object() {m.SDate, tenpo.Cd, m.Siire, m.NDate, m.Jan, kosu, m.Ukin_n, m.Dkin,
                             m.LabelNo, m.Tanto, m.TagComment, denp, gyo})
    End Function

    ''' <summary>
    ''' Splits one line and stores each column through the definition whose intColam equals the
    ''' column's 1-based position. It then counts the row as OK or NG by its final error level.
    ''' </summary>
    Private Function FncCSV_Data_処理(ByVal strData As String, ByVal intLine As Integer) As Boolean

        Dim intI As Integer
        Dim astrData() As String

        FncCSV_Data_処理 = True

        astrData = Split(strData, ",")

        ' The column count must equal gintMax_HACYUcolam, the highest column among definitions
        ' with a positive flag; with the defaults that is 13, matching CreateCsv. On a mismatch
        ' the row gets level 9 and a format message, and no column is stored.
        If astrData.Length <> gintMax_HACYUcolam Then

            FncCSV_Data_Set(intLine, 92, "9")
            FncCSV_Data_Set(intLine, 91, FormatErrorMessage(astrData.Length))
            FncCSV_Data_処理 = False

        Else
            ' The supplier starts at gintKoteiSiire and is replaced only when a definition maps a
            ' column to index 5.
            gudtHACYU(intLine).mintSIIRE = gintKoteiSiire
            For intI = 0 To gintMax_HACYUcolam - 1
                ' Scans definition indices 2 to 150, so the file settings at 201 and above never
                ' receive CSV data. If several definitions name the same column, each of them
                ' receives that column.
                For intXmlPoint = 2 To 150
                    If gudt項目Data(intXmlPoint).intFlag = 1 Then
                        If gudt項目Data(intXmlPoint).intColam = intI + 1 Then
                            ' Double quotes are removed anywhere in the value, not only at its
                            ' ends, before trimming. Columns are handled left to right, so a later
                            ' column can overwrite a field defaulted by an earlier one, such as
                            ' the delivery date copied from the order date.
                            If FncCSV_Data_Check_Main(intLine, intXmlPoint, astrData(intI).Replace("""", "").Trim()) = False Then
                                FncCSV_Data_処理 = False
                                Exit For
                            End If
                        End If
                    End If
                Next
                If FncCSV_Data_処理 = False Then
                    Exit For
                End If
            Next
        End If

        ' Counted once per line from the final error level, so a row with several failures still
        ' adds only one to gintNG_Co.
        If gudtHACYU(intLine).mintERR = 0 Then
            gintOK_Co = gintOK_Co + 1
        Else
            gintNG_Co = gintNG_Co + 1
        End If

    End Function

    ''' <summary>
    ''' Validates one column value against definition intxml and stores it through FncCSV_Data_Set
    ''' only when every check passes. Checks run in the order numeric, zero, byte size. The first
    ''' failure records the error level (code 90) and a message naming the field (code 91), and no
    ''' further check runs for this value.
    ''' </summary>
    Private Function FncCSV_Data_Check_Main(ByVal intLine As Integer, ByVal intxml As Integer, ByVal strData As String) As Boolean

        FncCSV_Data_Check_Main = True

        Dim intByte As Integer
        Dim intNull As Integer
        Dim intNumeric As Integer
        Dim intZero As Integer

        Dim strname As String

        strname = gudt項目Data(intxml).strName.Trim()
        intNumeric = gudt項目Data(intxml).intNumeric
        intZero = gudt項目Data(intxml).intZero
        intByte = gudt項目Data(intxml).intByte
        intNull = gudt項目Data(intxml).intNull

        ' Comparing a String with Nothing using = is also true for an empty string, and the value
        ' arrives trimmed, so a blank column lands here. The blank is reported as an error only
        ' when the definition's null setting is nonzero.
        If strData = Nothing Then
            If intNull = 0 Then
                If intNumeric = 0 Then
                    strData = " "
                Else
                    strData = "0"
                End If
            Else

                FncCSV_Data_Set(intLine, 90, "1")
                FncCSV_Data_Set(intLine, 91, NullErrorMessage(strname))
            End If

        Else

            If FncNumeric_check(strData, intNumeric) = True Then
                If FncZero_check(strData, intZero, intNumeric) = True Then
                    If FncByte_check(strData, intByte, intNumeric) = True Then
                        Call FncCSV_Data_Set(intLine, intxml, strData)
                    Else
                        FncCSV_Data_Set(intLine, 90, "1")
                        FncCSV_Data_Set(intLine, 91, ByteErrorMessage(strname))
                    End If
                Else
                    FncCSV_Data_Set(intLine, 90, "1")
                    FncCSV_Data_Set(intLine, 91, ZeroErrorMessage(strname))
                End If
            Else
                FncCSV_Data_Set(intLine, 90, "1")
                FncCSV_Data_Set(intLine, 91, NumericErrorMessage(strname))
            End If
        End If

    End Function

    ''' <summary>
    ''' Applies only when the numeric setting is 1. IsNumeric accepts forms such as 12.5 or -3, so
    ''' signs and decimals pass here and only the range checks that follow can reject them.
    ''' </summary>
    Private Function FncNumeric_check(ByVal strData As String, ByVal intNumeric As Integer) As Boolean

        FncNumeric_check = True

        If intNumeric = 1 Then

            If IsNumeric(strData) = True Then
                '...処理なし
            Else
                FncNumeric_check = False
            End If

        End If

    End Function

    ''' <summary>
    ''' Rejects zero only for numeric fields whose zero setting is 1. CLng rounds before comparing,
    ''' so 0.4 also counts as zero, while 0.6 becomes 1 and passes.
    ''' </summary>
    Private Function FncZero_check(ByVal strData As String, ByVal intZero As Integer, ByVal intNumeric As Integer) As Boolean

        FncZero_check = True

        '*数値項目でゼロ不可の場合
        If intNumeric = 1 AndAlso intZero = 1 Then
            If CLng(strData) = 0 Then FncZero_check = False
        End If

    End Function

    ''' <summary>
    ''' For text fields, the Shift_JIS byte count must not exceed intByte, so a 50-byte note holds
    ''' 50 half-width or 25 full-width characters. For numeric fields, intByte is a digit count and
    ''' the value must not exceed 10 to the power intByte minus 1; the default store limit of 5
    ''' gives 99999.
    ''' </summary>
    Private Function FncByte_check(ByVal strData As String, ByVal intByte As Integer, ByVal intnumeric As Integer) As Boolean
        Dim lngStr As Long
        Dim lngMax As Long

        FncByte_check = True

        '*数値項目でない場合(バイト数チェック)
        If intnumeric = 0 Then

            lngStr = Encoding.GetEncoding("Shift_JIS").GetByteCount(strData)

            If lngStr > intByte Then FncByte_check = False

        Else
            '*数値の場合（入力可能な最大値のチェック）

            lngMax = CLng(Math.Pow(10, intByte) - 1)

            If CLng(strData) > lngMax Then FncByte_check = False

        End If

    End Function

    ''' <summary>
    ''' Stores a validated value into gudtHACYU(intLine) by definition index and applies that
    ''' field's own rules. Indices 90, 91 and 92 are commands, not definitions: 90 sets the error
    ''' level to gintERRType, 91 appends a message and 92 forces level 9. Master and date checks run
    ''' only when the check setting is 1, while the allowed-value lists for 区分, 委託, 特売, 発注方法 and 税区分
    ''' are always enforced.
    ''' </summary>
    Private Function FncCSV_Data_Set(ByVal intLine As Integer, ByVal intXml As Integer, ByVal strData As String) As Boolean
        Dim strname As String = ""
        Dim intCheck As Integer = 0

        FncCSV_Data_Set = True

        ' Name and check setting are read only for real definition indices, so commands 90 to 92
        ' leave intCheck at 0.
        If intXml < 90 Then
            strname = gudt項目Data(intXml).strName.Trim()
            intCheck = gudt項目Data(intXml).intCheck
        End If

        With gudtHACYU(intLine)

            Select Case intXml

                '*処理日
                Case 2
                    .mintSDATE = strData.Trim()
                    If intCheck = 1 Then
                        If FncDate_Check(.mintSDATE) = False Then
                            ' Errors for the order date, store, 区分, supplier and finish date
                            ' always use level 9, whereas the other fields use gintERRType.
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strname)
                        Else
                            ' Once the order date is valid, the delivery date defaults to it when
                            ' definition 8 has flag 0, and the finish date does when definition 38
                            ' has flag 0. A mapped column for those fields that comes later in the
                            ' line replaces the default.
                            If gudt項目Data(8).intFlag = 0 Then
                                .mintNDATE = .mintSDATE
                            End If
                            If gudt項目Data(38).intFlag = 0 Then
                                .mintNDATE1 = .mintSDATE
                            End If
                        End If
                    End If

                '*店舗
                Case 3
                    .mintTENPO = strData.Trim()
                    If intCheck = 1 Then
                        If FncTenpo_Check(.mintTENPO) = False Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mintTENPO)
                        End If
                    End If

                '*区分
                Case 4
                    .mintKUBN = strData.Trim()
                    ' Only 1 and 2 are accepted; any other value, including 0, sets level 9.
                    If .mintKUBN = 1 Or .mintKUBN = 2 Then
                    Else
                        .mintERR = 9
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strname, .mintKUBN)
                    End If


                '*仕入先
                Case 5
                    .mintSIIRE = strData.Trim()
                    If intCheck = 1 Then
                        If FncSiire_Check(.mintSIIRE) = False Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mintSIIRE)
                        End If
                    End If

                '*伝票番号
                Case 6
                    .mintDENP = strData.Trim()

                '*行番号
                Case 7
                    .mintGYO = strData.Trim()

                '*納入(予定日)
                Case 8
                    .mintNDATE = strData.Trim()
                    If intCheck = 1 Then
                        If FncDate_Check(.mintNDATE) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strname)
                        Else
                            ' When definition 38 is not mapped, the finish date is also set from
                            ' mintSDATE here.
                            If gudt項目Data(38).intFlag = 0 Then
                                .mintNDATE1 = .mintSDATE
                            End If
                        End If
                    End If

                '*担当者
                Case 9
                    .mlngTANTO = strData.Trim()
                    If intCheck = 1 Then
                        If FncTanto_Check(.mlngTANTO) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mlngTANTO)
                        End If
                    End If

                '*委託
                Case 10
                    .mintITAK = strData.Trim()
                    ' Accepted values are 0 and 1; anything else is recorded at gintERRType.
                    If .mintITAK = 0 Or .mintITAK = 1 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strname, .mintITAK)
                    End If

                '*メーカー
                Case 11
                    .mintMaker = strData.Trim()
                    If intCheck = 1 Then
                        If FncMaker_Check(.mintMaker) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mintMaker)
                        End If
                    End If

                '*部門
                Case 12
                    .mintBUMON = strData.Trim()
                    If intCheck = 1 Then
                        If FncBumon_Check(.mintBUMON) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mintBUMON)
                        End If
                    End If

                '*商品
                Case 13
                    .mlngJAN = strData.Trim()

                '*特売
                Case 14
                    .mintTOKUBAI = strData.Trim()
                    If .mintTOKUBAI = 0 Or .mintTOKUBAI = 1 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strname, .mintTOKUBAI)
                    End If

                '*発注区分
                Case 15
                    .mintHAKUBN = strData.Trim()

                '*発注方法
                Case 16
                    .mintHAHOU = strData.Trim()
                    ' Accepted values are 0, 1 and 2.
                    If .mintHAHOU = 0 Or .mintHAHOU = 1 Or .mintHAHOU = 2 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strname, .mintHAHOU)
                    End If

                '*税区分
                Case 17
                    .mintTAXKUBN = strData.Trim()
                    ' Accepted values are 0, 1, 2 and 9. A 9 makes Fnc実行処理 replace the tax class
                    ' with the department master's value.
                    If .mintTAXKUBN = 0 Or .mintTAXKUBN = 1 Or .mintTAXKUBN = 2 Or .mintTAXKUBN = 9 Then
                    Else
                        .mintERR = gintERRType
                        .mstrErr = .mstrErr & "," & InvalidErrorMessage(strname, .mintTAXKUBN)
                    End If

                '*数量
                Case 18
                    ' Quantity and prices get only the generic numeric, zero and byte checks.
                    ' subDKINUKIN_SYORI may later replace the prices from the product master.
                    .mdecKOSU = strData.Trim()

                '*入り数
                Case 19
                    .mintIRISUU = strData.Trim()

                '*売価
                Case 20
                    .mdecUKIN = strData.Trim()

                Case 21
                    .mdecUKINS = strData.Trim()

                '*原価
                Case 22
                    .mdecDKIN = strData.Trim()

                '*原価
                Case 23
                    .mdecDKINS = strData.Trim()

                '*備考１
                Case 28
                    .mstrMEMO1 = strData.Trim()

                '*備考2
                Case 29
                    .mstrMEMO2 = strData.Trim()

                '*製品仕上
                Case 38
                    .mintNDATE1 = strData.Trim()
                    If intCheck = 1 Then
                        If FncDate_Check(.mintNDATE1) = False Then
                            .mintERR = 9
                            .mstrErr = .mstrErr & "," & DateErrorMessage(strname)
                        End If
                    End If

                '*品番
                Case 39
                    .mstrHINBAN = strData.Trim()

                '*カラー
                Case 40
                    .mintCOLONO = strData.Trim()
                    If intCheck = 1 Then
                        ' After a successful check, the name is filled from GetNM_MySname with the
                        ' same code. A later name column (55 or 56) or the CsvModel values copied
                        ' in FncCSV読込処理 can still replace it.
                        If FncSName_Check(8, .mintCOLONO) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mintCOLONO)
                        Else
                            .mstrCOLOR = GetNM_MySname(8, .mintCOLONO)
                        End If
                    End If

                '*サイズ
                Case 41
                    .mintSIZENO = strData.Trim()
                    If intCheck = 1 Then
                        If FncSName_Check(6, .mintSIZENO) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mintSIZENO)
                        Else
                            .mstrSSIZE = GetNM_MySname(6, .mintSIZENO)
                        End If
                    End If

                '*季節
                Case 42
                    .mintKISETU = strData.Trim()
                    If intCheck = 1 Then
                        If FncSName_Check(3, .mintKISETU) = False Then
                            .mintERR = gintERRType
                            .mstrErr = .mstrErr & "," & MasterErrorMessage(strname, .mintKISETU)
                        End If
                    End If

                '*カラー名
                Case 55
                    .mstrCOLOR = strData.Trim()

                '*サイズ名
                Case 56
                    .mstrSSIZE = strData.Trim()

                Case 57

                    ' A tag number above zero later makes subHACYU_Set fill the tag fields of the
                    ' buffered line.
                    .mintTagNo = Trim(strData)

                ' Command codes: 90 uses the current gintERRType, whereas 92 always uses 9.
                Case 90

                    .mintERR = gintERRType

                Case 91

                    ' Each message gets a comma in front, so mstrErr begins with a comma and lists
                    ' messages in call order.
                    .mstrErr = .mstrErr & "," & strData

                Case 92

                    .mintERR = 9

            End Select
        End With

    End Function

    ''' <summary>
    ''' Fills prices from the product record last loaded into gobjSyohn.mudtSYOHN(0), so it must run
    ''' after subSyohn_Data_GET for the same line. Both sale prices are always replaced. Each cost
    ''' is replaced only when its definition (22 or 23) is not mapped, so with the defaults the
    ''' tax-excluded cost keeps the CSV value and the tax-included cost comes from the master.
    ''' </summary>
    Private Sub subDKINUKIN_SYORI(ByVal intline As Integer)
        Dim sngWk_DKin As Decimal
        Dim sngWk_DKins As Decimal
        Dim sngWk_UKin As Decimal
        Dim sngWk_UKins As Decimal

        Dim intFlag20 As Integer
        Dim intFlag21 As Integer
        Dim intFlag22 As Integer
        Dim intFlag23 As Integer

        intFlag20 = gudt項目Data(20).intFlag
        intFlag21 = gudt項目Data(21).intFlag
        intFlag22 = gudt項目Data(22).intFlag
        intFlag23 = gudt項目Data(23).intFlag

        With gobjSyohn.mudtSYOHN(0)
            sngWk_DKin = .mdecDKIN
            sngWk_DKins = .mdecDKINS
            sngWk_UKin = .mdecUKIN
            sngWk_UKins = .mdecUKINS
        End With


        With gudtHACYU(intline)
            .mdecUKINS = sngWk_UKins
            .mdecUKIN = sngWk_UKin
            If intFlag22 = 0 Then
                .mdecDKIN = sngWk_DKin
            End If
            If intFlag23 = 0 Then
                .mdecDKINS = sngWk_DKins
            End If
        End With

    End Sub

    ''' <summary>
    ''' Resolves the definition file path, then loads and converts the file. With system type 1 the
    ''' system directory is tried first and gstrAPL_PATH is the fallback; otherwise only
    ''' gstrAPL_PATH is used. A missing file is replaced by the built-in defaults, which are saved
    ''' to the resolved path so the next start reads them from disk.
    ''' </summary>
    Public Sub subXml_画面定義_Read()

        Dim objSR As StreamReader

        With gobjCommDB
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If File.Exists(mstrXml画面定義_File) = False Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With

        If File.Exists(mstrXml画面定義_File) = True Then
            objSR = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try

                ' Deserialize returns Object, which is converted implicitly to XmlData.
                ' subXml_to_項目Data runs only after a successful load.
                mXml画面定義 = serializer.Deserialize(objSR)
                objSR.Close()

                Call subXml_to_項目Data()

            Catch ex As Exception
                ' Any exception in the Try, including one thrown while converting definitions in
                ' subXml_to_項目Data, shows the FncGET_MSG(90, 90) message when that lookup
                ' succeeds, and then closes the form.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                objSR.Close()
                Me.Close()
            End Try
        Else
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub

    ''' <summary>
    ''' Fills every member with the default definition and writes it to mstrXml画面定義_File. After the
    ''' dummy and the name, each item line holds: flag (1 means read from a CSV column), column
    ''' number, check, numeric, zero, byte size and null setting. The 発注日付 line, for example, gives
    ''' flag 1, column 1, check 1, numeric 1, zero 1, 8 bytes and null 1, and leading zeros vanish
    ''' when sub各項目定義変換処理 converts the numbers.
    ''' </summary>
    Private Sub subXML_NoFile()
        mXml画面定義.Xml名称 = "Dummy,         発注明細ＣＳＶ取込,Flag,col,Check,Num,Zero,Byte,NULL,"
        mXml画面定義.Xmlタイトル = "Dummy,     発注ＣＳＶ取込処理,0000,014,00000,000,0000,0000,0,"
        mXml画面定義.Xml種別 = "Dummy,                 発注データ,0000,000,00000,000,0000,0000,0,"
        mXml画面定義.Xmlヘダー = "Dummy,                         ,0000,000,00000,000,0000,0000,0,"

        mXml画面定義.Xml発注日付 = "Dummy,               発注日付,0001,001,00001,001,0001,0008,1,"
        mXml画面定義.Xml店舗 = "Dummy,              　　　　 店舗,0001,002,00001,001,0001,0005,1,"
        mXml画面定義.Xml区分 = "Dummy,              　   仕入区分,0000,000,00000,001,0001,0001,0,"
        mXml画面定義.Xml仕入先 = "Dummy,                   仕入先,0001,003,00001,001,0001,0006,1,"
        mXml画面定義.Xml伝票番号 = "Dummy,               伝票番号,0001,012,00000,001,0001,0008,1,"
        mXml画面定義.Xml行番号 = "Dummy,              　　 行番号,0001,013,00000,001,0001,0003,1,"
        mXml画面定義.Xml納入予定日 = "Dummy,        　 納入予定日,0001,004,00001,001,0001,0008,1,"
        mXml画面定義.Xml担当者 = "Dummy,              　　 担当者,0001,010,00000,001,0001,0013,1,"
        mXml画面定義.Xml委託 = "Dummy,              　　　　 委託,0000,000,00000,001,0000,0001,0,"
        mXml画面定義.Xmlメーカー = "Dummy,               メーカー,0000,000,00000,001,0000,0009,1,"
        mXml画面定義.Xml部門 = "Dummy,              　　　　 部門,0000,000,00001,001,0001,0004,1,"
        mXml画面定義.Xml商品 = "Dummy,              　　　　 商品,0001,005,00000,001,0000,0013,0,"
        mXml画面定義.Xml特売 = "Dummy,              　　　　 特売,0000,000,00000,001,0000,0001,0,"
        mXml画面定義.Xml発注区分 = "Dummy,               発注区分,0000,000,00000,001,0000,0001,0,"
        mXml画面定義.Xml発注方法 = "Dummy,        　　　 発注方法,0000,000,00000,001,0000,0001,0,"
        mXml画面定義.Xml税区分 = "Dummy,          　　　　 税区分,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xml数量 = "Dummy,              　　　　 数量,0001,006,00000,001,0001,0010,1,"
        mXml画面定義.Xml入り数 = "Dummy,              　　 入り数,0000,000,00000,001,0000,0004,0,"
        mXml画面定義.Xml売価 = "Dummy,              　　 売価税抜,0000,000,00000,001,0000,0010,0,"
        mXml画面定義.Xml売価S = "Dummy,              　  売価税込,0001,007,00000,001,0000,0010,0,"
        mXml画面定義.Xml原価 = "Dummy,              　　 原価税抜,0001,008,00000,001,0000,0010,0,"
        mXml画面定義.Xml原価S = "Dummy,              　  原価税込,0000,000,00000,001,0000,0010,0,"
        mXml画面定義.Xml備考1 = "Dummy,            　       備考1,0001,011,00000,000,0000,0050,0,"
        mXml画面定義.Xml備考2 = "Dummy,            　       備考2,0000,000,00000,000,0000,0050,0,"
        mXml画面定義.Xml製品仕上 = "Dummy,            　 製品仕上,0000,000,00001,001,0001,0008,1,"
        mXml画面定義.Xml品番 = "Dummy,              　　　　 品番,0000,000,00000,000,0000,0015,0,"
        mXml画面定義.Xmlカラー = "Dummy,              　　 カラー,0000,000,00001,001,0001,0004,1,"
        mXml画面定義.Xmlサイズ = "Dummy,               　　サイズ,0000,000,00001,001,0001,0004,1,"
        mXml画面定義.Xml季節 = "Dummy,              　　　　 季節,0000,000,00001,001,0001,0004,1,"
        mXml画面定義.Xmlカラー名称 = "Dummy,           カラー名称,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xmlサイズ名称 = "Dummy,           サイズ名称,0000,000,00000,000,0000,0010,0,"
        mXml画面定義.Xmlタグ番号 = "Dummy,               タグ番号,0001,009,00000,000,0000,0010,0,"

        mXml画面定義.Xml読込ファイル = "Dummy,発注データ,0000,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xml正常ファイル = "Dummy,          ,0030,000,00000,000,0000,0000,0000,"
        mXml画面定義.Xmlエラーファイル = "Dummy,        ,0000,000,00000,000,0000,0000,0000,"

        ' Header lines must split into at least 31 elements, because sub帳票ヘッダー項目定義変換処理 reads up to
        ' index 30; the trailing empty fields count toward that.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,発注日,店舗,仕入先,品番,部門,サイズ,色・柄,エラー内容 (Nu)=NULL(N)=Numeric(Z)=Zero(B)=Byte(??)=MFCheck,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,仕入先コード,仕入先名称,発注日,発注伝票番号,入荷日,行番号,品番,商品名,商品コード,部門コード,値札作成店番,値札作成日,値札用コメント,取引先様品番・品名,サイズ,色・柄,入数,原価,原価消費税込,売価,コメント,元上代,合計数,,,,,,,,,,,,,,,,,,,,,,,"
        ' An empty printer name is passed on unchanged to gstrPrinterNm.
        mXml画面定義.Xmlプリンター = ""


        ' Writes to the path chosen by subXml_画面定義_Read, overwriting any file there because append
        ' is False.
        Dim objSW As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(objSW, mXml画面定義)
        objSW.Close()

    End Sub

    ''' <summary>
    ''' Copies the loaded definition into global settings: titles, line flags, gudt項目Data entries by
    ''' index, file names, report headings and the printer. FncCSV_Data_Set and the master-lookup
    ''' methods test these same indices, so a change to an index has to be made in both places.
    ''' </summary>
    Public Sub subXml_to_項目Data()
        Dim strXml As String()

        ' Set before index 0 is loaded from Xmlタイトル below, which then overwrites intColam with the
        ' file's value.
        gudt項目Data(0).intColam = 14

        strXml = Split(mXml画面定義.Xml名称, ",")
        gstrH0291MTTitle = strXml(1).Trim()

        strXml = Split(mXml画面定義.Xmlタイトル, ",")
        gHeaderTitle = strXml(1).Trim()

        strXml = Split(mXml画面定義.Xml種別, ",")
        ' Element 2 is converted to the line flag, so these lines need at least three
        ' comma-separated elements.
        gint1LineFlag = strXml(2)
        gstr種別 = strXml(1).Trim()

        strXml = Split(mXml画面定義.Xmlヘダー, ",")
        gint2LineFlag = strXml(2)

        ' Xmlタイトル is split a second time here to fill definition 0. Because this happens before
        ' gintMax_HACYUcolam is reset, index 0 never counts toward the column total.
        strXml = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strXml, 0)

        ' Reset so that only the item definitions below decide the expected column count.
        gintMax_HACYUcolam = 0

        strXml = Split(mXml画面定義.Xml発注日付, ",")
        Call sub各項目定義変換処理(strXml, 2)

        strXml = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strXml, 3)

        strXml = Split(mXml画面定義.Xml区分, ",")
        Call sub各項目定義変換処理(strXml, 4)

        strXml = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strXml, 5)

        strXml = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strXml, 6)

        strXml = Split(mXml画面定義.Xml行番号, ",")
        Call sub各項目定義変換処理(strXml, 7)

        strXml = Split(mXml画面定義.Xml納入予定日, ",")
        Call sub各項目定義変換処理(strXml, 8)

        strXml = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strXml, 9)

        strXml = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strXml, 10)

        strXml = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strXml, 11)

        strXml = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strXml, 12)

        strXml = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strXml, 13)

        strXml = Split(mXml画面定義.Xml特売, ",")
        Call sub各項目定義変換処理(strXml, 14)

        strXml = Split(mXml画面定義.Xml発注区分, ",")
        Call sub各項目定義変換処理(strXml, 15)

        strXml = Split(mXml画面定義.Xml発注方法, ",")
        Call sub各項目定義変換処理(strXml, 16)

        strXml = Split(mXml画面定義.Xml税区分, ",")
        Call sub各項目定義変換処理(strXml, 17)

        strXml = Split(mXml画面定義.Xml数量, ",")
        Call sub各項目定義変換処理(strXml, 18)

        strXml = Split(mXml画面定義.Xml入り数, ",")
        Call sub各項目定義変換処理(strXml, 19)

        strXml = Split(mXml画面定義.Xml売価, ",")
        Call sub各項目定義変換処理(strXml, 20)

        strXml = Split(mXml画面定義.Xml売価S, ",")
        Call sub各項目定義変換処理(strXml, 21)

        strXml = Split(mXml画面定義.Xml原価, ",")
        Call sub各項目定義変換処理(strXml, 22)

        strXml = Split(mXml画面定義.Xml原価S, ",")
        Call sub各項目定義変換処理(strXml, 23)

        strXml = Split(mXml画面定義.Xml備考1, ",")
        Call sub各項目定義変換処理(strXml, 28)

        strXml = Split(mXml画面定義.Xml備考2, ",")
        Call sub各項目定義変換処理(strXml, 29)

        strXml = Split(mXml画面定義.Xml製品仕上, ",")
        Call sub各項目定義変換処理(strXml, 38)

        strXml = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strXml, 39)

        strXml = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strXml, 40)

        strXml = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strXml, 41)

        strXml = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strXml, 42)

        strXml = Split(mXml画面定義.Xmlカラー名称, ",")
        Call sub各項目定義変換処理(strXml, 55)

        strXml = Split(mXml画面定義.Xmlサイズ名称, ",")
        Call sub各項目定義変換処理(strXml, 56)

        strXml = Split(mXml画面定義.Xmlタグ番号, ",")
        Call sub各項目定義変換処理(strXml, 57)


        ' Indices 201 to 203 hold file settings in the same table. They pass through the same
        ' column-count update, which raises gintMax_HACYUcolam only for a positive flag with a
        ' column above the current maximum; the defaults have column 0.
        strXml = Split(mXml画面定義.Xml読込ファイル, ",")
        Call sub各項目定義変換処理(strXml, 201)

        strXml = Split(mXml画面定義.Xml正常ファイル, ",")
        Call sub各項目定義変換処理(strXml, 202)

        strXml = Split(mXml画面定義.Xmlエラーファイル, ",")
        Call sub各項目定義変換処理(strXml, 203)

        ' The read-file name is taken untrimmed from definition 201.
        gstrReadFile = gudt項目Data(201).strName

        strXml = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strXml, 0)

        strXml = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strXml, 1)

        gstrPrinterNm = mXml画面定義.Xmlプリンター


    End Sub

    ''' <summary>
    ''' Stores one split definition line at index intI, converting flag, column and settings to
    ''' integers. A line with fewer than nine elements, or with non-numeric settings, throws here.
    ''' Each mapped definition (flag above 0) raises gintMax_HACYUcolam to its column if that is
    ''' larger, so columns 1 to 13 give 13.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)


        With gudt項目Data(intI)
            .strDummy = strData(0)
            .strName = strData(1)
            .intFlag = strData(2)
            .intColam = strData(3)
            .intCheck = strData(4)
            .intNumeric = strData(5)
            .intZero = strData(6)
            .intByte = strData(7)
            .intNull = strData(8)

            If .intFlag > 0 Then
                If .intColam > gintMax_HACYUcolam Then
                    gintMax_HACYUcolam = .intColam
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Copies the first five elements into gudtCommandData entries 1 to 5. Extra elements are
    ''' ignored, and missing ones leave the existing entries unchanged.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        '*1行目の項目定義
        For intI = 0 To strData.GetUpperBound(0)

            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Stores headings 1 to 30 of one header line at index intI, skipping the dummy in element 0.
    ''' Index 0 is header A, which supplies the error CSV titles, and index 1 is header B.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)

        End With

    End Sub
    ''' <summary>
    ''' Loads the supplier for the row's supplier code from siireCache when present, otherwise
    ''' through fnc仕入先_get, caching only successful loads. When definition 54 has flag 0, the row's
    ''' mintTYOUAI is taken from the supplier's mintCYOUAI.
    ''' </summary>
    Private Sub subSIIRE_Data_GET(ByVal intline As Integer)
        '---------------------------------------------------------------------------------------
        ' 内容           : 仕入先DATA GET
        '---------------------------------------------------------------------------------------
        Dim intWK_Siire As Integer
        intWK_Siire = gudtHACYU(intline).mintSIIRE

        With gobjSiire
            'メモリ初期化
            Call .sub_Clear_All()

            .mudtSIIRE(0).mintKAISYA = gintIni会社
            .mudtSIIRE(0).mintCD = intWK_Siire

            If siireCache.ContainsKey(intWK_Siire) Then
                .mudtSIIRE(0) = siireCache(intWK_Siire)

                If gudt項目Data(54).intFlag = 0 Then
                    gudtHACYU(intline).mintTYOUAI = .mudtSIIRE(0).mintCYOUAI
                End If
            Else
                If .fnc仕入先_get() Then
                    siireCache.Add(intWK_Siire, .mudtSIIRE(0))
                    If gudt項目Data(54).intFlag = 0 Then
                        gudtHACYU(intline).mintTYOUAI = .mudtSIIRE(0).mintCYOUAI
                    End If
                End If
            End If

        End With

    End Sub
    ''' <summary>
    ''' Called only for rows whose tax class is 9. It sets the tax class to the department's
    ''' mintSIRTAX, loaded from bumonCache or through fnc部門_get, and leaves it at 9 if the
    ''' department cannot be loaded.
    ''' </summary>
    Private Sub subBUMON_Data_GET(ByVal intline As Integer)
        Dim intWK_Bumon As Integer
        intWK_Bumon = gudtHACYU(intline).mintBUMON

        With gobjBumon
            'メモリ初期化
            Call .sub部門_Clear_All()

            '部門マスタ情報取得
            .mudtBUMON(0).mintKAISYA = gintIni会社
            .mudtBUMON(0).mintCD = intWK_Bumon

            If bumonCache.ContainsKey(intWK_Bumon) Then
                .mudtBUMON(0) = bumonCache(intWK_Bumon)

                If gudtHACYU(intline).mintTAXKUBN = 9 Then
                    gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                Else
                    gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                End If
            Else
                If .fnc部門_get() Then
                    bumonCache.Add(intWK_Bumon, .mudtBUMON(0))
                    If gudtHACYU(intline).mintTAXKUBN = 9 Then
                        gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                    Else
                        gudtHACYU(intline).mintTAXKUBN = .mudtBUMON(0).mintSIRTAX
                    End If
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Loads the product for the row's store and product code and caches it under a text key such
    ''' as 12-4567 for store 12 and code 4567. When no store-specific record is found, it retries
    ''' with store 0 and caches that result under the original store key, so later lines for that
    ''' store skip the failed lookup. If both lookups fail, the row keeps its CSV values.
    ''' </summary>
    Private Sub subSyohn_Data_GET(ByVal intLine As Integer)
        Dim intWK_Tenpo As Integer
        Dim intWK_JAN As Long

        intWK_Tenpo = gudtHACYU(intLine).mintTENPO
        intWK_JAN = gudtHACYU(intLine).mlngJAN

        Dim key As String

        With gobjSyohn

            'メモリの初期化

            Call .sub商品_Clear_All()

            '商品マスタ再取得

            .mudtSYOHN(0).mintKAISYA = gintIni会社
            .mudtSYOHN(0).mintTENPO = intWK_Tenpo
            .mudtSYOHN(0).mlngCD = intWK_JAN

            key = String.Format("{0}-{1}", intWK_Tenpo, intWK_JAN)


            If syohnCache.ContainsKey(key) Then
                .mudtSYOHN(0) = syohnCache(key)
                Call subSyohn_Data_Set(intLine)
            Else
                If .fnc商品_get() Then
                    syohnCache.Add(key, .mudtSYOHN(0))
                    Call subSyohn_Data_Set(intLine)
                Else
                    .mudtSYOHN(0).mintTENPO = 0
                    If .fnc商品_get() Then
                        syohnCache.Add(key, .mudtSYOHN(0))
                        Call subSyohn_Data_Set(intLine)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills every field whose definition has flag 0 from the product master, so mapped CSV values
    ''' are kept; product name and list price are always copied. With the defaults, supplier and
    ''' staff stay from the CSV, while maker, department, 委託, 品番, colour, size, season, their names
    ''' and the tax class come from the master.
    ''' </summary>
    Private Sub subSyohn_Data_Set(ByVal intline As Integer)

        With gudtHACYU(intline)
            '*仕入先
            If gudt項目Data(5).intFlag = 0 Then
                .mintSIIRE = gobjSyohn.mudtSYOHN(0).mintSIIRE
            End If
            '*担当者
            If gudt項目Data(9).intFlag = 0 Then
                .mlngTANTO = gobjSyohn.mudtSYOHN(0).mlngTANTO
            End If
            '*メーカー
            If gudt項目Data(11).intFlag = 0 Then
                .mintMaker = gobjSyohn.mudtSYOHN(0).mintMAKER
            End If
            '*部門
            If gudt項目Data(12).intFlag = 0 Then
                .mintBUMON = gobjSyohn.mudtSYOHN(0).mintBUMON
            End If
            '*委託
            If gudt項目Data(10).intFlag = 0 Then
                .mintITAK = gobjSyohn.mudtSYOHN(0).mintITAK
            End If
            '*品番
            If gudt項目Data(39).intFlag = 0 Then
                .mstrHINBAN = gobjSyohn.mudtSYOHN(0).mstrHINBAN
            End If
            '*カラー
            If gudt項目Data(40).intFlag = 0 Then
                .mintCOLONO = gobjSyohn.mudtSYOHN(0).mintCOLONO
            End If
            '*サイズ
            If gudt項目Data(41).intFlag = 0 Then
                .mintSIZENO = gobjSyohn.mudtSYOHN(0).mintSIZENO
            End If
            '*季節
            If gudt項目Data(42).intFlag = 0 Then
                .mintKISETU = gobjSyohn.mudtSYOHN(0).mintKISETU
            End If
            '*カラー名称
            If gudt項目Data(55).intFlag = 0 Then
                .mstrCOLOR = gobjSyohn.mudtSYOHN(0).mstrCOLOR
            End If
            '*サイズ名称
            If gudt項目Data(56).intFlag = 0 Then
                .mstrSSIZE = gobjSyohn.mudtSYOHN(0).mstrSSIZE
            End If
            '*税区分
            If gudt項目Data(17).intFlag = 0 Then
                .mintTAXKUBN = gobjSyohn.mudtSYOHN(0).mintSIRTAX
            End If
            .mstrNM = gobjSyohn.mudtSYOHN(0).mstrNM
            .mdecTEIKA = gobjSyohn.mudtSYOHN(0).mdecTEIKA

        End With

    End Sub

    Public Function Fnc実行処理() As Boolean

        Dim lngGyo As Integer
        Dim intLine As Integer

        Fnc実行処理 = True

        lngGyo = gstrCSV_File_Co
        gintWrite_Co = 0
        gintTouroku_Co = 0

        RaiseEvent FooterMessageChanged("発注実行処理開始しました。", False)
        RaiseEvent ProgressInitialize(lngGyo)
        '商品マスタの取得に必須になる会社、担当者、プログラムをセット

        gobjHACY.mintKaisya = gintIni会社
        gobjHACY.mlngTANTO = glngIni担当者
        gobjHACY.mstrPGMID = gstrPGMID
        gobjHACY.mintTNMTNO = gintIni端末

        ' Together with SubData_New, prepares gobjHACY and an empty buffer and key before the
        ' first row.
        gobjHACY.gblnTagHDate = True
        Call SubData_New()

        For intLine = 1 To lngGyo

            ' Level-9 rows are neither written nor able to end the current slip, because the key
            ' comparison sees only rows that are buffered.
            If gudtHACYU(intLine).mintERR < 9 Then
                '*商品マスタ再取得

                Call subSyohn_Data_GET(intLine)

                '*部門マスタ　税区分
                If gudtHACYU(intLine).mintTAXKUBN = 9 Then
                    Call subBUMON_Data_GET(intLine)
                End If

                '*仕入先マスタ　調達区分、税情報
                Call subSIIRE_Data_GET(intLine)

                '*原価原価に商品マスタをセット
                Call subDKINUKIN_SYORI(intLine)

                '*発注データの蓄積
                gintWrite_Co = gintWrite_Co + 1

                '*明細書き込み
                If FncWrite_Item_main(intLine) = True Then

                    ' The processing date and time are stamped when the row is buffered. Its slip
                    ' may be written later, at the next key change or after the loop.
                    gudtHACYU(intLine).mintSyoriDate = Format(Now, "yyyyMMdd")
                    gudtHACYU(intLine).mintSyoriTime = Format(Now, "HHmmss")
                Else
                    Fnc実行処理 = False

                    Exit For
                End If

            End If

            ' Progress advances for every line, including skipped ones, so it reaches the count
            ' given to ProgressInitialize.
            RaiseEvent ProgressChanged(intLine)

        Next

        ' Unless a write failed, writes the slip still buffered after the last line; its result becomes the return value.
        If Fnc実行処理 Then Fnc実行処理 = FncHACYU_Write()

        ' Leaves an empty buffer and a reset key for the next run.
        Call SubData_New()
        '*結果表示

        If Fnc実行処理 = True Then
            RaiseEvent FooterMessageChanged("発注実行処理を終了しました。", False)
        Else
            RaiseEvent FooterMessageChanged("発注実行処理中にエラーが発生しました。", True)
        End If
    End Function

    ''' <summary>
    ''' Copies the row's key into the gintData_ globals and compares it with the previously buffered
    ''' row's key. Line number 999 always writes the buffered slip and starts a new one with this
    ''' row; otherwise a write happens only when a key part differs. Returns the result of that
    ''' write, or True when nothing was written.
    ''' </summary>
    Private Function FncWrite_Item_main(ByVal intLine As Integer) As Boolean
        FncWrite_Item_main = True

        gintGYO = gudtHACYU(intLine).mintGYO
        gintData_SDATE = gudtHACYU(intLine).mintSDATE
        gintData_TENPO = gudtHACYU(intLine).mintTENPO
        gintData_KUBN = gudtHACYU(intLine).mintKUBN
        gintData_SIIRE = gudtHACYU(intLine).mintSIIRE
        gintData_DENP = gudtHACYU(intLine).mintDENP

        If gudtHACYU(intLine).mintGYO = 999 Then

            FncWrite_Item_main = FncHACYU_Write()

            Call SubData_New()

            Call SubHACYU_Syori(intLine)

        Else

            ' The row at index 1 never compares keys. Later rows compare with the gintBack_
            ' values, which only SubHACYU_Syori sets.
            If intLine > 1 Then

                If gintData_SDATE <> gintBack_SDATE Or gintData_TENPO <> gintBack_TENPO Or gintData_KUBN <> gintBack_KUBN Or _
                                gintData_SIIRE <> gintBack_SIIRE Or gintData_DENP <> gintBack_DENP Then

                    ' For a row keyed store 5, slip 100 followed by one keyed store 7, slip 100,
                    ' the second row first writes the store 5 slip, then starts the store 7 slip
                    ' with itself.
                    FncWrite_Item_main = FncHACYU_Write()

                    Call SubData_New()

                    Call SubHACYU_Syori(intLine)

                Else
                    Call SubHACYU_Syori(intLine)
                End If

            Else
                Call SubHACYU_Syori(intLine)
            End If

        End If

    End Function

    ''' <summary>
    ''' Adds the row to the buffer and makes its key the comparison base for the next row.
    ''' gintWriteLine must grow before subHACYU_Set, which uses it as the slot index.
    ''' </summary>
    Private Sub SubHACYU_Syori(ByVal intLine As Integer)
        gintWriteLine = gintWriteLine + 1

        Call subHACYU_Set(intLine)

        gintBack_SDATE = gintData_SDATE
        gintBack_TENPO = gintData_TENPO
        gintBack_KUBN = gintData_KUBN
        gintBack_SIIRE = gintData_SIIRE
        gintBack_DENP = gintData_DENP

    End Sub

    ''' <summary>
    ''' Empties the line buffer (ReDim to -1 gives a zero-length array) and resets the key except
    ''' the company code, so the next subHACYU_Set starts again at slot 1.
    ''' </summary>
    Private Sub SubData_New()

        gintWriteLine = 0
        ReDim gudtM(-1)

        gudtKEY.intKAISYA = gintIni会社
        gudtKEY.intS_DATE = 0
        gudtKEY.intTENPO = 0
        gudtKEY.intKUBN = 0
        gudtKEY.intSIIRE = 0
        gudtKEY.intDENP = 0
    End Sub

    ''' <summary>
    ''' Grows gudtM to gintWriteLine with ReDim Preserve, so slots 1 to gintWriteLine hold lines and
    ''' slot 0 stays empty; after three rows gudtM has four elements. Every row overwrites the key,
    ''' and the grouping in FncWrite_Item_main keeps it the same across one slip.
    ''' </summary>
    Private Sub subHACYU_Set(ByVal intLine As Integer)

        ReDim Preserve gudtM(gintWriteLine)

        With gudtHACYU(intLine)
            ' The staff set on gobjHACY follows the most recently buffered row.
            gobjHACY.mlngTANTO = .mlngTANTO
            gudtM(gintWriteLine).intGYO = .mintGYO
            gudtM(gintWriteLine).intLine = .mintGYO
            gudtM(gintWriteLine).intNDATE = .mintNDATE
            gudtM(gintWriteLine).lngTANTO = .mlngTANTO
            gudtM(gintWriteLine).intMAKER = .mintMaker
            gudtM(gintWriteLine).intBUMON = .mintBUMON
            gudtM(gintWriteLine).lngJAN = .mlngJAN
            gudtM(gintWriteLine).intTOKUBAI = .mintTOKUBAI
            gudtM(gintWriteLine).intHAKUBN = .mintHAKUBN
            gudtM(gintWriteLine).intHAHOU = .mintHAHOU
            gudtM(gintWriteLine).intITAK = .mintITAK
            gudtM(gintWriteLine).intTAXKUBN = .mintTAXKUBN
            gudtM(gintWriteLine).decKOSU = .mdecKOSU
            gudtM(gintWriteLine).intIRISUU = .mintIRISUU
            gudtM(gintWriteLine).decSDKIN = .mdecDKIN
            gudtM(gintWriteLine).decSDKINS = .mdecDKINS
            gudtM(gintWriteLine).decUKIN = .mdecUKIN
            gudtM(gintWriteLine).decUKINS = .mdecUKINS
            gudtM(gintWriteLine).strMEMO1 = .mstrMEMO1
            gudtM(gintWriteLine).strMEMO2 = .mstrMEMO2
            gudtM(gintWriteLine).intNDATE1 = .mintNDATE1
            gudtM(gintWriteLine).strHINBAN = .mstrHINBAN
            gudtM(gintWriteLine).intCOLONO = .mintCOLONO
            gudtM(gintWriteLine).intSIZENO = .mintSIZENO
            gudtM(gintWriteLine).intKISETU = .mintKISETU
            gudtM(gintWriteLine).strCOLONAME = .mstrCOLOR
            gudtM(gintWriteLine).strSIZENAME = .mstrSSIZE

            gudtKEY.intKAISYA = gintIni会社
            gudtKEY.intS_DATE = .mintSDATE
            gudtKEY.intTENPO = .mintTENPO
            gudtKEY.intKUBN = .mintKUBN
            gudtKEY.intSIIRE = .mintSIIRE
            gudtKEY.intDENP = .mintDENP

            ' These replace the untrimmed names assigned above with the results of fncTrimByteSize
            ' for a size of 10.
            gudtM(gintWriteLine).strCOLONAME = fncTrimByteSize(.mstrCOLOR, 10)
            gudtM(gintWriteLine).strSIZENAME = fncTrimByteSize(.mstrSSIZE, 10)
            gudtM(gintWriteLine).strImportFile = .mstrFileName

            ' A positive tag number marks the line with tag flag 2 and copies the department name,
            ' quantity, trimmed product name, list price and tag date. Without a tag number, these
            ' fields are left unset.
            If .mintTagNo > 0 Then
                gudtM(gintWriteLine).intTAG_Flag = 2
                gudtM(gintWriteLine).intLABELNO = .mintTagNo
                gudtM(gintWriteLine).strBumonNm = GetNM_MyTable(gdtbBumon, .mintBUMON)
                gudtM(gintWriteLine).decTAGKOSU = .mdecKOSU
                gudtM(gintWriteLine).strNAME = fncTrimByteSize(.mstrNM, 30)
                gudtM(gintWriteLine).decTAGTEIKA = .mdecTEIKA
                gudtM(gintWriteLine).intTagHDate = .intTagHDate
            End If
        End With

        ' Counts every buffered row, whether or not its slip is later written successfully.
        gintTouroku_Co = gintTouroku_Co + 1

    End Sub

    ''' <summary>
    ''' Hands the buffered lines and key to gobjHACY and returns the result of FncHACYU_OverwriteS.
    ''' mintM_udt_Max is the last used index, which equals the line count because slot 0 is empty:
    ''' three lines give gudtM.Length 4 and a maximum of 3.
    ''' </summary>
    Private Function FncHACYU_Write() As Boolean
        Dim intM_Max As Integer

        FncHACYU_Write = True

        intM_Max = gudtM.Length - 1
        Dim strEra_Write_Err As String = ""

        ReDim gobjHACY.mudtM(gudtM.Length)

        ' Array assignment makes gobjHACY.mudtM refer to the same array as gudtM, replacing the
        ' array just allocated. SubData_New later points gudtM at a new array, so the handed-over
        ' array is not emptied.
        gobjHACY.mudtM = gudtM
        gobjHACY.mintM_udt_Max = intM_Max
        gobjHACY.mudtKey = gudtKEY

        FncHACYU_Write = gobjHACY.FncHACYU_OverwriteS()

        strEra_Write_Err = "処理日:" & Format(gudtKEY.intS_DATE, "0000/00/00") & ","
        strEra_Write_Err = strEra_Write_Err & "店舗:" & Format(gudtKEY.intTENPO, "#0") & ","
        strEra_Write_Err = strEra_Write_Err & "区分:" & Format(gudtKEY.intKUBN, "#0") & ","
        strEra_Write_Err = strEra_Write_Err & "発注先:" & Format(gudtKEY.intSIIRE, "#0") & ","
        strEra_Write_Err = strEra_Write_Err & "伝票番号:" & Format(gudtKEY.intDENP, "#0") & ","

    End Function


End Class
End Namespace
