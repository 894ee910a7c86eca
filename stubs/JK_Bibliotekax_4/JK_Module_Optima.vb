' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the login into Optima.

Public Module JK_Module_Optima

    Public JK_OPT_Login As CDNBase.Login
    Public JK_OPT_Sesja As CDNBase.Sesja

    ''' <summary>
    ''' Logs into Optima through _aplikacja with the modules _moduly and hands the login back in
    ''' _login. Returns False, with the error reported, when that fails. The other arguments are
    ''' taken as the callers pass them (Nothing, False, Nothing, False) and not used here.
    ''' </summary>
    Public Function JK_CDN_Logowanie_OPT(_moduly As String, _operator As Object, _aplikacja As CDNBase.Application, ByRef _login As CDNBase.Login,
                                         _pokaz_okno As Boolean, _firma As Object, _cicho As Boolean) As Boolean
        Try
            _login = _aplikacja.Login(_moduly)
            Return True
        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd logowania do Optimy!", ex, _Tlo.żółta, _Ikona.Błąd)
            Return False
        End Try
    End Function

    ''' <summary>Ends the session and the login. The arguments are taken as the callers pass them and not used here.</summary>
    Public Sub Wylogowanie(_aplikacja As Object, _cicho As Boolean)
        JK_OPT_Sesja = Nothing
        JK_OPT_Login = Nothing
    End Sub

End Module
