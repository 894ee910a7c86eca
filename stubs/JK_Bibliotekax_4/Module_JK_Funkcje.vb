' Stand-in for the maker's library JK_Bibliotekax_4 (see README): encoding of stored values.

Public Module Module_JK_Funkcje

    ''' <summary>
    ''' Encodes _tekst: its UTF-8 bytes, XOR-ed with _klucz when one is given, in Base64. Only
    ''' encoding (_koduj True) is called, so this stand-in holds no decoder.
    ''' </summary>
    Public Function JK_Kr(_tekst As String, _koduj As Boolean, _klucz As String) As String
        If Not _koduj Then Throw New NotSupportedException("JK_Kr: this stand-in only encodes.")
        Dim bajty = Text.Encoding.UTF8.GetBytes(_tekst)
        Dim klucz = Text.Encoding.UTF8.GetBytes(_klucz)
        If klucz.Length > 0 Then
            For i = 0 To bajty.Length - 1
                bajty(i) = bajty(i) Xor klucz(i Mod klucz.Length)
            Next
        End If
        Return Convert.ToBase64String(bajty)
    End Function

End Module
