Imports JK_Import_RO6

''' <summary>Opening a workbook and reading a sheet.</summary>
Public Class OknoGlowneTesty

    <Fact>
    Sub Otwarcie_skoroszytu_pokazuje_jego_arkusze()
        Na_Oknie_Glownym(Sub(f)
                             Otworz(f, "dwa_arkusze.xlsx")
                             ' The label shows the workbook's full path.
                             Assert.Equal(IO.Path.Combine(Dane, "dwa_arkusze.xlsx"), f.Label_WczytanyPlik.Text)
                             ' GetItemText gives each item's displayed text whatever its type, and
                             ' every sheet name ends in $.
                             Assert.Equal({"Arkusz1$", "Arkusz2$"}, From a In f.ComboBox_Arkusz.Items Select f.ComboBox_Arkusz.GetItemText(a))
                             Assert.True(f.GroupBox_XLS.Enabled)
                             ' Zapisz stays disabled until a sheet is read.
                             Assert.False(f.Button_Zapisz.Enabled)
                         End Sub)
    End Sub

    <Fact>
    Sub Otwarcie_anulowane_albo_pliku_ktory_nie_jest_skoroszytem()
        Na_Oknie_Glownym(Sub(f)
                             ' Cancel in the file dialog leaves the prompt in the label.
                             Kliknij(f.Button_Wczytaj, ("Open", Wybierz_Plik(Nothing)))
                             Assert.Equal("Wybierz plik do importu.", f.Label_WczytanyPlik.Text)

                             Dim komunikaty As New List(Of String)
                             ' A file that is not a workbook brings two messages, each closed with
                             ' its first button. Both must appear or Kliknij fails.
                             Kliknij(f.Button_Wczytaj, ("Open", Wybierz_Plik(IO.Path.Combine(Dane, "tekst.xlsx"))),
                                     ("JK_Komunikat", Zamknij(komunikaty)), ("JK_Komunikat", Zamknij(komunikaty)))
                             ' Index 1 is the second message, the one that names the file type.
                             Assert.StartsWith("Sprawdź czy jest wybrany prawidłowy Typ pliku do importu!", komunikaty(1))
                             Assert.False(f.GroupBox_XLS.Enabled)
                             Assert.False(f.Button_Zapisz.Enabled)
                         End Sub)
    End Sub

    <Fact>
    Sub Wczytanie_arkusza_bierze_wiersze_z_numerem_zamowienia()
        Na_Oknie_Glownym(Sub(f)
                             Otworz(f, "dwa_arkusze.xlsx")
                             Kliknij(f.Button_WczytajArkusz)
                             ' The message is still open after the click returns, since Kliknij
                             ' handles no window here, and Na_Oknie_Glownym disposes it at the
                             ' end.
                             Assert.Equal("Wczytano rekordów: 2", Ostatni_Komunikat())
                             Assert.True(f.Button_Zapisz.Enabled)
                             ' The read button turns off after a read, so a sheet is read once per
                             ' opening.
                             Assert.False(f.Button_WczytajArkusz.Enabled)
                         End Sub)
    End Sub

    <Fact>
    Sub Wczytanie_arkusza_bez_kolumny_order_pokazuje_zapytanie()
        Na_Oknie_Glownym(Sub(f)
                             Otworz(f, "dwa_arkusze.xlsx")
                             f.ComboBox_Arkusz.SelectedIndex = 1
                             Dim komunikaty As New List(Of String)
                             Kliknij(f.Button_WczytajArkusz, ("JK_Komunikat", Zamknij(komunikaty)))
                             ' StartsWith ignores the rest of the query, and the text keeps the
                             ' two spaces after SELECT.
                             Assert.StartsWith("Zapytanie SQL:" & vbCrLf & "SELECT  * FROM [Arkusz2$]", komunikaty(0))
                             Assert.False(f.Button_Zapisz.Enabled)
                         End Sub)
    End Sub

End Class
