' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the log file.

Public Module Module_LOG

    ''' <summary>
    ''' Adds a dated line to the log file _plik (by default LOG_yyyy-MM-dd.txt) in the folder that
    ''' the registry value _klucz_folderu names, else in the program's folder.
    ''' </summary>
    Public Sub LOG_Zapisz_do_LOGu(_tekst As String, _plik As String, _klucz_folderu As String)
        Dim folder = If(Rejestr_Czy_jest(_klucz_folderu, False), Rejestr_Odczytaj(_klucz_folderu, False).ToString, Application.StartupPath)
        If _plik = "" Then _plik = "LOG_" & Date.Today.ToString("yyyy-MM-dd") & ".txt"
        IO.File.AppendAllText(IO.Path.Combine(folder, _plik), Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & _tekst & Environment.NewLine)
    End Sub

End Module
