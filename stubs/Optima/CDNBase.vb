' Plain stand-in for the Optima ERP, a host program that is not rebuilt here. Its database is one
' data file, a DataSet written as XML with its schema, named by the environment variable OPTIMA_BAZA.
' Only the members that JK_Import_RO6 and JK_Bibliotekax_4 call are here.

Namespace CDNBase

    Public Class Application
        ''' <summary>Opens the database named by OPTIMA_BAZA; throws when it cannot be read.</summary>
        Public Function Login(moduly As String) As Login
            Dim dane As New DataSet
            dane.ReadXml(Environment.GetEnvironmentVariable("OPTIMA_BAZA"), XmlReadMode.ReadSchema)
            Return New Login(dane)
        End Function
    End Class

    Public Class Login
        Private ReadOnly _dane As DataSet

        Friend Sub New(dane As DataSet)
            _dane = dane
        End Sub

        Public Function CreateSession() As Sesja
            Return New Sesja(_dane)
        End Function
    End Class

    Public Class Sesja
        Friend ReadOnly Dane As DataSet
        Friend ReadOnly Dokumenty As New List(Of CDNHlmn.IDokumentHaMag)

        Friend Sub New(baza As DataSet)
            Dane = baza
        End Sub

        Public Function CreateObject(nazwa As String, Optional parametr As Object = Nothing) As Object
            Select Case nazwa
                Case "CDN.Kontrahenci"
                    Return New ICollection(Dane.Tables(nazwa), Function(w) New CDNHeal.IKontrahent(w), Nothing)
                Case "CDN.Towary"
                    Return New CDNTwrb1.Towary(Dane.Tables(nazwa))
                Case "CDN.DokumentyHaMag"
                    Return New CDNHlmn.DokumentyHaMag(Me)
            End Select
            Throw New ArgumentException("Nieznany obiekt: " & nazwa)
        End Function

        ''' <summary>
        ''' Writes every document of this session not yet saved, with its lines, and gives it its
        ''' full number. A document already saved is not written again.
        ''' </summary>
        Public Sub Save()
            Dim naglowki = Dane.Tables("CDN.TraNag")
            Dim elementy = Dane.Tables("CDN.TraElem")
            For Each dok In Dokumenty
                If dok.ID <> 0 Then Continue For
                Dim rok = dok.DataWys.Year
                Dim numer = naglowki.Select("TrN_TypDokumentu = " & dok.TypDokumentu & " AND TrN_Rok = " & rok).Length + 1
                dok.ID = naglowki.Rows.Count + 1
                dok.NumerPelny = If(dok.TypDokumentu = 308, "RO", CStr(dok.TypDokumentu)) & "/" & numer & "/" & rok
                naglowki.Rows.Add(dok.ID, dok.Rodzaj, dok.TypDokumentu, dok.Bufor, dok.NumerObcy, dok.NumerPelny, rok,
                                  dok.DataWys, dok.Podmiot.ID, dok.Odbiorca.ID, dok.Uwagi)
                For Each el In dok.Linie
                    elementy.Rows.Add(elementy.Rows.Count + 1, dok.ID, el.TowarID, el.TowarKod, el.Ilosc, el.CenaT)
                Next
            Next
            Dane.WriteXml(Environment.GetEnvironmentVariable("OPTIMA_BAZA"), XmlWriteMode.WriteSchema)
        End Sub
    End Class

    ''' <summary>A collection of objects: Item finds one by a DataTable.Select filter, AddNew makes one.</summary>
    Public Class ICollection
        Private ReadOnly _tabela As DataTable
        Private ReadOnly _z_wiersza As Func(Of DataRow, Object)
        Private ReadOnly _nowy As Func(Of Object)

        Friend Sub New(tabela As DataTable, z_wiersza As Func(Of DataRow, Object), nowy As Func(Of Object))
            _tabela = tabela
            _z_wiersza = z_wiersza
            _nowy = nowy
        End Sub

        ''' <summary>Throws when no row fits the filter.</summary>
        Public Function Item(filtr As String) As Object
            Dim wiersze = _tabela.Select(filtr)
            If wiersze.Length = 0 Then Throw New ArgumentException("Nie znaleziono obiektu: " & filtr)
            Return _z_wiersza(wiersze(0))
        End Function

        Public Function AddNew() As Object
            Return _nowy()
        End Function
    End Class

End Namespace
