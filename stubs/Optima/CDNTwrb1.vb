' Plain stand-in for the Optima ERP's product objects (see CDNBase.vb).

Namespace CDNTwrb1

    Public Class Towary
        Inherits CDNBase.ICollection

        Friend Sub New(tabela As DataTable)
            ' AddNew fails in this stub because no maker is given, unlike Optima, where it makes a
            ' new product.
            MyBase.New(tabela, Function(w) New Towar(w), Nothing)
        End Sub
    End Class

    Public Class Towar
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Kod As String

        Friend Sub New(wiersz As DataRow)
            ID = wiersz("Twr_TwrID")
            Kod = wiersz("Twr_Kod")
        End Sub
    End Class

End Namespace
