' Stand-in for the maker's library JK_Bibliotekax_4 (see README): the "please wait" window.

Public Class JK_Progress
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Size = New Size(220, 30)
        Controls.Add(New ProgressBar With {.Dock = DockStyle.Fill, .Style = ProgressBarStyle.Marquee})
    End Sub

End Class

Public Module JK_Progress_Module

    ''' <summary>Shows _progres in the middle of _forma.</summary>
    Public Sub JK_Progres_Pokaz_Center_Form(_forma As Form, _progres As JK_Progress)
        _progres.Location = New Point(_forma.Left + (_forma.Width - _progres.Width) \ 2, _forma.Top + (_forma.Height - _progres.Height) \ 2)
        _progres.Show()
        _progres.Refresh()
    End Sub

    Public Sub JK_Progres_Ukryj(_progres As JK_Progress)
        _progres.Hide()
    End Sub

End Module
