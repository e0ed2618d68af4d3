Imports System.Data.SqlClient

Public Module Module_JK_Tabele

    ''' <summary>
    ''' Must be True before Ustal_Connection runs, or the Optima operator and password parameters
    ''' are never registered.
    ''' </summary>
    Public _Wspolpraca_Z_Optima As Boolean
    Public _Sprawdzac_Wersje As Boolean
    Public Connection_Baza As SqlConnection

    ''' <summary>
    ''' Otwiera Connection_Baza parametrami połączenia zapisanymi w rejestrze ("Connection string").
    ''' Gdy ich brak albo połączenie się nie udaje, pyta o nie, zapisuje i próbuje ponownie.
    ''' form.Tag = True po otwarciu, False gdy użytkownik zrezygnuje.
    ''' </summary>
    Public Sub Ustal_Connection(form As Form, b1 As Boolean, moduly As String, b2 As Boolean)

        If _Wspolpraca_Z_Optima Then
            MyApp_Par_Dodatkowe.AddNew("Operator Optima", "ADMIN", "Operator do logowania w Optimie")
            MyApp_Par_Dodatkowe.AddNew("Hasło Optima", "", "Hasło operatora Optimy")
        End If

        ' This message is shown in the prompt only when no connection string has been saved yet; a
        ' failed attempt replaces it with the error text.
        Dim _blad As String = "Brak zapisanych parametrów połączenia z bazą."
        Dim _polaczenie As String = Rejestr_Odczytaj("Connection string", False).ToString

        ' Each pass tries the current string. When the string is empty or fails, the user is asked
        ' for a new one, which is saved and tried on the next pass. The loop ends only with an
        ' open connection or with the user giving up.
        Do
            If _polaczenie.Trim <> "" Then
                Try
                    Connection_Baza = New SqlConnection(_polaczenie)
                    Connection_Baza.Open()
                    form.Tag = True
                    Exit Sub
                Catch ex As Exception
                    _blad = "Błąd połączenia z bazą: " & ex.Message
                End Try
            End If

            ' The current string is offered as the default text. Cancel returns "", which the next
            ' check treats as giving up.
            _polaczenie = InputBox("Podaj parametry połączenia z bazą, np.:" & vbCrLf &
                                   "Data Source=127.0.0.1,1433;Initial Catalog=FIRMA;User ID=sa;Password=sa" & vbCrLf & vbCrLf & _blad,
                                   "Połączenie z bazą", _polaczenie)
            If _polaczenie.Trim = "" Then
                form.Tag = False
                Exit Sub
            End If
            ' The string is saved before it is tested, so a string that fails is still stored and
            ' is offered again in the next prompt.
            Rejestr_Zapisz("Connection string", _polaczenie, False)
        Loop

    End Sub

    ''' <summary>SELECT na Connection_Baza; WHERE i ORDER BY tylko gdy podane.</summary>
    Public Function Tabela_Select(kolumny As String, tabela As String, warunek As String, sortowanie As String, b As Boolean, n As Integer) As DataTable
        ' The fragments are joined as they are. For example, ("Kod", "T", "Id=1", "") gives
        ' "SELECT Kod FROM T WHERE Id=1".
        Dim _sql As String = "SELECT " & kolumny & " FROM " & tabela
        If warunek <> "" Then _sql &= " WHERE " & warunek
        If sortowanie <> "" Then _sql &= " ORDER BY " & sortowanie
        Dim _tabela As New DataTable
        ' Fill opens Connection_Baza itself when it is closed and closes it again afterwards; an
        ' open connection is left open.
        Using _adapter As New SqlDataAdapter(_sql, Connection_Baza)
            _adapter.Fill(_tabela)
        End Using
        Return _tabela
    End Function

End Module
