' Plain stand-in for the Optima ERP's contractor object (see CDNBase.vb).

Namespace CDNHeal

    Public Class IKontrahent
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Akronim As String
        Public ReadOnly Property Nazwa1 As String

        Friend Sub New(wiersz As DataRow)
            ID = wiersz("Knt_KntID")
            Akronim = wiersz("Knt_Kod")
            Nazwa1 = wiersz("Knt_Nazwa1")
        End Sub
    End Class

End Namespace
