' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the status window.

Public Module Module_Form_Status

    Private _Form_Status As Form
    Private _Opis As RichTextBox

    ''' <summary>
    ''' Adds a line to the status window, opening it first when needed. "#N", "#P" or "#C" at the
    ''' start of the text colours the line blue, orange or red. The last four arguments are taken
    ''' as the callers pass them (False, "", False, False) and not used here.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis(_tekst As String, _wyczysc As Boolean, _tytul As String, _modalny As Boolean, _zamknij As Boolean)
        If _Form_Status Is Nothing OrElse _Form_Status.IsDisposed Then
            _Form_Status = New Form With {.Name = "Form_Status", .Text = "Status", .Size = New Size(600, 400)}
            _Opis = New RichTextBox With {.Name = "RTB_Opis", .Dock = DockStyle.Fill, .ReadOnly = True}
            _Form_Status.Controls.Add(_Opis)
            _Form_Status.Show()
        End If
        Dim kolor = Color.Black
        Select Case Left(_tekst, 2)
            Case "#N" : kolor = Color.Blue
            Case "#P" : kolor = Color.DarkOrange
            Case "#C" : kolor = Color.Red
        End Select
        If kolor <> Color.Black Then _tekst = _tekst.Substring(2)
        _Opis.SelectionStart = _Opis.TextLength
        _Opis.SelectionColor = kolor
        _Opis.AppendText(_tekst & vbLf)
        Application.DoEvents()
    End Sub

End Module
