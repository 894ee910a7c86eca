Imports JK_Import_RO6

''' <summary>The import into Optima (the stand-in's data file), in the demo version.</summary>
Public Class ImportTesty

    ''' <summary>Reads the sheet of zamowienia.xlsx and runs the import, Form_WyborKontrahenta handled by `kontrahent`; returns the status window's text.</summary>
    Private Shared Function Importuj(f As Form1, arkusz As String, kontrahent As Action(Of Form)) As String
        ' Otworz clicks Button_Wczytaj and answers the "Open" file dialog with the workbook's full
        ' path under Dane.
        Otworz(f, "zamowienia.xlsx")
        ' FindStringExact gives -1 when no sheet has this exact name, and that index clears the
        ' selection instead of failing here.
        f.ComboBox_Arkusz.SelectedIndex = f.ComboBox_Arkusz.FindStringExact(arkusz)
        Kliknij(f.Button_WczytajArkusz)
        ' The click returns only after its modal windows close. Form_WyborKontrahenta must appear
        ' within 20 s, or Kliknij throws, so every test here expects the chooser, even on sheets
        ' where the import later fails.
        Kliknij(f.Button_Zapisz, ("Form_WyborKontrahenta", kontrahent))
        ' Form_Status is looked up by name after the click returns, so it must still be open. If
        ' it is not, the lookup gives Nothing and the call fails.
        Return Kontrolka(Of RichTextBox)(Application.OpenForms("Form_Status"), "RTB_Opis").Text
    End Function

    <Fact>
    Sub Import_zapisuje_pierwszy_dokument_z_wybranym_podmiotem()
        ' The body runs on its own STA thread with a fresh copy of the data file and Form1 shown.
        ' Any exception is rethrown here after every form is disposed.
        Na_Oknie_Glownym(Sub(f)
                             Dim status = Importuj(f, "Zamowienia$", Sub(k)
                                                                        Dim dgv = Kontrolka(Of DataGridView)(k, "DGV_DOK")
                                                                        ' OK stays disabled until a cell of the grid is
                                                                        ' current.
                                                                        Assert.False(Kontrolka(Of Button)(k, "Button_OK").Enabled)
                                                                        ' The assertions below expect picking the second row
                                                                        ' to end up as TrN_PodID 2.
                                                                        dgv.CurrentCell = dgv.Rows(1).Cells(1)
                                                                        ' DataGridView has no public member that raises a
                                                                        ' double-click, so the protected handler below is
                                                                        ' invoked through reflection with column 1, row 1
                                                                        ' and a two-click left button.
                                                                        Assert.True(Kontrolka(Of Button)(k, "Button_OK").Enabled)
                                                                        ' A double-click on the row picks it.
                                                                        GetType(DataGridView).GetMethod("OnCellMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                                            Invoke(dgv, {New DataGridViewCellMouseEventArgs(1, 1, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))})
                                                                    End Sub)
                             ' Baza reads the XML file named by OPTIMA_BAZA back with its schema.
                             ' That file was copied fresh for this test, so only this run's writes
                             ' appear.
                             Dim zapis = Baza()
                             ' Single fails on zero headers as well as on more than one, which
                             ' ties the test to the demo's one-document limit.
                             Dim dok = zapis.Tables("CDN.TraNag").Rows.Cast(Of DataRow).Single
                             Assert.Equal({308000, 308, 1, 2, 3}, {dok("TrN_Rodzaj"), dok("TrN_TypDokumentu"), dok("TrN_Bufor"), dok("TrN_PodID"), dok("TrN_OdbID")})
                             Assert.Equal("ZAM/1", dok("TrN_NumerObcy"))
                             ' VB date literals are always month/day/year, whatever the culture.
                             Assert.Equal(#12/1/2026#, dok("TrN_DataWys"))
                             Assert.Equal(IO.Path.Combine(Dane, "zamowienia.xlsx"), dok("TrN_Uwagi"))
                             ' Each item is joined as code, quantity and price. & formats numbers
                             ' with the current culture, so "2,5" needs a comma as the decimal
                             ' separator.
                             Assert.Equal({"MLEKO 2,5 3,2", "CHLEB 1 4,5"}, From e As DataRow In zapis.Tables("CDN.TraElem").Rows Select e("TrE_TwrKod") & " " & e("TrE_Ilosc") & " " & e("TrE_Cena"))
                             Assert.Contains("Zapisano dokument " & dok("TrN_NumerPelny"), status)
                             Assert.Contains("Wersja DEMO zapisuje tylko 1 dokument!", status)
                         End Sub)
    End Sub

    <Fact>
    Sub Import_bez_wyboru_podmiotu_bierze_nieokreslonego()
        Na_Oknie_Glownym(Sub(f)
                             ' Closing the chooser without a pick is the case that falls back to
                             ' the undefined subject.
                             Dim status = Importuj(f, "Zamowienia$", Sub(k) k.Close())
                             Assert.Contains("Wybrany podmiot: !NIEOKREŚLONY!", status)
                             Assert.Equal(1, Baza().Tables("CDN.TraNag").Rows(0)("TrN_PodID"))
                         End Sub)
    End Sub

    <Fact>
    Sub Import_przerywa_na_nieznanym_EAN_i_zapisuje_wczesniejsze_pozycje()
        Na_Oknie_Glownym(Sub(f)
                             Dim status = Importuj(f, "BrakEAN$", Sub(k) k.Close())
                             Assert.Contains("nie znalazłem towaru: 5999999999999 ; Przerywam import!", status)
                             ' The import stops at the unknown EAN, yet the items read before it
                             ' are still saved.
                             Assert.Equal({"MLEKO"}, From e As DataRow In Baza().Tables("CDN.TraElem").Rows Select e("TrE_TwrKod"))
                         End Sub)
    End Sub

    <Fact>
    Sub Import_z_nieznanym_odbiorca_konczy_sie_bledem()
        Na_Oknie_Glownym(Sub(f)
                             Dim status = Importuj(f, "BrakOdbiorcy$", Sub(k) k.Close())
                             Assert.Contains("Błąd!", status)
                             ' A missing recipient leaves no header at all in the data file.
                             Assert.Equal(0, Baza().Tables("CDN.TraNag").Rows.Count)
                         End Sub)
    End Sub

    <Fact>
    Sub Import_z_nieudanym_zapisem_nie_pokazuje_zapisanego_dokumentu()
        Na_Oknie_Glownym(Sub(f)
                             ' The data file becomes a folder while the company is picked, so Save fails.
                             Dim plik = Environment.GetEnvironmentVariable("OPTIMA_BAZA")
                             ' The swap runs inside the chooser's handler, after the sheet is read
                             ' and before the save, so only the save meets the folder.
                             Dim status = Importuj(f, "Zamowienia$", Sub(k)
                                                                        IO.File.Delete(plik)
                                                                        IO.Directory.CreateDirectory(plik)
                                                                        k.Close()
                                                                    End Sub)
                             ' The folder is removed here because Na_Oknie_Glownym makes a new
                             ' data file for each test and does not clean up old ones.
                             IO.Directory.Delete(plik)
                             ' Baza() is not called in this test because the path is now a folder
                             ' and has nothing to read.
                             Assert.Contains("Błąd!", status)
                             Assert.DoesNotContain("Zapisano dokument", status)
                         End Sub)
    End Sub

End Class
