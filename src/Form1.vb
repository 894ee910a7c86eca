' Imports rows from an Excel workbook through OLE DB and passes them to a document generator, with
' extra dialogs for mapping units, payment forms and sheet columns. The user picks a file, which
' opens a connection and lists its sheets. The user then reads one sheet, which fills
' GenerujDokumenty._DataTable and _wczytane_dane and enables saving. Saving runs
' GenerujDokumenty.Generuj_Dokumenty on that shared data. Button_Zapisz is enabled only after a
' successful sheet read and is disabled again after each file pick and each save, so the calls
' must come in that order.
Imports ICDNHlmn.Dekl
Imports JK_Bibliotekax_4
Imports System.Data.OleDb
Imports JK_Bibliotekax_4.JK_Optima

Public Class Form1

    ''' <summary>
    ''' Opened when a file is picked and closed and disposed after one sheet is read, so reading
    ''' another sheet needs the file to be picked again.
    ''' </summary>
    Public excelConnection As OleDbConnection


    Public connectionString As String

    ''' <summary>
    ''' A single progress window, shown and hidden around each file and sheet read.
    ''' </summary>
    Public JK_Progres As New JK_Bibliotekax_4.JK_Progress


    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _Czy_Wersja_Demo = _Czy_Wersja_Demo
        Call Rejestr_Zapisz("Parametry2", JK_Kr(JK_Kr(DateAndTime.Now.ToString & 12345, True, ""), True, ""), False)

        TSL_Status.Text = ""
    End Sub

    ''' <summary>
    ''' Errors are routed to the status bar rather than message boxes, and the connection is set up
    ''' before the form is shown.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Wyświetlanie błędów
        _Bledy_Do_Statusu = True
        _Bledy_Do_Komunikatu = False

        'Ustalanie połączenia z Optimą
        Ustal_Connection(Me, "KB;KP", True)
        ' The application ends at once when Tag is False after Ustal_Connection, so the form never
        ' opens without a connection.
        If Me.Tag = False Then End

    End Sub

    Private Sub Button_Wczytaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Wczytaj.Click

        ' Both branches disable saving, because it must wait until a sheet is read. Only a failed
        ' or cancelled pick resets the label.
        If Me.Wczytaj_plik_XLS() = True Then
            Button_Zapisz.Enabled = False
        Else
            Button_Zapisz.Enabled = False
            Label_WczytanyPlik.Text = "Wybierz plik do importu."
        End If

    End Sub

    Private Sub Button_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zapisz.Click


        Try
            ' Clears the session reference before the documents are generated.
            JK_OPT_Sesja = Nothing

            Call GenerujDokumenty.Generuj_Dokumenty()

        Catch ex As Exception
            JK_Komunikat(_Tlo.żółta, _Ikona.Błąd, "Błąd", ex.Message, "", _Button_Ikona.OK, "", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
        End Try

        ' Runs whether generation succeeded or threw, so a new sheet read is needed before saving
        ' again.
        Button_Zapisz.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns True only when a file was chosen and its sheet list was bound to the combo box. A
    ''' cancel leaves the sentinel file name and returns False.
    ''' </summary>
    Private Function Wczytaj_plik_XLS() As Boolean

        Dim _czy_wczytany_plik As Boolean = False

        Try

            _wczytane_dane = New ArrayList

            Button_Zapisz.Enabled = False

            OpenFileDialog1.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
            ' The pattern doubles as a sentinel: if the dialog is cancelled, FileName keeps this
            ' value and the check below skips the load.
            OpenFileDialog1.FileName = "*.xlsx"
            OpenFileDialog1.ShowDialog()
            Me.Refresh()

            If OpenFileDialog1.FileName <> "*.xls" And OpenFileDialog1.FileName <> "*.xlsx" Then

                Label_WczytanyPlik.Text = OpenFileDialog1.FileName

                JK_Progres_Pokaz_Center_Form(Me, JK_Progres)

                Try

                    ' HDR=YES makes the first sheet row the column names, which is where the
                    ' "order" column used below comes from.
                    connectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + OpenFileDialog1.FileName + ";Extended Properties='Excel 12.0;HDR=YES';"

                    ' Any earlier connection is closed before it is replaced, so each new pick
                    ' gets a fresh one.
                    If IsNothing(excelConnection) = False Then excelConnection.Close()
                    excelConnection = New OleDbConnection(connectionString)
                    excelConnection.Open()


                Catch ex As Exception
                    JK_Progres_Ukryj(JK_Progres)
                    JK_Komunikat(_Tlo.żółta, _Ikona.Błąd, "Błąd", ex.Message, "", _Button_Ikona.OK, "", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
                End Try

                Dim lista_arkuszy As DataTable
                ' Restricting the schema query to type "TABLE" returns the workbook's sheets and
                ' named ranges, whose TABLE_NAME values fill the combo box.
                lista_arkuszy = excelConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                ComboBox_Arkusz.DataSource = lista_arkuszy
                ComboBox_Arkusz.DisplayMember = "TABLE_NAME"
                ' With no sheets, setting index 0 throws, and the outer Catch disables the group
                ' and shows the file-type message.
                ComboBox_Arkusz.SelectedIndex = 0
                ComboBox_Arkusz.Enabled = True
                GroupBox_XLS.Enabled = True
                _czy_wczytany_plik = True
                Button_WczytajArkusz.Enabled = True
                JK_Progres_Ukryj(JK_Progres)
            End If
        Catch ex As Exception
            GroupBox_XLS.Enabled = False
            JK_Progres_Ukryj(JK_Progres)

            JK_Komunikat(_Tlo.żółta, _Ikona.Błąd, "Błąd", "Sprawdź czy jest wybrany prawidłowy Typ pliku do importu!|||" & ex.Message, "", _Button_Ikona.OK, "", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
        End Try

        Return _czy_wczytany_plik

    End Function

    ''' <summary>
    ''' Reads the chosen sheet into a new GenerujDokumenty._DataTable and copies the usable rows
    ''' into _wczytane_dane.
    ''' </summary>
    Private Sub Button_WczytajArkusz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_WczytajArkusz.Click

        GenerujDokumenty._DataTable = New DataTable
        Button_Zapisz.Enabled = False

        Dim _zapytanie_sql As String = ""

        Try
            JK_Progres_Pokaz_Center_Form(Me, JK_Progres)

            ' The brackets let sheet names that contain spaces or "$" be used as table names.
            _zapytanie_sql = "SELECT  * FROM [" + ComboBox_Arkusz.Text.Trim & "] "

            Dim excelCommand1 As New OleDbCommand(_zapytanie_sql, excelConnection)
            Dim excelAdapter1 As New OleDbDataAdapter(excelCommand1)

            excelAdapter1.Fill(GenerujDokumenty._DataTable)

            excelAdapter1.Dispose()
            excelCommand1.Dispose()

            _wczytane_dane = New ArrayList


            ' Indexes run from 1 to Count and read row i - 1. For example, 3 rows are read at
            ' indexes 0, 1 and 2.
            For i As Integer = 1 To GenerujDokumenty._DataTable.Rows.Count

                Dim _Row As DataRow = GenerujDokumenty._DataTable.Rows(i - 1)


                ' Rows with an empty "order" cell are skipped. A sheet without an "order" column
                ' throws here and the SQL error message is shown.
                If IsDBNull(_Row("order")) = False Then
                    Dim _dane As New ArrayList

                    For Each col As DataColumn In GenerujDokumenty._DataTable.Columns
                        ' Each kept row becomes an ArrayList of its cell values in the DataTable's
                        ' column order.
                        _dane.Add(_Row(col.ColumnName))
                    Next
                    _wczytane_dane.Add(_dane)
                End If
            Next

            ' The connection is released after one read, which is why the sheet button is disabled
            ' below.
            excelConnection.Close()
            excelConnection.Dispose()

            Button_Zapisz.Enabled = True

            ' The count reports kept rows only, not every row in the sheet.
            JK_Komunikat(_Tlo.zielona, _Ikona.Klepsydra, "Informacja", "Wczytano rekordów: " & _wczytane_dane.Count, "", _Button_Ikona.OK, "", _Button_Ikona.Brak, False, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)

            Button_WczytajArkusz.Enabled = False

            JK_Progres_Ukryj(JK_Progres)
        Catch ex As Exception

            JK_Progres_Ukryj(JK_Progres)

            JK_Komunikat(_Tlo.żółta, _Ikona.Błąd, "Błąd", "Zapytanie SQL:|" & _zapytanie_sql & "||" & ex.Message, "", _Button_Ikona.OK, "", _Button_Ikona.Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows two kinds of mapping dialog, one for units of measure and one for payment forms, each
    ''' against a list of names read from the database.
    ''' </summary>
    Private Sub Button_MapowanieJM_FPL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_MapowanieJM_FPL.Click

        Dim _mapa_JM() As String

        ' The key name shows the stored format: pairs are separated by "#" and the two sides of a
        ' pair by "^", so "PCE^SZT#L^LITR" splits into "PCE^SZT" and "L^LITR".
        If Rejestr_Czy_jest("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False) Then
            Dim _mapowanie_JM As String = Rejestr_Odczytaj("Mapowanie JM <PCE^SZT#L^LITR#L.^LITR>", False).ToString.Trim
            _mapa_JM = _mapowanie_JM.Split("#"c)
        Else
            ' With no saved mapping, a single placeholder pair seeds the dialog.
            _mapa_JM = New String() {"Nowa jakaś JM^xxx"}
        End If

        ' The target list is the group names filtered by that type value.
        Dim _lista_JM As DataTable = Tabela_Select("Gru_Nazwa", "CDN.Grupy", "(Gru_Typ = 32) ", "", False, 0)

        'Pokazywanie okienka i mapowanie JM-ki
        Dim _mapowanie = JK_Form_Mapowanie_Module.JK_Form_Mapowanie_ShowDialog(JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.WYBIERZ_MAPOWANE_I_Z_LISTY_ZNAJDZ_W_TABELI, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.W, "Ustalenie mapowania jednostek miary (JM).", _mapa_JM,
                                                                           "mapowane JM", _lista_JM, "Gru_Nazwa", "JM w Optimie", JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Oddaj.Mapa)
        If Not IsNothing(_mapowanie) Then
            oo()
        End If


        Dim _mapa_FP = New String() {"Wiadro złota^xxx"}


        ' Only payment forms with FPl_NieAktywny = 0 are offered as targets.
        Dim _lista_FP As DataTable = Tabela_Select("FPl_Nazwa", "CDN.FormyPlatnosci", "FPl_NieAktywny = 0 ", "", False, 0)


        'Pokazywanie okienka i mapowanie FP
        Dim _mapowanie_FP = JK_Form_Mapowanie_Module.JK_Form_Mapowanie_ShowDialog(JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.WYBIERZ_MAPOWANE_I_Z_LISTY_ZNAJDZ_W_TABELI, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.Wyją, "Ustalenie mapowania form płatności (FPL).", _mapa_FP,
                                                                                   "mapowane FPL", _lista_FP, "FPl_Nazwa", "FPL w Optimie", JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Oddaj.Mapa)
        'Zapisanie nowego mapowania w rejestrze
        If Not IsNothing(_mapowanie_FP) Then
            ' A mapping is stored only when the dialog returns one, so the saved value stays
            ' unchanged when the dialog returns Nothing.
            Call Rejestr_Zapisz("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", _mapowanie_FP, False)
        End If

        ' The second payment-form dialog starts from an empty mapping rather than the placeholder,
        ' and its result overwrites the same registry key.
        _mapa_FP = New String() {}
        _lista_FP = Tabela_Select("FPl_Nazwa", "CDN.FormyPlatnosci", "FPl_NieAktywny = 0 ", "", False, 0)

        'Pokazywanie okienka i mapowanie FP
        _mapowanie_FP = JK_Form_Mapowanie_Module.JK_Form_Mapowanie_ShowDialog(JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.WYBIERZ_MAPOWANE_I_Z_LISTY_ZNAJDZ_W_TABELI, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.Wyją, "Ustalenie mapowania form płatności (FPL).", _mapa_FP,
                                                                                   "mapowane FPL", _lista_FP, "FPl_Nazwa", "FPL w Optimie", JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Oddaj.Mapa)
        'Zapisanie nowego mapowania w rejestrze
        If Not IsNothing(_mapowanie_FP) Then
            Call Rejestr_Zapisz("Mapowanie form platności <Kasa^gotówka#Bank^przelew>", _mapowanie_FP, False)
        End If

    End Sub

    ''' <summary>
    ''' Opens the sheet-column mapping dialog twice: first with no target list, then with a fixed
    ''' list of application column names.
    ''' </summary>
    Private Sub Button_MapowanieKolumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_MapowanieKolumn.Click

        Dim _colls() As String




        Dim _mapowanie = JK_Form_Mapowanie_Module.JK_Form_Mapowanie_ShowDialog(JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.MAPUJ_W_POLA_ARKUSZ_XLS,
                                                                               JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.Wej,
                                                                               "Ustalenie mapowania kolumn arkusza.", Nothing,
                                                                               "mapowana kolumna", Nothing, "Gru_Nazwa",
                                                                               "kolumny w aplikacji",
                                                                               JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Oddaj.Mapa)
        If Not IsNothing(_mapowanie) Then
            oo()
        End If

        _colls = New String() {"Wartosc netto", "Wartość VAT", "Stawka VAT"}

        ' This call uses the shorter overload, which passes the column-name array as the target
        ' list.
        _mapowanie = JK_Form_Mapowanie_Module.JK_Form_Mapowanie_ShowDialog(JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.MAPUJ_W_POLA_ARKUSZ_XLS, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format_Inne.Wej, "Ustalenie mapowania kolumn arkusza.", Nothing,
                                                                           "mapowana kolumna", _colls, "kolumny w aplikacji", JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Oddaj.Mapa)
        If Not IsNothing(_mapowanie) Then
            oo()
        End If

    End Sub
End Class
