''' <summary>
''' Keeps the program's list of extra parameters in one shared instance, MyApp_Par_Dodatkowe, which
''' the options screen reads to build its rows. AddNew looks an entry up by name and updates it in
''' place, or else appends a new one, so the list stays in order of first registration. It then
''' stores the default in the registry only when no value is there yet, so a value the user has
''' already saved is kept.
''' </summary>
Public Class JK_Struktury

    ''' <summary>Parametry dodatkowe programu, pokazywane na ekranie opcji.</summary>
    Public Class MyApp_Par_Dodatkowe_Class

        Public Class Par_Dodatkowy

            Public Enum MyApp_Par_Dodatkowe_Enum_Typ_Elementow
                Tekst = 0
                Lista_rozwijalna = 1
            End Enum

            Public Nazwa As String
            Public Domyslna As Object
            Public Opis As String
            Public Typ As MyApp_Par_Dodatkowe_Enum_Typ_Elementow
            Public Lista() As String
        End Class

        Public ReadOnly Lista As New List(Of Par_Dodatkowy)

        ''' <summary>
        ''' Rejestruje parametr (ta sama nazwa drugi raz zastępuje wpis) i dopisuje jego wartość
        ''' domyślną do rejestru, gdy jej tam brak.
        ''' </summary>
        Public Sub AddNew(nazwa As String, domyslna As Object, Optional opis As String = "",
                          Optional typ As Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow = Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Tekst,
                          Optional lista() As String = Nothing)
            Dim _par As Par_Dodatkowy = Me.Lista.Find(Function(p) p.Nazwa = nazwa)
            If _par Is Nothing Then
                _par = New Par_Dodatkowy
                Me.Lista.Add(_par)
            End If
            _par.Nazwa = nazwa
            _par.Domyslna = domyslna
            _par.Opis = opis
            _par.Typ = typ
            _par.Lista = lista
            Rejestr_Odczytaj_DopiszJakNieMa(nazwa, domyslna)
        End Sub

    End Class

End Class

Public Module Module_JK_Struktury

    Public MyApp_Par_Dodatkowe As New JK_Struktury.MyApp_Par_Dodatkowe_Class

End Module
