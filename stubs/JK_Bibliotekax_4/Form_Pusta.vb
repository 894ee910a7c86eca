' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the base form with a top and a
' bottom strip.

Public Class Form_Pusta
    Inherits Form

    Public SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top}
    Public SS_Dolny As New StatusStrip With {.Dock = DockStyle.Bottom}
    ''' <summary>The bottom strip's status text.</summary>
    Public TSL_Status As New ToolStripStatusLabel With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    ''' <summary>Placed by the derived forms' designers; shows nothing.</summary>
    Protected _Form_Opcje As New Panel

    Public Sub New()
        SS_Dolny.Items.Add(TSL_Status)
        Controls.Add(SS_Gorny)
        Controls.Add(SS_Dolny)
    End Sub

End Class
