' Reads a comma-separated sheet into a dictionary keyed like spreadsheet cells, so field 3 of
' record 7 is stored as "C7", and then serves header, store and detail values by cell name. While
' loading it also records which record holds each detail number from column A and which column
' holds each store code on record 5, and the detail and store accessors turn a number into a cell
' key through those maps. Load must run before any property is read and only once, since every
' entry goes through Dictionary.Add and a repeated key throws. Missing cells read as an empty
' string rather than failing.
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Namespace H0291MH
Public Class CsvLoader
    Private _file As String
    Private _csvData As New Dictionary(Of String, String)
    Private _detailNo As New Dictionary(Of Integer, Integer)
    Private _tenpoCd As New Dictionary(Of Integer, String)
    Private _totalIndex As Integer
    Private _nDateIndex As Integer
    Sub New(file As String)
        _file = file
    End Sub

    Public Sub Load()
        ' lineCount is 1-based and counts records returned by ReadFields, matching the row numbers
        ' used in the cell keys.
        Dim lineCount As Integer = 1
        Dim isFirstTotal As Boolean = False
        Using parser As New TextFieldParser(_file, Encoding.Default)
            parser.TextFieldType = FieldType.Delimited
            parser.SetDelimiters(",")
            While Not parser.EndOfData
                Dim ary = parser.ReadFields()
                For Each d In ary.Select(Function(Value, Index) New With {.Value = Value, .Index = Index})
                    ' Thousands separators are dropped, so a quoted "1,200" is stored as "1200"; a
                    ' record with more fields than the 702 known column names makes
                    ' columns(d.Index) throw.
                    _csvData.Add(String.Format("{0}{1}", columns(d.Index), lineCount), d.Value.Replace(",", ""))
                    ' 行キーに番号が書いていれば明細番号として保持する
                    If d.Index = 0 Then
                        Dim n = 0 ' 行のキーに行番号以外の文字が書かれていた行は読み飛ばす
                        If Not String.IsNullOrEmpty(d.Value) AndAlso Integer.TryParse(d.Value, n) Then
                            ' A detail number repeated in column A throws on Add.
                            _detailNo.Add(n, lineCount)
                        End If
                    End If
                    ' 5行目に数値が書かれていれば店舗コードとして保持する
                    ' 渡されるcsvファイルの店舗コードが連番なので最初のセルが空かどうかで店舗数が判断できる。
                    If Not isFirstTotal AndAlso lineCount = 5 AndAlso d.Index >= columns.IndexOf("W") Then
                        ' From column W (index 22) on, each integer cell is a store code, and the
                        ' first empty or non-integer cell ends the scan for good; for example W=1,
                        ' X=2, Y empty gives store 1 in W, store 2 in X, the total in column Y and
                        ' the delivery date in column Z.
                        Dim t = 0
                        If Not String.IsNullOrEmpty(d.Value) AndAlso Integer.TryParse(d.Value, t) Then
                            _tenpoCd.Add(t, columns(d.Index))
                        Else
                            ' 店舗数以降にはカラムはない
                            ' 店舗の次のカラムに店舗数の合計、その次のカラムに納品日が存在する
                            isFirstTotal = True
                            _totalIndex = d.Index
                            _nDateIndex = d.Index + 1
                        End If
                    End If
                Next
                lineCount = lineCount + 1
            End While
        End Using
    End Sub
    ''' <summary>
    ''' Returns an empty string for any cell the file did not contain, so callers never see a
    ''' missing key.
    ''' </summary>
    Default Public ReadOnly Property Item(key As String) As String
        Get
            If Not _csvData.ContainsKey(key) Then
                Return String.Empty
            End If
            Return _csvData(key)
        End Get
    End Property

    ''' <summary>
    ''' Every integer found in column A, usable as the detailNo argument of the detail properties.
    ''' </summary>
    Public ReadOnly Property DetailNumbers As IEnumerable(Of Integer)
        Get
            Return _detailNo.Keys.AsEnumerable
        End Get
    End Property
    ''' <summary>
    ''' Every store code read from record 5, usable as tenpoCd in TenpoName and Kosu.
    ''' </summary>
    Public ReadOnly Property TenpoCodes As IEnumerable(Of Integer)
        Get
            Return _tenpoCd.Keys.AsEnumerable
        End Get
    End Property

    ''' <summary>
    ''' Header values sit at fixed cells on records 3 and 4, with the date split over U3, W3 and Y3.
    ''' </summary>
    Public ReadOnly Property Siire() As String
        Get
            ' C3
            Return Item("C3")
        End Get
    End Property
    Public ReadOnly Property Year() As String
        Get
            Return Item("U3")
        End Get
    End Property
    Public ReadOnly Property Month() As String
        Get
            Return Item("W3")
        End Get
    End Property
    Public ReadOnly Property Day() As String
        Get
            Return Item("Y3")
        End Get
    End Property

    Public ReadOnly Property JanPrefix() As String
        Get
            Return Item("C4")
        End Get
    End Property

    Public ReadOnly Property Tanto() As String
        Get
            Return Item("AD3")
        End Get
    End Property

    ''' <summary>
    ''' An unknown store code maps to an empty column, giving the key "6", which no cell can have
    ''' since every key starts with letters, so the result is empty.
    ''' </summary>
    Public ReadOnly Property TenpoName(tenpoCd As Integer) As String
        Get
            ' 店舗名は6行目
            Return Item(TenpoCdToColumn(tenpoCd) & "6")
        End Get
    End Property


    ''' <summary>
    ''' Fixed columns B through V each hold one field of a detail line.
    ''' </summary>
    Public ReadOnly Property Hinban(detailNo As Integer) As String
        Get
            Return Detail("B", detailNo)
        End Get
    End Property

    Public ReadOnly Property SyohnName(detailNo As Integer) As String
        Get
            Return Detail("C", detailNo)
        End Get
    End Property
    Public ReadOnly Property Bumon(detailNo As Integer) As String
        Get
            Return Detail("D", detailNo)
        End Get
    End Property
    Public ReadOnly Property SyohnCd(detailNo As Integer) As String
        Get
            Return Detail("E", detailNo)
        End Get
    End Property
    Public ReadOnly Property Season(detailNo As Integer) As String
        Get
            Return Detail("F", detailNo)
        End Get
    End Property
    Public ReadOnly Property Maker(detailNo As Integer) As String
        Get
            Return Detail("G", detailNo)
        End Get
    End Property
    Public ReadOnly Property ClassCd(detailNo As Integer) As String
        Get
            Return Detail("H", detailNo)
        End Get
    End Property
    Public ReadOnly Property BudumiFlg(detailNo As Integer) As String
        Get
            Return Detail("I", detailNo)
        End Get
    End Property
    Public ReadOnly Property BudumiP(detailNo As Integer) As String
        Get
            Return Detail("J", detailNo)
        End Get
    End Property
    Public ReadOnly Property BudumiKin(detailNo As Integer) As String
        Get
            Return Detail("K", detailNo)
        End Get
    End Property
    Public ReadOnly Property TagDate(detailNo As Integer) As String
        Get
            Return Detail("L", detailNo)
        End Get
    End Property
    Public ReadOnly Property TagComment(detailNo As Integer) As String
        Get
            Return Detail("M", detailNo)
        End Get
    End Property
    Public ReadOnly Property Memo(detailNo As Integer) As String
        Get
            Return Detail("N", detailNo)
        End Get
    End Property
    Public ReadOnly Property SSize(detailNo As Integer) As String
        Get
            Return Detail("O", detailNo)
        End Get
    End Property
    Public ReadOnly Property Color(detailNo As Integer) As String
        Get
            Return Detail("P", detailNo)
        End Get
    End Property
    Public ReadOnly Property Irisu(detailNo As Integer) As String
        Get
            Return Detail("Q", detailNo)
        End Get
    End Property
    Public ReadOnly Property Dkin(detailNo As Integer) As String
        Get
            Return Detail("R", detailNo)
        End Get
    End Property
    Public ReadOnly Property Ukins(detailNo As Integer) As String
        Get
            Return Detail("S", detailNo)
        End Get
    End Property
    Public ReadOnly Property Ukin_n(detailNo As Integer) As String
        Get
            Return Detail("T", detailNo)
        End Get
    End Property
    Public ReadOnly Property Comment(detailNo As Integer) As String
        Get
            Return Detail("U", detailNo)
        End Get
    End Property
    Public ReadOnly Property Teika(detailNo As Integer) As String
        Get
            Return Detail("V", detailNo)
        End Get
    End Property

    ''' <summary>
    ''' A store's quantity sits in that store's column on the detail's row, so store 2 in column X
    ''' and a detail on record 12 reads X12.
    ''' </summary>
    Public ReadOnly Property Kosu(detailNo As Integer, tenpoCd As Integer) As String
        Get
            Return Detail(TenpoCdToColumn(tenpoCd), detailNo)
        End Get
    End Property

    ''' <summary>
    ''' Uses the column Load found just after the last store code.
    ''' </summary>
    Public ReadOnly Property Total(detailNo As Integer) As String
        Get
            Return Detail(columns(_totalIndex), detailNo)
        End Get
    End Property

    ''' <summary>
    ''' Uses the column right after the total column.
    ''' </summary>
    Public ReadOnly Property NDate(detailNo As Integer) As String
        Get
            Return Detail(columns(_nDateIndex), detailNo)
        End Get
    End Property

    ' 明細項目取得をセルの参照名で行うため
    Private ReadOnly Property Detail(column As String, detailNo As Integer) As String
        Get
            ' An unknown detail number maps to row 0, and since rows start at 1 a key like "B0"
            ' never exists and the result is empty.
            Dim key = $"{column}{DetailNoToLine(detailNo)}"
            If Not _csvData.ContainsKey(key) Then
                ' AB列まで入力用データ
                Return String.Empty
            End If
            Return _csvData(key)
        End Get
    End Property
    ' 明細番号を行番号に変換する
    Private ReadOnly Property DetailNoToLine(detailNo As Integer) As Integer
        Get
            If Not _detailNo.ContainsKey(detailNo) Then
                Return 0
            End If
            Return _detailNo(detailNo)
        End Get
    End Property
    ' 店舗コードから店数が書かれているカラムを取得する
    Private ReadOnly Property TenpoCdToColumn(tenpoCd As Integer) As String
        Get
            If Not _tenpoCd.ContainsKey(tenpoCd) Then
                Return String.Empty
            End If
            Return _tenpoCd(tenpoCd)
        End Get
    End Property

    ''' <summary>
    ''' Builds a column name from a 0-based index by taking the last letter from i Mod 26 and
    ''' recursing on the remaining quotient minus one: 27 gives k=1 ("B") and recurses on 0 ("A")
    ''' for "AB", while 25 gives "Z" and recurses on -1, which ends with an empty string.
    ''' </summary>
    Private ReadOnly Property ToAlphabet(i As Integer) As String
        Get
            If i < 0 Then
                Return String.Empty
            End If
            Dim k = i Mod 26
            Dim alpha = Chr(k + Asc("A")).ToString
            Return ToAlphabet(CInt((i - k) / 26) - 1) & alpha
        End Get
    End Property
    Private ReadOnly Property columns As List(Of String)
        Get
            If _columns Is Nothing Then
                ' 26 * 26 + 26 = 702 names, A through ZZ, built once on first use; index 701
                ' yields "ZZ".
                _columns = Enumerable.Range(0, 26 * 26 + 26).Select(Function(i) ToAlphabet(i)).ToList
            End If
            Return _columns
        End Get
    End Property
    Private _columns As List(Of String)
End Class
End Namespace
