' Stand-in for the maker's library JK_Bibliotekax_4 (see README): messages, error handling and
' small helpers.

Public Module JK_Module1

    Public Enum _Tlo
        żółta = 1
        zielona = 2
    End Enum

    Public Enum _Ikona
        Błąd = 20
        Klepsydra = 21
    End Enum

    Public Enum _Button_Ikona
        Brak = 0
        OK = 1
    End Enum

    ''' <summary>Errors go to the status window.</summary>
    Public _Bledy_Do_Statusu As Boolean = True
    ''' <summary>Errors are shown in a message.</summary>
    Public _Bledy_Do_Komunikatu As Boolean = True

    ''' <summary>
    ''' Shows a message; "|" in the text breaks the line. A button whose icon is Brak is not shown,
    ''' one with no text shows its icon's name. Modal: waits and returns the button's result, the
    ''' first button giving OK and the second Cancel; else it stays open and returns
    ''' _wynik_domyslny. _czas, _przycisk_domyslny and _wlasciciel are taken as the callers pass them
    ''' (-1, -1, Nothing) and not used here.
    ''' </summary>
    Public Function JK_Komunikat(_tlo As _Tlo, _ikona As _Ikona, _tytul As String, _tresc As String,
                                 _przycisk1 As String, _przycisk1_ikona As _Button_Ikona,
                                 _przycisk2 As String, _przycisk2_ikona As _Button_Ikona,
                                 _modalny As Boolean, _czas As Integer, _wynik_domyslny As DialogResult,
                                 _przycisk_domyslny As Integer, _przycisk3 As String, _przycisk3_ikona As _Button_Ikona,
                                 _wlasciciel As Form) As DialogResult
        Dim forma As New Form With {.Name = "JK_Komunikat", .Text = _tytul, .Size = New Size(460, 240),
            .StartPosition = FormStartPosition.CenterScreen, .FormBorderStyle = FormBorderStyle.FixedDialog,
            .BackColor = If(_tlo = _Tlo.zielona, Color.PaleGreen, Color.LightYellow)}
        Dim ikona As New PictureBox With {.Location = New Point(12, 12), .Size = New Size(32, 32),
            .Image = If(_ikona = _Ikona.Błąd, SystemIcons.Error, SystemIcons.Information).ToBitmap}
        Dim tresc As New Label With {.Name = "Label_Tresc", .Location = New Point(56, 12), .Size = New Size(380, 140),
            .Text = _tresc.Replace("|", vbCrLf)}
        forma.Controls.AddRange({ikona, tresc})
        Dim x = 340
        For Each przycisk In {(_przycisk1, _przycisk1_ikona, DialogResult.OK), (_przycisk2, _przycisk2_ikona, DialogResult.Cancel)}
            If przycisk.Item2 = _Button_Ikona.Brak Then Continue For
            Dim b As New Button With {.Text = If(przycisk.Item1 = "", przycisk.Item2.ToString, przycisk.Item1),
                .DialogResult = przycisk.Item3, .Location = New Point(x, 165), .Size = New Size(90, 28)}
            AddHandler b.Click, Sub() forma.Close()
            forma.Controls.Add(b)
            x -= 100
        Next
        If _modalny Then Return forma.ShowDialog()
        forma.Show()
        Return _wynik_domyslny
    End Function

    ''' <summary>
    ''' An error caught by the caller: to the status window and/or a message, as _Bledy_Do_Statusu
    ''' and _Bledy_Do_Komunikatu say. A title that starts with a colour code keeps it in the status.
    ''' </summary>
    Public Sub _Bledy_Obsluga_Komunikatow_Catch(_tytul As String, ex As Exception, _tlo As _Tlo, _ikona As _Ikona)
        If _Bledy_Do_Statusu Then Form_Status_Dodaj_Opis(_tytul & " " & ex.Message, False, "", False, False)
        If _Bledy_Do_Komunikatu Then
            JK_Komunikat(_tlo, _ikona, If(_tytul.StartsWith("#"), _tytul.Substring(2), _tytul), ex.Message, "", _Button_Ikona.OK, "", _Button_Ikona.Brak,
                         True, -1, DialogResult.OK, -1, "", _Button_Ikona.Brak, Nothing)
        End If
    End Sub

    ''' <summary>A marked place in the code: writes its text to the debug output and stops in the debugger.</summary>
    Public Sub JK_Stop(_tekst As String)
        Debug.WriteLine(_tekst)
        If Debugger.IsAttached Then Debugger.Break()
    End Sub

    ''' <summary>A place for a breakpoint: stops in the debugger.</summary>
    Public Sub oo()
        If Debugger.IsAttached Then Debugger.Break()
    End Sub

End Module
