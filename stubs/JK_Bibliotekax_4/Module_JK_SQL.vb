' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the Optima database, here the
' Optima stand-in's data file that OPTIMA_BAZA names.

Public Module Module_JK_SQL

    Private Function Baza() As DataSet
        Dim dane As New DataSet
        dane.ReadXml(Environment.GetEnvironmentVariable("OPTIMA_BAZA"), XmlReadMode.ReadSchema)
        Return dane
    End Function

    ''' <summary>
    ''' Sets _forma.Tag True when the Optima database is reached, else False, with a message when
    ''' _komunikat is True. _moduly is taken as the callers pass it and not used here.
    ''' </summary>
    Public Sub Ustal_Connection(_forma As Form, _moduly As String, _komunikat As Boolean)
        Try
            Baza()
            _forma.Tag = True
        Catch ex As Exception
            _forma.Tag = False
            If _komunikat Then
                JK_Komunikat(_Tlo.żółta, _Ikona.Błąd, "Błąd", "Brak połączenia z bazą Optimy!||" & ex.Message, "", _Button_Ikona.OK, "", _Button_Ikona.Brak,
                             True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' SELECT [DISTINCT] [TOP _ile] _pola FROM _tabela WHERE _warunek ORDER BY _kolejnosc, where
    ''' the condition is in DataTable.Select syntax and _ile 0 takes every row.
    ''' </summary>
    Public Function Tabela_Select(_pola As String, _tabela As String, _warunek As String, _kolejnosc As String, _distinct As Boolean, _ile As Integer) As DataTable
        Dim widok = New DataView(Baza().Tables(_tabela), _warunek, _kolejnosc, DataViewRowState.CurrentRows)
        Dim wynik = widok.ToTable(_distinct, _pola.Split(","c).Select(Function(p) p.Trim).ToArray)
        While _ile > 0 AndAlso wynik.Rows.Count > _ile
            wynik.Rows.RemoveAt(_ile)
        End While
        Return wynik
    End Function

End Module
