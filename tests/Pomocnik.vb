Imports System.Threading
Imports JK_Import_RO6

''' <summary>
''' Drives the program as a person would. Each test runs on a UI thread of its own, so it gets a
''' default Form1 of its own; a timer acts on each modal window once it is open.
''' </summary>
Module Pomocnik

    Public ReadOnly Dane As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dane")

    ''' <summary>A fresh copy of the Optima stand-in's data file, named by OPTIMA_BAZA; returns its path.</summary>
    Function Nowa_Baza() As String
        Dim plik = IO.Path.GetTempFileName
        IO.File.Copy(IO.Path.Combine(Dane, "Baza_Optima.xml"), plik, True)
        Environment.SetEnvironmentVariable("OPTIMA_BAZA", plik)
        Return plik
    End Function

    ''' <summary>The data file after the test's run.</summary>
    Function Baza() As DataSet
        Dim dane As New DataSet
        dane.ReadXml(Environment.GetEnvironmentVariable("OPTIMA_BAZA"), XmlReadMode.ReadSchema)
        Return dane
    End Function

    ''' <summary>
    ''' Runs the test on a new UI thread with a fresh data file, the log in the temp folder and the
    ''' main window shown; closes every window after.
    ''' </summary>
    Sub Na_Oknie_Glownym(test As Action(Of Form1))
        Dim blad As Exception = Nothing
        Dim watek As New Thread(Sub()
                                    Try
                                        Nowa_Baza()
                                        JK_Bibliotekax_4.Rejestr_Zapisz("Ścieżka do plików LOG", IO.Path.GetTempPath, False)
                                        Dim forma = Global.JK_Import_RO6.My.MyProject.Forms.Form1
                                        forma.Show()
                                        Application.DoEvents()
                                        test(forma)
                                    Catch ex As Exception
                                        blad = ex
                                    Finally
                                        For Each f In Application.OpenForms.Cast(Of Form).ToList
                                            f.Dispose()
                                        Next
                                        Application.DoEvents()
                                    End Try
                                End Sub)
        watek.SetApartmentState(ApartmentState.STA)
        watek.Start()
        watek.Join()
        If blad IsNot Nothing Then Throw New Exception(blad.ToString, blad)
    End Sub

    ''' <summary>
    ''' Clicks the button; each modal window that it opens is handed, in turn, to the next action
    ''' whose name or title fits. Fails when a window is not seen, or not closed, within 20 s.
    ''' </summary>
    Sub Kliknij(przycisk As Button, ParamArray okna As (Nazwa As String, Akcja As Action(Of Form))())
        Dim kolejka As New Queue(Of (Nazwa As String, Akcja As Action(Of Form)))(okna)
        Dim obsluzone As New List(Of Form)
        Dim start = Date.Now
        Dim bledy As New List(Of String)
        Dim zegar As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler zegar.Tick, Sub()
                                   Dim otwarte = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal AndAlso Not obsluzone.Contains(f)).ToList
                                   Dim okno = otwarte.FirstOrDefault(Function(f) kolejka.Count > 0 AndAlso (f.Name = kolejka.Peek.Nazwa OrElse f.Text = kolejka.Peek.Nazwa))
                                   If okno IsNot Nothing Then
                                       zegar.Stop()
                                       obsluzone.Add(okno)
                                       Try
                                           kolejka.Dequeue.Akcja(okno)
                                       Catch ex As Exception
                                           bledy.Add(ex.ToString)
                                           okno.Close()
                                       End Try
                                       start = Date.Now
                                       zegar.Start()
                                   ElseIf (Date.Now - start).TotalSeconds > 20 Then
                                       Dim modalne = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal).ToList
                                       bledy.Add(If(kolejka.Count > 0, "Nie pojawiło się okno: " & kolejka.Dequeue.Nazwa, "Nie zamknęło się okno: " & String.Join(", ", modalne.Select(Function(f) f.Text))))
                                       modalne.ForEach(Sub(f) f.Close())
                                       start = Date.Now
                                   End If
                               End Sub
        zegar.Start()
        przycisk.PerformClick()
        zegar.Dispose()
        If kolejka.Count > 0 Then bledy.Add("Nie pojawiło się okno: " & kolejka.Peek.Nazwa)
        Application.DoEvents()
        If bledy.Count > 0 Then Throw New Xunit.Sdk.XunitException(String.Join(vbLf, bledy))
    End Sub

    ''' <summary>In the file dialog: types the path and clicks Open; Nothing clicks Cancel.</summary>
    Function Wybierz_Plik(plik As String) As Action(Of Form)
        Return Sub(d)
                   If plik IsNot Nothing Then d.Controls.OfType(Of ComboBox).First(Function(c) c.Text.StartsWith("*.")).Text = plik
                   d.Controls.OfType(Of Button).First(Function(b) b.Text = If(plik Is Nothing, "Cancel", "Open")).PerformClick()
               End Sub
    End Function

    ''' <summary>Opens the workbook from Dane with "Otwórz plik do importu".</summary>
    Sub Otworz(f As Form1, plik As String)
        Kliknij(f.Button_Wczytaj, ("Open", Wybierz_Plik(IO.Path.Combine(Dane, plik))))
    End Sub

    ''' <summary>Notes the message's text and clicks its first button.</summary>
    Function Zamknij(teksty As List(Of String)) As Action(Of Form)
        Return Sub(k)
                   teksty.Add(Kontrolka(Of Label)(k, "Label_Tresc").Text)
                   k.Controls.OfType(Of Button).First.PerformClick()
               End Sub
    End Function

    ''' <summary>The text of the last message that is still open.</summary>
    Function Ostatni_Komunikat() As String
        Return Kontrolka(Of Label)(Application.OpenForms.Cast(Of Form).Last(Function(o) o.Name = "JK_Komunikat"), "Label_Tresc").Text
    End Function

    Function Kontrolka(Of T As Control)(okno As Control, nazwa As String) As T
        Return okno.Controls.Find(nazwa, True).OfType(Of T).First
    End Function

End Module
