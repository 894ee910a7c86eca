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
    ''' One row per "source^target" entry of _mapa. The row picked in the list is edited below it:
    ''' its source in the text box, its target picked from _cele; "Dodaj" adds a row. OK returns
    ''' the map as "source^target#source^target", Cancel returns Nothing. This stand-in shows every
    ''' format alike, and Mapa is the only answer there is.
    ''' </summary>
    Public Function JK_Form_Mapowanie_ShowDialog(_format As JK_Form_Mapowanie_Format, _format_inne As JK_Form_Mapowanie_Format_Inne, _tytul As String,
                                                 _mapa As String(), _naglowek_zrodla As String, _cele As String(),
                                                 _naglowek_celu As String, _oddaj As JK_Form_Mapowanie_Oddaj) As String
        Dim forma As New Form With {.Name = "JK_Form_Mapowanie", .Text = _tytul, .Size = New Size(520, 380), .StartPosition = FormStartPosition.CenterScreen}
        Dim dgv As New DataGridView With {.Name = "DGV_Mapa", .Location = New Point(8, 8), .Size = New Size(490, 250), .ReadOnly = True,
            .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .RowHeadersVisible = False}
        dgv.Columns.Add("Zrodlo", _naglowek_zrodla)
        dgv.Columns.Add("Cel", _naglowek_celu)
        Dim zrodlo As New TextBox With {.Name = "TB_Zrodlo", .Location = New Point(8, 268), .Size = New Size(200, 24)}
        Dim cel As New ComboBox With {.Name = "CB_Cel", .Location = New Point(216, 268), .Size = New Size(190, 24), .DropDownStyle = ComboBoxStyle.DropDownList}
        cel.Items.AddRange(If(_cele, {}))
        For Each para In If(_mapa, {})
            Dim czesci = para.Split("^"c)
            dgv.Rows.Add(czesci(0), If(czesci.Length > 1 AndAlso cel.Items.Contains(czesci(1)), czesci(1), ""))
        Next
        AddHandler dgv.SelectionChanged, Sub()
                                             If dgv.CurrentRow Is Nothing Then Return
                                             zrodlo.Text = dgv.CurrentRow.Cells(0).Value
                                             cel.SelectedIndex = cel.Items.IndexOf(dgv.CurrentRow.Cells(1).Value & "")
                                         End Sub
        AddHandler zrodlo.TextChanged, Sub() If dgv.CurrentRow IsNot Nothing Then dgv.CurrentRow.Cells(0).Value = zrodlo.Text
        AddHandler cel.SelectedIndexChanged, Sub() If dgv.CurrentRow IsNot Nothing Then dgv.CurrentRow.Cells(1).Value = cel.Text
        Dim dodaj As New Button With {.Name = "Button_Dodaj", .Text = "Dodaj", .Location = New Point(414, 266), .Size = New Size(84, 26)}
        AddHandler dodaj.Click, Sub() dgv.CurrentCell = dgv.Rows(dgv.Rows.Add("", "")).Cells(0)
        Dim ok As New Button With {.Name = "Button_OK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(318, 308)}
        Dim anuluj As New Button With {.Name = "Button_Anuluj", .Text = "Anuluj", .DialogResult = DialogResult.Cancel, .Location = New Point(408, 308)}
        forma.Controls.AddRange({dgv, zrodlo, cel, dodaj, ok, anuluj})
        forma.CancelButton = anuluj
        If forma.ShowDialog() <> DialogResult.OK Then Return Nothing
        Return String.Join("#", From w As DataGridViewRow In dgv.Rows Select w.Cells(0).Value & "^" & w.Cells(1).Value)
    End Function

End Module
