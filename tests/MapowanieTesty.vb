Imports JK_Bibliotekax_4
Imports JK_Import_RO6

''' <summary>The mapping dialogs of "inne" and "xls".</summary>
Public Class MapowanieTesty

    ''' <summary>
    ''' The value "PCE^SZT#L^LITR#L.^LITR" stores a map as pairs separated by #, with source and
    ''' target separated by ^. It gives the three rows PCE^SZT, L^LITR and L.^LITR.
    ''' </summary>
    Private Const JM = "Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>"
    Private Const FP = "Mapowanie form platności <Kasa^gotówka#Bank^przelew>"
    ''' <summary>
    ''' Kliknij matches these titles against each modal window's Text.
    ''' </summary>
    Private Const Tytul_JM = "Ustalenie mapowania jednostek miary (JM)."
    Private Const Tytul_FP = "Ustalenie mapowania form płatności (FPL)."

    ''' <summary>
    ''' CreateSubKey opens the key or creates it. Passing False to DeleteValue lets a missing value
    ''' pass silently, so a test can start clean whatever ran before it.
    ''' </summary>
    Private Shared Sub Usun_Z_Rejestru(ParamArray nazwy As String())
        ' With no entry assembly, as under the test runner, Mono's Application.ProductName names the
        ' assembly that asks, so JK_Bibliotekax_4 keeps the settings under its own name.
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\JK\JK_Bibliotekax_4")
            For Each n In nazwy
                k.DeleteValue(n, False)
            Next
        End Using
    End Sub

    Private Shared Function Wiersze(d As Form) As String()
        ' A row with no target gives "source^", because & turns Nothing into an empty string, as
        ' in "Nowa jakaś JM^".
        Return (From w As DataGridViewRow In Kontrolka(Of DataGridView)(d, "DGV_Mapa").Rows Select CStr(w.Cells(0).Value & "^" & w.Cells(1).Value)).ToArray
    End Function

    Private Shared Function Cele(d As Form) As String()
        ' Cast(Of String) throws if the combo holds items that are not strings.
        Return Kontrolka(Of ComboBox)(d, "CB_Cel").Items.Cast(Of String).ToArray
    End Function

    ''' <summary>Adds a row with "Dodaj" and fills it in.</summary>
    Private Shared Sub Dodaj(d As Form, zrodlo As String, cel As String)
        ' The checks that follow Dodaj show that the source and target typed next land in the row
        ' this click adds.
        Kontrolka(Of Button)(d, "Button_Dodaj").PerformClick()
        Kontrolka(Of TextBox)(d, "TB_Zrodlo").Text = zrodlo
        Kontrolka(Of ComboBox)(d, "CB_Cel").SelectedItem = cel
    End Sub

    Private Shared Sub Przycisk(d As Form, nazwa As String)
        Kontrolka(Of Button)(d, nazwa).PerformClick()
    End Sub

    <Fact>
    Sub Inne_mapuje_JM_i_zapisuje_formy_platnosci()
        ' Both values are cleared so each dialog opens without a saved map.
        Usun_Z_Rejestru(JM, FP)
        Na_Oknie_Glownym(Sub(f)
                             ' This variable catches the registry value between the two payment
                             ' dialogs, because it can only be read while the second dialog is
                             ' open.
                             Dim po_pierwszym As Object = Nothing
                             ' The windows are handed out in queue order: units first, then the
                             ' payment dialog twice. All three must appear, or Kliknij fails.
                             Kliknij(f.Button_MapowanieJM_FPL,
                                     (Tytul_JM, Sub(d)
                                                    ' The unit found in the data is offered with an
                                                    ' empty target.
                                                    Assert.Equal({"Nowa jakaś JM^"}, Wiersze(d))
                                                    Assert.Equal({"SZT", "LITR", "KG"}, Cele(d))
                                                    ' OK is pressed with the target still empty.
                                                    Przycisk(d, "Button_OK")
                                                End Sub),
                                     (Tytul_FP, Sub(d)
                                                    Assert.Equal({"Wiadro złota^"}, Wiersze(d))
                                                    Assert.Equal({"gotówka", "przelew"}, Cele(d))
                                                    Kontrolka(Of ComboBox)(d, "CB_Cel").SelectedItem = "gotówka"
                                                    Przycisk(d, "Button_OK")
                                                End Sub),
                                     (Tytul_FP, Sub(d)
                                                    ' Read here, the value shows what the first dialog's
                                                    ' OK saved.
                                                    po_pierwszym = Rejestr_Odczytaj(FP, False)
                                                    ' The second dialog starts empty, not from the map
                                                    ' just saved.
                                                    Assert.Empty(Wiersze(d))
                                                    Dodaj(d, "Bank", "przelew")
                                                    Przycisk(d, "Button_OK")
                                                End Sub))
                             Assert.Equal("Wiadro złota^gotówka", po_pierwszym)
                             ' The second OK replaces the whole value: "Wiadro złota^gotówka"
                             ' becomes "Bank^przelew" and is not appended to.
                             Assert.Equal("Bank^przelew", Rejestr_Odczytaj(FP, False))
                         End Sub)
    End Sub

    <Fact>
    Sub Inne_zaczyna_od_zapisanej_mapy_JM_a_Anuluj_nic_nie_zapisuje()
        ' Only the payment map is cleared, and the unit map is written so the dialog starts from
        ' it.
        Usun_Z_Rejestru(FP)
        Rejestr_Zapisz(JM, "PCE^SZT#L^LITR#L.^LITR", False)
        Na_Oknie_Glownym(Sub(f)
                             ' Cancelling the unit dialog still leads to both payment dialogs, and
                             ' each must be handled or Kliknij fails.
                             Kliknij(f.Button_MapowanieJM_FPL,
                                     (Tytul_JM, Sub(d)
                                                    ' Rows keep the stored order, and two sources may
                                                    ' share one target, as L and L. both map to LITR.
                                                    Assert.Equal({"PCE^SZT", "L^LITR", "L.^LITR"}, Wiersze(d))
                                                    Przycisk(d, "Button_Anuluj")
                                                End Sub),
                                     (Tytul_FP, Sub(d) Przycisk(d, "Button_Anuluj")),
                                     (Tytul_FP, Sub(d) Przycisk(d, "Button_Anuluj")))
                             ' Cancel on both payment dialogs leaves no value behind.
                             Assert.False(Rejestr_Czy_jest(FP, False))
                         End Sub)
    End Sub

    <Fact>
    Sub Xls_mapuje_kolumny_najpierw_bez_celow_potem_z_kolumnami_aplikacji()
        Na_Oknie_Glownym(Sub(f)
                             Dim tytul = "Ustalenie mapowania kolumn arkusza."
                             ' The column dialog opens twice per click, and the first one must be
                             ' closed before the second appears.
                             Kliknij(f.Button_MapowanieKolumn,
                                     (tytul, Sub(d)
                                                 ' The first dialog offers no targets at all.
                                                 Assert.Empty(Cele(d))
                                                 Przycisk(d, "Button_OK")
                                             End Sub),
                                     (tytul, Sub(d)
                                                 ' The second dialog offers the program's own columns
                                                 ' as targets.
                                                 Assert.Equal({"Wartosc netto", "Wartość VAT", "Stawka VAT"}, Cele(d))
                                                 Dodaj(d, "Netto", "Wartosc netto")
                                                 Assert.Equal({"Netto^Wartosc netto"}, Wiersze(d))
                                                 Przycisk(d, "Button_OK")
                                             End Sub))
                         End Sub)
    End Sub

End Class
