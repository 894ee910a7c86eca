' Stand-in for the maker's library JK_Bibliotekax_4 (see README): settings in the registry.

Imports Microsoft.Win32

Public Module Module_Konfiguracja

    ''' <summary>The program's key: HKEY_CURRENT_USER (HKEY_LOCAL_MACHINE with _HKLM)\Software\JK\product name.</summary>
    Private Function Klucz(_HKLM As Boolean) As RegistryKey
        Return If(_HKLM, Registry.LocalMachine, Registry.CurrentUser).CreateSubKey("Software\JK\" & Application.ProductName)
    End Function

    Public Sub Rejestr_Zapisz(_nazwa As String, _wartosc As Object, _HKLM As Boolean)
        Using k = Klucz(_HKLM)
            k.SetValue(_nazwa, _wartosc)
        End Using
    End Sub

    Public Function Rejestr_Odczytaj(_nazwa As String, _HKLM As Boolean) As Object
        Using k = Klucz(_HKLM)
            Return k.GetValue(_nazwa)
        End Using
    End Function

    Public Function Rejestr_Czy_jest(_nazwa As String, _HKLM As Boolean) As Boolean
        Return Rejestr_Odczytaj(_nazwa, _HKLM) IsNot Nothing
    End Function

End Module
