' Turns the rows held in _wczytane_dane into documents through the CDN COM objects.
' Generuj_Dokumenty logs in and asks the user for the company that becomes each document's
' Podmiot. It then walks the rows in order: a change in column 4 saves the document built so far
' and opens a new session with a new document, and each row adds one line, with the product found
' by the EAN in column 3. Zapis_Sesji saves whichever session JK_OPT_Sesja holds, so that field
' and Dokument must refer to the document being filled. GenerujDokumenty_BLAD tells callers
' whether a line or the run failed.
Imports JK_Bibliotekax_4.JK_Module1
Imports JK_Bibliotekax_4.JK_Module_Optima
Imports JK_Bibliotekax_4.Module_LOG
Imports JK_Bibliotekax_4.Module_Form_Status
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.JK_Reduktor_Pamieci


Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_4.JK_Funkcje_Graficzne.Funkcje_Graficzne_Formy

Imports JK_Bibliotekax_4.Module_JK_SQL
Imports JK_Bibliotekax_4.Module_Konfiguracja
Imports JK_Bibliotekax_4.Module_JK_Funkcje

Imports System.Data.OleDb

Imports System.Reflection


Imports CDNBase
Imports CDNTwrb1
Imports CDNHeal
Imports CDNHlmn


Module GenerujDokumenty
    ''' <summary>
    ''' Kept at module level so Dokument still refers to the finished document when its number is
    ''' reported after saving, and so Kontrahenci serves the header lookups of each new document.
    ''' </summary>
    Dim Dokumenty As CDNHlmn.DokumentyHaMag
    Dim Dokument As CDNHlmn.IDokumentHaMag
    Dim Kontrahenci As CDNBase.ICollection
    Dim Kontrahent As CDNHeal.IKontrahent
    Dim Towary As CDNTwrb1.Towary
    Dim Towar As CDNTwrb1.Towar

    ''' <summary>
    ''' Reset at the start of each run and set by a failing line or by a failure that ends the run,
    ''' so callers can read it once Generuj_Dokumenty returns. A product missing by EAN stops the
    ''' import without setting it.
    ''' </summary>
    Public GenerujDokumenty_BLAD As Boolean = False

    'zmienna przechowuje wczytane dane
    Public _wczytane_dane As ArrayList = New ArrayList
    Public _DataTable As DataTable = New DataTable

    ''' <summary>
    ''' Commits everything created in the current session. Generuj_Dokumenty opens a fresh session
    ''' for each document, so one call stores one document.
    ''' </summary>
    Public Sub Zapis_Sesji()
        LOG_Zapisz_do_LOGu("Zapisuję do bazy...", "", "Ścieżka do plików LOG")
        ' A failed Save goes to Generuj_Dokumenty, which reports it, sets the error flag and stops
        ' the import.
        JK_OPT_Sesja.Save()
        LOG_Zapisz_do_LOGu("Zapisano do bazy.", "", "Ścieżka do plików LOG")
    End Sub

    Public Sub Generuj_Dokumenty()
        GenerujDokumenty_BLAD = False

        Dim wiersze_tabeli_z_pliku As Integer
        Dim wiersze_tabeli_z_pliku_szczegoly As ArrayList
        Dim numer_wiersza_z_pliku As Integer = 0

        Dim produkt_kod, poprzedni_dokument_N_obcy As String
        poprzedni_dokument_N_obcy = ""

        Try
            'LOGOWANIE do OPTIMY
            If JK_CDN_Logowanie_OPT("KB;HA", Nothing, New CDNBase.Application, JK_OPT_Login, False, Nothing, False) = True Then

                'ID kontrahenta domyślny = 1 (firma własna) 
                Dim ID_KONTRAHENTA_DEFAULT As Integer = 1

                JK_OPT_Sesja = JK_OPT_Login.CreateSession
                Kontrahenci = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci", Nothing)


                Dim Wybor_Kontrahenta As Form_WyborKontrahenta = New Form_WyborKontrahenta

                ' Cancelling the dialog does not stop the import. The documents are then issued
                ' for the company whose code is '!NIEOKREŚLONY!'.
                If Wybor_Kontrahenta.ShowDialog = DialogResult.OK Then
                    Form_Status_Dodaj_Opis("#N   Wybrany podmiot: " + Wybor_Kontrahenta.Wybrane_Nazwa, False, "", False, False)
                    Kontrahent = Kontrahenci.Item("Knt_KntID = " + Wybor_Kontrahenta.Wybrane_ID + " ")
                    ID_KONTRAHENTA_DEFAULT = Kontrahent.ID
                Else
                    Form_Status_Dodaj_Opis("#P   Wybrany podmiot: !NIEOKREŚLONY!", False, "", False, False)
                    'formularz został zamknięty i nie pobrano żadnego podmiotu
                    Kontrahent = Kontrahenci.Item("Knt_Kod = '!NIEOKREŚLONY!'")
                    ID_KONTRAHENTA_DEFAULT = Kontrahent.ID
                End If
                ' Clearing the session here keeps the first row from saving the session used for
                ' the company lookup. It also stops it reading NumerPelny while Dokument is still
                ' Nothing.
                JK_OPT_Sesja = Nothing


                'sprawdzam kolejno wiersze pliku
                'spr czy istnieje nr obcy dla kolejnego wiersza pliku
                For wiersze_tabeli_z_pliku = 0 To _wczytane_dane.Count - 1


                    ' Each entry is an ArrayList of columns. This method reads column 3 (EAN), 4
                    ' (foreign document number), 5 (recipient code), 6 (quantity), 7 (price) and 8
                    ' (issue date).
                    wiersze_tabeli_z_pliku_szczegoly = _wczytane_dane(wiersze_tabeli_z_pliku)

                    numer_wiersza_z_pliku += 1


                    ' Rows are grouped only while they are adjacent: foreign numbers A, A, B, A
                    ' give three documents, and the last A is separate from the first. If the
                    ' first row's column 4 is empty, no document is opened and the product lookup
                    ' below fails on the missing session, which stops the import.
                    If poprzedni_dokument_N_obcy <> wiersze_tabeli_z_pliku_szczegoly(4) Then

                        'zapisz jeżeli sesja istnieje
                        If IsNothing(JK_OPT_Sesja) = False Then
                            Form_Status_Dodaj_Opis("Zapisuję dokument do bazy...", False, "", False, False)
                            Zapis_Sesji()
                            ' At this point Dokument still points at the document just saved; the
                            ' next one is assigned below.
                            Form_Status_Dodaj_Opis("#NZapisano dokument " + Dokument.NumerPelny, False, "", False, False)
                        End If

                        If _Czy_Wersja_Demo = True Then
                            Form_Status_Dodaj_Opis("#CWersja DEMO zapisuje tylko 1 dokument!", False, "", False, False)
                            ' numer_wiersza_z_pliku is already 1 on the first row, so the demo
                            ' build lets the first document through. It leaves at the start of the
                            ' second document, after the first has been saved.
                            If (numer_wiersza_z_pliku > 1) Then
                                Exit For
                            End If
                        End If

                        'zwalniam pamięć po poprzednim dokumencie
                        JK_Redukuj_Pamiec()


                        poprzedni_dokument_N_obcy = wiersze_tabeli_z_pliku_szczegoly(4)

                        ' With a new session per document, each Save commits only that document,
                        ' and a failure while saving one leaves the earlier ones stored.
                        JK_OPT_Sesja = JK_OPT_Login.CreateSession
                        Kontrahenci = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci", Nothing)
                        Dokumenty = JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag", Nothing)

                        Dokument = Dokumenty.AddNew()


                        Form_Status_Dodaj_Opis("Zakładam dokument... ", False, "", False, False)

                        Dokument.Rodzaj = 308000
                        Dokument.TypDokumentu = 308
                        Dokument.Bufor = 1

                        Dokument.NumerObcy = poprzedni_dokument_N_obcy
                        Dokument.DataWys = wiersze_tabeli_z_pliku_szczegoly(8)
                        ' Podmiot is the company picked in Form_WyborKontrahenta. The recipient comes
                        ' from column 5 by code, with apostrophes doubled for the filter.
                        Dokument.Podmiot = Kontrahenci.Item("Knt_KntID = " & ID_KONTRAHENTA_DEFAULT & " ")

                        'TUTAJ SZUKAM KONTRAHENTA !!!!


                        Dokument.Odbiorca = Kontrahenci.Item("Knt_Kod = '" & Replace(CStr(wiersze_tabeli_z_pliku_szczegoly(5)), "'", "''") & "'")

                        Form_Status_Dodaj_Opis("#N   Wybrany odbiorca: [" + Dokument.Odbiorca.Akronim + "] " + Dokument.Odbiorca.Nazwa1, False, "", False, False)

                        ' A line break is added only when Uwagi already has text. Empty Uwagi
                        ' becomes the file label alone, and 'abc' becomes 'abc', CR LF, then the
                        ' label.
                        Dokument.Uwagi = Dokument.Uwagi & IIf(Dokument.Uwagi.Trim <> "", vbCrLf, "") & Form1.Label_WczytanyPlik.Text

                    End If

                    ' Carriage returns, line feeds and tabs are stripped, so a code read with a
                    ' trailing CR LF still matches the EAN.
                    produkt_kod = wiersze_tabeli_z_pliku_szczegoly(3).ToString.Replace(Chr(13), "").Replace(Chr(10), "").Replace(Chr(9), "")

                    JK_Stop("STAŁY EAN!!!")

                    Form_Status_Dodaj_Opis("     szukam towar: " + produkt_kod, False, "", False, False)
                    Form1.TSL_Status.Text = "szukam towar: " + produkt_kod

                    Dim dalej As Boolean = True
                    Try
                        ' Any exception from this lookup, not only a missing EAN, is reported as a
                        ' missing product. Apostrophes are doubled because the code sits inside a
                        ' quoted filter.
                        Towar = JK_OPT_Sesja.CreateObject("CDN.Towary").Item("Twr_EAN = '" + produkt_kod.Replace("'", "''") + "'")
                    Catch ex As Exception
                        Form_Status_Dodaj_Opis("#C     nie znalazłem towaru: " + produkt_kod + " ; Przerywam import!", False, "", False, False)
                        dalej = False
                    End Try

                    If dalej = True Then
                        Try

                            Dim Element As CDNHlmn.IElementHaMag
                            Dim Elementy As CDNBase.ICollection

                            Elementy = Dokument.Elementy
                            Element = Elementy.AddNew()

                            ' The decimal point is swapped for a comma before the implicit
                            ' conversion, so '2.5' reads as 2.5 under a culture that uses a comma
                            ' separator. A value already written with a comma passes unchanged.
                            Element.Ilosc = wiersze_tabeli_z_pliku_szczegoly(6).ToString.Replace(".", ",")
                            Element.TowarID = Towar.ID
                            Element.CenaT = wiersze_tabeli_z_pliku_szczegoly(7).ToString.Replace(".", ",")

                            Form_Status_Dodaj_Opis("Dodano pozycje - " + Element.TowarKod + "  ilość: " + CStr(Element.Ilosc) + "  cena: " + CStr(Element.CenaT), False, "", False, False)
                            Form1.TSL_Status.Text = "Dodano pozycje - " + Element.TowarKod + "  ilość: " + CStr(Element.Ilosc) + "  cena: " + CStr(Element.CenaT)
                        Catch ex As Exception
                            ' A failing line is reported and sets the error flag, and the loop
                            ' goes on with the next row.
                            GenerujDokumenty_BLAD = True
                            _Bledy_Obsluga_Komunikatow_Catch("Błąd!", ex, CType(1, _Tlo), CType(20, _Ikona))
                        End Try
                    Else
                        ' Leaving here skips the remaining rows. The save after the loop still
                        ' commits the current document, with the lines added before the missing
                        ' product.
                        Exit For
                    End If

                Next

                'zapisz jeżeli sesja istnieje
                If IsNothing(JK_OPT_Sesja) = False Then
                    Form_Status_Dodaj_Opis("Zapisuję dokument do bazy...", False, "", False, False)
                    Zapis_Sesji()
                    Form_Status_Dodaj_Opis("#NZapisano dokument " + Dokument.NumerPelny, False, "", False, False)
                End If

            End If

            Form1.TSL_Status.Text = "Koniec importu."

            oo()
        Catch ex As Exception
            ' Failures in login, the dialog, a document header or a save land here and end the
            ' run. Documents saved before the failure stay stored.
            GenerujDokumenty_BLAD = True
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd!", ex, CType(1, _Tlo), CType(20, _Ikona))
        End Try

        'sprzątanie

        Try
            ' Logout runs whatever happened above, and its errors are swallowed so cleanup never
            ' raises an error out of this method.
            Wylogowanie(Nothing, False)
        Catch ex As Exception

        End Try

    End Sub

End Module
