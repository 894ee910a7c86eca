' Stand-in for the maker's library JK_Bibliotekax_4 (see README): memory release.

Public Module JK_Reduktor_Pamieci

    ''' <summary>Frees the memory of objects no longer used.</summary>
    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

End Module
