' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the mapping dialog.

Public Module JK_Form_Mapowanie_Module

    Public Enum JK_Form_Mapowanie_Format
        WYBIERZ_MAPOWANE_I_Z_LISTY_ZNAJDZ_W_TABELI
        MAPUJ_W_POLA_ARKUSZ_XLS
    End Enum

    Public Enum JK_Form_Mapowanie_Format_Inne
        W
        Wyją
        Wej
    End Enum

    Public Enum JK_Form_Mapowanie_Oddaj
        Mapa
    End Enum

    ''' <summary>The dialog with its targets taken from the field _pole of _lista (Nothing: no targets).</summary>
    Public Function JK_Form_Mapowanie_ShowDialog(_format As JK_Form_Mapowanie_Format, _format_inne As JK_Form_Mapowanie_Format_Inne, _tytul As String,
                                                 _mapa As String(), _naglowek_zrodla As String, _lista As DataTable, _pole As String,
                                                 _naglowek_celu As String, _oddaj As JK_Form_Mapowanie_Oddaj) As String
        Dim cele = If(_lista Is Nothing, New String() {}, (From w As DataRow In _lista.Rows Select CStr(w(_pole))).ToArray)
        Return JK_Form_Mapowanie_ShowDialog(_format, _format_inne, _tytul, _mapa, _naglowek_zrodla, cele, _naglowek_celu, _oddaj)
    End Function

    ''' <summary>
    ''' One row per "source^target" entry of _mapa, the target picked from _cele; rows can be added.
    ''' OK returns the map as "source^target#source^target", Cancel returns Nothing. This stand-in
    ''' shows every format alike, and Mapa is the only answer there is.
    ''' </summary>
    Public Function JK_Form_Mapowanie_ShowDialog(_format As JK_Form_Mapowanie_Format, _format_inne As JK_Form_Mapowanie_Format_Inne, _tytul As String,
                                                 _mapa As String(), _naglowek_zrodla As String, _cele As String(),
                                                 _naglowek_celu As String, _oddaj As JK_Form_Mapowanie_Oddaj) As String
        Dim forma As New Form With {.Name = "JK_Form_Mapowanie", .Text = _tytul, .Size = New Size(520, 360), .StartPosition = FormStartPosition.CenterScreen}
        Dim dgv As New DataGridView With {.Name = "DGV_Mapa", .Location = New Point(8, 8), .Size = New Size(490, 270),
            .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .RowHeadersVisible = False}
        Dim cel As New DataGridViewComboBoxColumn With {.HeaderText = _naglowek_celu}
        cel.Items.AddRange(If(_cele, {}))
        dgv.Columns.AddRange(New DataGridViewTextBoxColumn With {.HeaderText = _naglowek_zrodla}, cel)
        For Each para In If(_mapa, {})
            Dim czesci = para.Split("^"c)
            dgv.Rows.Add(czesci(0), If(czesci.Length > 1 AndAlso cel.Items.Contains(czesci(1)), czesci(1), Nothing))
        Next
        Dim ok As New Button With {.Name = "Button_OK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(318, 288),
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        Dim anuluj As New Button With {.Name = "Button_Anuluj", .Text = "Anuluj", .DialogResult = DialogResult.Cancel, .Location = New Point(408, 288),
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        forma.Controls.AddRange({dgv, ok, anuluj})
        forma.CancelButton = anuluj
        If forma.ShowDialog() <> DialogResult.OK Then Return Nothing
        dgv.EndEdit()
        Return String.Join("#", From w As DataGridViewRow In dgv.Rows Where Not w.IsNewRow Select w.Cells(0).Value & "^" & w.Cells(1).Value)
    End Function

End Module
