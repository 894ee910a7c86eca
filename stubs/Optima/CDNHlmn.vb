' Plain stand-in for the Optima ERP's trade and warehouse documents (see CDNBase.vb).

Namespace CDNHlmn

    Public Class DokumentyHaMag
        Inherits CDNBase.ICollection

        ''' <summary>AddNew makes a document that the session's Save writes.</summary>
        Friend Sub New(sesja As CDNBase.Sesja)
            ' Item fails on any filter in this stub because the collection has no table behind it,
            ' unlike Optima, where Item finds a saved document by its filter.
            MyBase.New(Nothing, Nothing, Function()
                                             Dim dok As New IDokumentHaMag(sesja.Dane.Tables("CDN.Towary"))
                                             sesja.Dokumenty.Add(dok)
                                             Return dok
                                         End Function)
        End Sub
    End Class

    Public Class IDokumentHaMag
        Public Property Rodzaj As Integer
        Public Property TypDokumentu As Integer
        Public Property Bufor As Integer
        Public Property NumerObcy As String = ""
        Public Property DataWys As Date = Date.Today
        Public Property Podmiot As CDNHeal.IKontrahent
        Public Property Odbiorca As CDNHeal.IKontrahent
        Public Property Uwagi As String = ""
        ''' <summary>Given by Save.</summary>
        Public Property NumerPelny As String = ""
        Public ReadOnly Property Elementy As CDNBase.ICollection

        Friend ID As Integer
        Friend ReadOnly Linie As New List(Of IElementHaMag)

        Friend Sub New(towary As DataTable)
            Elementy = New CDNBase.ICollection(Nothing, Nothing, Function()
                                                                   Dim el As New IElementHaMag(towary)
                                                                   Linie.Add(el)
                                                                   Return el
                                                               End Function)
        End Sub
    End Class

    Public Class IElementHaMag
        Private ReadOnly _towary As DataTable
        Private _towar_id As Integer

        Public Property Ilosc As Double
        Public Property CenaT As Double
        Public ReadOnly Property TowarKod As String = ""

        ''' <summary>Setting the product's ID also gives its code.</summary>
        Public Property TowarID As Integer
            Get
                Return _towar_id
            End Get
            Set(value As Integer)
                _TowarKod = New CDNTwrb1.Towar(_towary.Select("Twr_TwrID = " & value)(0)).Kod
                _towar_id = value
            End Set
        End Property

        Friend Sub New(towary As DataTable)
            _towary = towary
        End Sub
    End Class

End Namespace
