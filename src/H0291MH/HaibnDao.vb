Imports System.Data.Common

Namespace H0291MH
''' <summary>
''' One allocation row of haibn_m2 (table columns by the same names).
''' </summary>
Public Class Haibn
    ''' <summary>
    ''' Maker, Jan, Tenpo and Denp form the key, as in HaibnKey; the other fifteen properties are
    ''' the columns in Columns, in the same order.
    ''' </summary>
    Public Property Maker() As Integer
    Public Property Jan() As Long
    Public Property Tenpo() As Integer
    Public Property Denp() As Integer
    Public Property Hinban() As String
    Public Property Color() As String
    Public Property SSize() As String
    Public Property ColoNo() As Integer
    Public Property SizeNo() As Integer
    Public Property Bumon() As Integer
    Public Property Tanaban() As Integer
    Public Property Ukin() As Decimal
    Public Property HacyuSu() As Decimal
    Public Property SiireSu() As Decimal
    Public Property Kosu() As Decimal
    Public Property Sumi() As Integer
    Public Property KosinDate() As Integer
    Public Property Kosin() As Integer
    Public Property ImportFile() As String
End Class

''' <summary>
''' Maker, JAN, store and slip number identify an allocation row.
''' </summary>
Public Class HaibnKey
    Public Property Maker() As Integer
    Public Property Jan() As Long
    Public Property Tenpo() As Integer
    Public Property Denp() As Integer
End Class

''' <summary>
''' Finds, inserts and updates haibn_m2 rows of the company in gintIni会社, inside the caller's
''' transaction.
''' </summary>
Public Class HaibnDao
    ''' <summary>
    ''' The order here must match the values array in Execute, since Zip pairs names and values by
    ''' position; the key columns are left out because CreateCommand adds them.
    ''' </summary>
    Private Const Columns As String = "hinban,color,ssize,colono,sizeno,bumon,tanaban,ukin,hacyusu,siiresu,kosu,sumi,kosindate,kosin,import_file"
    ''' <summary>
    ''' Parameters use the colon prefix; kaisya always comes from gintIni会社, so rows of other
    ''' companies are never read or changed.
    ''' </summary>
    Private Const KeyWhere As String = " where kaisya=:kaisya and maker=:maker and jan=:jan and tenpo=:tenpo and denp=:denp"
    Dim connection As DbConnection
    Dim transaction As DbTransaction

    ''' <summary>
    ''' The connection is always gobjCommDB.mcnnMate; the transaction passed in must be a
    ''' DbTransaction, or the cast throws.
    ''' </summary>
    Public Sub New(tran As IDbTransaction)
        Me.connection = gobjCommDB.mcnnMate
        Me.transaction = CType(tran, DbTransaction)
    End Sub

    Public Function Find(key As HaibnKey) As Haibn
        ' Only the first row is read; with no match Find returns Nothing.
        Using command = CreateCommand("select " & Columns & " from haibn_m2" & KeyWhere, key.Maker, key.Jan, key.Tenpo, key.Denp)
            Using reader = command.ExecuteReader()
                If Not reader.Read Then Return Nothing
                ' NULL strings go through NulToNullString and NULL numbers become 0 through
                ' ToDecimal; the Decimal is then converted to the Integer properties, rounding any
                ' fraction. The key fields are copied from the key, not read.
                Return New Haibn With {
                    .Maker = key.Maker, .Jan = key.Jan, .Tenpo = key.Tenpo, .Denp = key.Denp,
                    .Hinban = NulToNullString(reader("hinban")), .Color = NulToNullString(reader("color")),
                    .SSize = NulToNullString(reader("ssize")), .ColoNo = ToDecimal(reader("colono")),
                    .SizeNo = ToDecimal(reader("sizeno")), .Bumon = ToDecimal(reader("bumon")),
                    .Tanaban = ToDecimal(reader("tanaban")), .Ukin = ToDecimal(reader("ukin")),
                    .HacyuSu = ToDecimal(reader("hacyusu")), .SiireSu = ToDecimal(reader("siiresu")),
                    .Kosu = ToDecimal(reader("kosu")), .Sumi = ToDecimal(reader("sumi")),
                    .KosinDate = ToDecimal(reader("kosindate")), .Kosin = ToDecimal(reader("kosin")),
                    .ImportFile = NulToNullString(reader("import_file"))}
            End Using
        End Using
    End Function

    Public Sub Insert(haibn As Haibn)
        ' Columns.Replace gives "hinban,:color,…,:import_file" and the ":" in front completes the
        ' first name, so the values list reads ":hinban,:color,…,:import_file".
        Execute("insert into haibn_m2 (kaisya,maker,jan,tenpo,denp," & Columns & ") values (:kaisya,:maker,:jan,:tenpo,:denp," &
                ":" & Columns.Replace(",", ",:") & ")", haibn)
    End Sub

    Public Sub Update(haibn As Haibn)
        ' Builds "hinban=:hinban,color=:color,…"; the key columns appear only in the where clause,
        ' so an update never moves a row to another key.
        Execute("update haibn_m2 set " & String.Join(",", Columns.Split(","c).Select(Function(c) c & "=:" & c)) & KeyWhere, haibn)
    End Sub

    Private Sub Execute(sql As String, haibn As Haibn)
        ' The command already carries the five key parameters; the fifteen value parameters are
        ' added after them, and insert and update both use all twenty.
        Using command = CreateCommand(sql, haibn.Maker, haibn.Jan, haibn.Tenpo, haibn.Denp)
            With haibn
                Dim values As Object() = { .Hinban, .Color, .SSize, .ColoNo, .SizeNo, .Bumon, .Tanaban, .Ukin, .HacyuSu, .SiireSu, .Kosu, .Sumi, .KosinDate, .Kosin, .ImportFile}
                For Each c In Columns.Split(","c).Zip(values, Function(name, value) New With {name, value})
                    AddParameter(command, c.name, c.value)
                Next
            End With
            ' On failure the SQL text is logged and the same exception is rethrown; rolling back
            ' is left to whoever owns the transaction.
            Try
                command.ExecuteNonQuery()
            Catch ex As Exception
                gobjCommDB.psbログ出力(sql)
                Throw
            End Try
        End Using
    End Sub

    Private Function CreateCommand(sql As String, maker As Integer, jan As Long, tenpo As Integer, denp As Integer) As DbCommand
        Dim command = connection.CreateCommand()
        command.CommandText = sql
        ' Every command joins the caller's transaction, so Find sees rows inserted or updated
        ' earlier in it.
        command.Transaction = Me.transaction
        AddParameter(command, "kaisya", gintIni会社)
        AddParameter(command, "maker", maker)
        AddParameter(command, "jan", jan)
        AddParameter(command, "tenpo", tenpo)
        AddParameter(command, "denp", denp)
        Return command
    End Function

    Private Shared Function ToDecimal(value As Object) As Decimal
        Return If(IsDBNull(value), 0D, CDec(value))
    End Function

    Private Sub AddParameter(command As DbCommand, name As String, value As Object)
        Dim parameter = command.CreateParameter()
        parameter.ParameterName = name
        ' Nothing becomes DBNull.Value, so a missing string is stored as NULL; value types arrive
        ' boxed and are never Nothing.
        parameter.Value = If(value, DBNull.Value)
        command.Parameters.Add(parameter)
    End Sub
End Class
End Namespace
