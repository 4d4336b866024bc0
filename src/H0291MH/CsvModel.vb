' Holds one detail line in typed form: CsvModel carries header and line values as Integer, Long,
' Decimal and String properties, and its per-store quantities go in TenpoList, a
' CsvTenpoCollection of CsvTenpo entries with code, name and quantity. Values read by CsvLoader
' are strings, so filling these properties means converting them.
Namespace H0291MH
Public Class CsvModel
    Public Sub New()
    End Sub
    Public Property Siire() As Integer
    Public Property SDate() As Integer
    Public Property JanPrefix() As Long
    Public Property Tanto() As Long
    Public Property Hinban() As String
    Public Property SyohnName() As String
    Public Property Bumon() As Integer
    Public Property TagDate() As Integer
    Public Property TagComment() As String
    Public Property Memo() As String
    Public Property SSize() As String
    Public Property Color() As String
    Public Property Irisu() As Decimal
    Public Property Dkin() As Decimal
    Public Property Ukins() As Decimal
    Public Property Ukin_n() As Decimal
    Public Property Comment() As String
    Public Property Teika() As Decimal
    Public Property Total() As Decimal
    Public Property NDate() As Integer
    ''' <summary>
    ''' Not created by the constructor, so it is Nothing until assigned.
    ''' </summary>
    Public Property TenpoList() As CsvTenpoCollection
    ''' <summary>
    ''' A public field rather than a property.
    ''' </summary>
    Public LabelNo As Integer

    Public Property Jan() As Long
    Public Property Dkins() As Decimal
    Public Property IsError() As Boolean
    Public Property ImportFile() As String
    Public Property Kisetsu() As Integer
    Public Property Maker() As Integer
    Public Property ClassCd() As Integer
    Public Property BudumiFlg() As Integer
    Public Property BudumiP() As Decimal
    Public Property BudumiKin() As Decimal
End Class
End Namespace

Namespace H0291MH
Public Class CsvTenpoCollection
    Inherits ObjectModel.Collection(Of CsvTenpo)
    ''' <summary>
    ''' Wraps the given list rather than copying it, so adds and removes act on that list.
    ''' </summary>
    Sub New(list As IList(Of CsvTenpo))
        MyBase.New(list)
    End Sub
    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace

Namespace H0291MH
Public Class CsvTenpo
    Public Sub New()
    End Sub
    Public Property Cd() As Integer
    Public Property Name() As String
    Public Property Kosu() As Decimal
    Public Property HDenp() As Integer
End Class
End Namespace
