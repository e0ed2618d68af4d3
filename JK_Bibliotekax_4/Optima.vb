Public Module JK_Module_Optima

    ''' <summary>Login zachowany po udanym logowaniu; Wylogowanie go zamyka.</summary>
    Public _JK_Login As CDNBase.ILogin

    ''' <summary>
    ''' Loguje do Optimy operatorem i hasłem z parametrów "Operator Optima" / "Hasło Optima"
    ''' do firmy z Connection_Baza.
    ''' </summary>
    Public Function JK_CDN_Logowanie_OPT(moduly As String, o1 As Object, aplikacja As CDNBase.Application, ByRef login As Object,
                                         b1 As Boolean, o2 As Object, b2 As Boolean) As Boolean
        Try
            _JK_Login = aplikacja.Login(Rejestr_Odczytaj("Operator Optima", False).ToString, Rejestr_Odczytaj("Hasło Optima", False).ToString, Connection_Baza.Database)
            login = _JK_Login
            Return True
        Catch ex As Exception
            JK_Komunikat(_Tlo.Standard, _Ikona.Ostrzeżenie, "Błąd logowania", "|Nie udało się zalogować do Optimy!||" & ex.Message, "")
            Return False
        End Try
    End Function

    Public Sub Wylogowanie(o As Object, b As Boolean)
        If _JK_Login Is Nothing Then Exit Sub
        Try
            _JK_Login.Logout()
        Finally
            _JK_Login = Nothing
        End Try
    End Sub

End Module
