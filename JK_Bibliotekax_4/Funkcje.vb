Imports System.Security.Cryptography

''' <summary>Tło okna komunikatu.</summary>
Public Enum _Tlo
    Standard = 0
End Enum

''' <summary>Ikona okna komunikatu.</summary>
Public Enum _Ikona
    Ostrzeżenie = 0
End Enum

Public Module Module_JK_Funkcje

    ''' <summary>Klucz używany przez JK_Kr, gdy nie podano własnego.</summary>
    Private Const _Klucz_Biblioteki As String = "JK_Bibliotekax_4#Klucz#2011"

    Private ReadOnly _Kolory As New Dictionary(Of Control, Object())

    ''' <summary>Znacznik w kodzie; nic nie robi.</summary>
    Public Sub oo()
    End Sub

    ''' <summary>Tekst zakończony znakiem (dopisuje go, gdy go brak).</summary>
    Public Function JK_LastChar(tekst As String, znak As String) As String
        If Right(tekst, Len(znak)) = znak Then Return tekst
        Return tekst & znak
    End Function

    ''' <summary>Wartość domyślna dla Nothing i DBNull, w innym wypadku sama wartość.</summary>
    Public Function JK_Null(wartosc As Object, domyslna As Object) As Object
        If wartosc Is Nothing OrElse IsDBNull(wartosc) Then Return domyslna
        Return wartosc
    End Function

    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Szyfruje (szyfruj = True) albo odszyfrowuje tekst AES-em; wynik szyfrowania jest w Base64.
    ''' Pusty klucz oznacza klucz biblioteki. Odszyfrowanie niepoprawnego tekstu rzuca wyjątek.
    ''' </summary>
    Public Function JK_Kr(tekst As String, szyfruj As Boolean, klucz As String) As String
        If klucz = "" Then klucz = _Klucz_Biblioteki
        Dim _klucz() As Byte = System.Text.Encoding.UTF8.GetBytes(klucz)
        Using _aes As Aes = Aes.Create(), _sha As SHA256 = SHA256.Create(), _md5 As MD5 = MD5.Create()
            _aes.Key = _sha.ComputeHash(_klucz)
            _aes.IV = _md5.ComputeHash(_klucz)
            If szyfruj Then
                Dim _dane() As Byte = System.Text.Encoding.UTF8.GetBytes(tekst)
                Using _enc As ICryptoTransform = _aes.CreateEncryptor()
                    Return Convert.ToBase64String(_enc.TransformFinalBlock(_dane, 0, _dane.Length))
                End Using
            Else
                Dim _dane() As Byte = Convert.FromBase64String(tekst)
                Using _dec As ICryptoTransform = _aes.CreateDecryptor()
                    Return System.Text.Encoding.UTF8.GetString(_dec.TransformFinalBlock(_dane, 0, _dane.Length))
                End Using
            End If
        End Using
    End Function

    ''' <summary>Okno komunikatu; znak "|" w tekście to nowa linia.</summary>
    Public Sub JK_Komunikat(tlo As _Tlo, ikona As _Ikona, tytul As String, tekst As String, s As String)
        MessageBox.Show(tekst.Replace("|", vbCrLf), tytul, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' Podświetla przyciski formy (także w kontenerach) po najechaniu myszą i przywraca ich kolory
    ''' po zjechaniu.
    ''' </summary>
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave(form As Form)
        Dodaj_Handler(form)
    End Sub

    Private Sub Dodaj_Handler(_kontener As Control)
        For Each _c As Control In _kontener.Controls
            If TypeOf _c Is Button Then
                AddHandler _c.MouseEnter, AddressOf Przycisk_MouseEnter
                AddHandler _c.MouseLeave, AddressOf Przycisk_MouseLeave
            End If
            If _c.HasChildren Then Dodaj_Handler(_c)
        Next
    End Sub

    Private Sub Przycisk_MouseEnter(sender As Object, e As EventArgs)
        Dim _b As Button = sender
        If Not _Kolory.ContainsKey(_b) Then _Kolory(_b) = {_b.BackColor, _b.ForeColor, _b.UseVisualStyleBackColor}
        _b.BackColor = Color.LightSkyBlue
        _b.ForeColor = Color.Navy
    End Sub

    Private Sub Przycisk_MouseLeave(sender As Object, e As EventArgs)
        Dim _b As Button = sender
        If Not _Kolory.ContainsKey(_b) Then Exit Sub
        _b.BackColor = _Kolory(_b)(0)
        _b.ForeColor = _Kolory(_b)(1)
        _b.UseVisualStyleBackColor = _Kolory(_b)(2)
        _Kolory.Remove(_b)
    End Sub

End Module
