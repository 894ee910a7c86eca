' Lets the user pick one row from CDN.Kontrahenci in a grid and returns it to the caller through
' two public fields. Load fills the grid, clears the selection and disables OK. After that,
' selection changes enable OK only while a row is selected. OK or a double-click stores the row's
' ID and label and closes with DialogResult.OK.
Imports JK_Bibliotekax_4

Public Class Form_WyborKontrahenta

    ''' <summary>
    ''' Blocks SelectionChanged while loading, since binding and ClearSelection raise it and could
    ''' enable OK early.
    ''' </summary>
    Private _load As Boolean = True
    ''' <summary>
    ''' Stays "-1" if the dialog closes without OK.
    ''' </summary>
    Public Wybrane_ID As String = "-1"
    Public Wybrane_Nazwa As String = ""

    Private Sub Form_WyborKontrahenta_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load

        SS_Dolny.Visible = False
        SS_Gorny.Visible = True

        DGV_DOK.AutoGenerateColumns = False
        DGV_DOK.DataSource = Nothing

        'zapełnienie datagrid
        Wczytaj_Dane()

        DGV_DOK.ClearSelection()
        Button_OK.Enabled = False

        _load = False
    End Sub

    Private Sub Button_OK_Click(sender As System.Object, e As System.EventArgs) Handles Button_OK.Click

        ' With no selected row the caller receives empty strings, not "-1".
        Wybrane_ID = ""
        Wybrane_Nazwa = ""

        If DGV_DOK.SelectedRows.Count > 0 Then
            Wybrane_ID = DGV_DOK.SelectedRows.Item(0).Cells("DGV_ID").Value
            ' Code ABC and name Firma give "[ABC] Firma".
            Wybrane_Nazwa = "[" & DGV_DOK.SelectedRows.Item(0).Cells("DGV_Kod").Value & "] " & DGV_DOK.SelectedRows.Item(0).Cells("DGV_Nazwa1").Value
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Public Sub Wczytaj_Dane()

        DGV_DOK.AutoGenerateColumns = False
        DGV_DOK.DataSource = Tabela_Select("Knt_Kod , Knt_KntID, Knt_Nazwa1", "CDN.Kontrahenci", "", "Knt_Kod", False, 0)

    End Sub

    Private Sub DGV_DOK_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGV_DOK.CellMouseDoubleClick
        ' Without a selected row the double-click does nothing.
        If DGV_DOK.SelectedRows.Count > 0 Then
            Button_OK.PerformClick()
        End If
    End Sub


    Private Sub DGV_DOK_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_DOK.SelectionChanged

        If _load Then Exit Sub

        If DGV_DOK.SelectedRows.Count > 0 Then

            Button_OK.Enabled = True

        Else
            Button_OK.Enabled = False
        End If

    End Sub


    Private Sub DGV_DOK_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_DOK.CellContentClick

    End Sub
End Class
