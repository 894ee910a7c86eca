' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the licence. No licence can be
' had here, so the program always runs as the demo version.

Public Module Module_JK_Licencja

    Public _Czy_Wersja_Demo As Boolean = True

End Module
