''' <summary>Program działa wyłącznie jako wersja DEMO.</summary>
Public Module Module_JK_Licencja

    Public _Czy_Wersja_Demo As Boolean = True

    Public ReadOnly Property _Licencja_Wersja As String
        Get
            Return "DEMO"
        End Get
    End Property

    Public ReadOnly Property _Licencja_WersjaNr As Integer
        Get
            Return 0
        End Get
    End Property

    Public Sub JK_Czy_Demo()
        ' JK_Komunikat turns each "|" into a line break, so this text starts with an empty line
        ' and has a blank line between its sentences.
        JK_Komunikat(_Tlo.Standard, _Ikona.Ostrzeżenie, "Wersja DEMO", "|Wersja DEMO jest ograniczona (dodaje tylko 10 plików).||Do pełnej pracy potrzebna jest licencja.", "")
    End Sub

End Module
