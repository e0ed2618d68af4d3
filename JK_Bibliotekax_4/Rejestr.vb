Imports Microsoft.Win32

''' <summary>
''' Ustawienia programu w rejestrze bieżącego użytkownika, pod kluczem
''' HKCU\Software\JK\ &amp; Application.ProductName. Wartości są zapisywane jako tekst.
''' </summary>
Public Module Module_JK_Rejestr

    Private Function Klucz() As RegistryKey
        Return Registry.CurrentUser.CreateSubKey("Software\JK\" & Application.ProductName)
    End Function

    Public Sub Rejestr_Zapisz(nazwa As String, wartosc As Object, b As Boolean)
        Using _klucz As RegistryKey = Klucz()
            _klucz.SetValue(nazwa, If(wartosc, "").ToString, RegistryValueKind.String)
        End Using
    End Sub

    ''' <summary>Wartość z rejestru; brakująca to "".</summary>
    Public Function Rejestr_Odczytaj(nazwa As String, b As Boolean) As Object
        Using _klucz As RegistryKey = Klucz()
            Return _klucz.GetValue(nazwa, "").ToString
        End Using
    End Function

    Public Function Rejestr_Czy_jest(nazwa As String, b As Boolean) As Boolean
        Using _klucz As RegistryKey = Klucz()
            Return _klucz.GetValue(nazwa) IsNot Nothing
        End Using
    End Function

    ''' <summary>Zapisuje wartość domyślną, gdy jej brak, i zwraca wartość z rejestru.</summary>
    Public Function Rejestr_Odczytaj_DopiszJakNieMa(nazwa As String, domyslna As Object) As Object
        If Not Rejestr_Czy_jest(nazwa, False) Then Rejestr_Zapisz(nazwa, domyslna, False)
        Return Rejestr_Odczytaj(nazwa, False)
    End Function

End Module
