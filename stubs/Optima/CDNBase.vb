' Stand-in for the Optima API's CDNBase (a COM interop assembly of the host program, which can't be
' had here): the application, its login and the session, with only the members that the program and
' JK_Bibliotekax_4 call. It works on the company database through System.Data.SqlClient; the server
' is the environment variable CDN_SERWER (host,port), the database the company given to Login.
Imports System.Data.SqlClient

Namespace CDNBase

    Public Class Application
        ''' <summary>Opens the company database; any operator is let in.</summary>
        Public Function Login(_Operator As String, _Haslo As String, _Firma As String) As ILogin
            Dim _Polaczenie As New SqlConnection("Data Source=" & Environment.GetEnvironmentVariable("CDN_SERWER") & ";Initial Catalog=" & _Firma & ";User ID=" & _Operator & ";Password=" & _Haslo)
            _Polaczenie.Open()
            Return New Logowanie(_Polaczenie)
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Interface ILogin
        Function CreateSession() As AdoSession
        Sub Logout()
    End Interface

    Public Class Logowanie
        Implements ILogin
        Private ReadOnly _Polaczenie As SqlConnection

        Friend Sub New(_Polaczenie As SqlConnection)
            Me._Polaczenie = _Polaczenie
        End Sub

        Public Function CreateSession() As AdoSession Implements ILogin.CreateSession
            Return New AdoSession(_Polaczenie)
        End Function

        Public Sub Logout() Implements ILogin.Logout
            _Polaczenie.Close()
        End Sub
    End Class

    ''' <summary>Holds what AddNew added until Save writes it.</summary>
    Public Class AdoSession
        Private ReadOnly _Polaczenie As SqlConnection
        Friend ReadOnly Linki As New List(Of CDNTwrb1.DaneBinarneLinkClass)
        Friend ReadOnly Atrybuty As New List(Of CDNTwrb1.TwrAtrybut)

        Friend Sub New(_Polaczenie As SqlConnection)
            Me._Polaczenie = _Polaczenie
        End Sub

        Public Function CreateObject(_ProgId As String, Optional _Filtr As String = "") As Object
            Select Case _ProgId
                Case "CDN.Towary" : Return New CDNTwrb1.Towary(Me)
                Case "CDN.DaneBinarne" : Return New CDNTwrb1.DaneBinarne(Me)
                Case "CDN.DefAtrybuty"
                    Dim _Wiersz As DataRow = Wiersz("SELECT DeA_DeAId, DeA_Format FROM CDN.DefAtrybuty WHERE " & _Filtr)
                    Return New CDNTwrb1.DefAtrybut With {.ID = _Wiersz(0), .Format = _Wiersz(1)}
            End Select
            Throw New ArgumentException("Nieznany obiekt: " & _ProgId)
        End Function

        Public Sub Save()
            For Each _Link In Linki
                Wykonaj("INSERT INTO CDN.DaneBinarneLinki (DBL_TwrId, DBL_LocalFileName, DBL_NazwaPliku, DBL_Sciezka, DBL_WBazie, DBL_FileMode, DBL_Typ, DBL_DABID, DBL_TagLink, DBL_TagAlt, DBL_TagRel, DBL_TagTitle, DBL_ESklep) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12)",
                        _Link.Towar.ID, _Link.LocalFileName, _Link.NazwaPliku, _Link.Sciezka, _Link.WBazie, _Link.FileMode, _Link.Typ, _Link.DABID, _Link.TagLink, _Link.TagAlt, _Link.TagRel, _Link.TagTitle, _Link.ESklep)
            Next
            For Each _Atrybut In Atrybuty
                Wykonaj("INSERT INTO CDN.TwrAtrybuty (TwA_TwrId, TwA_DeAId, TwA_DABID) VALUES (@p0, @p1, @p2)", _Atrybut.Towar.ID, _Atrybut.DefAtrybut.ID, _Atrybut.DABID)
            Next
            Linki.Clear()
            Atrybuty.Clear()
        End Sub

        ''' <summary>The first row that the SELECT returns; throws when there is none.</summary>
        Friend Function Wiersz(_Sql As String, ParamArray _Wartosci() As Object) As DataRow
            Dim _Tabela As New DataTable
            Using _Polecenie = Polecenie(_Sql, _Wartosci), _Adapter As New SqlDataAdapter(_Polecenie)
                _Adapter.Fill(_Tabela)
            End Using
            If _Tabela.Rows.Count = 0 Then Throw New InvalidOperationException("Nie znaleziono: " & _Sql.Substring(_Sql.IndexOf(" WHERE ") + 7))
            Return _Tabela.Rows(0)
        End Function

        Private Sub Wykonaj(_Sql As String, ParamArray _Wartosci() As Object)
            Using _Polecenie = Polecenie(_Sql, _Wartosci)
                _Polecenie.ExecuteNonQuery()
            End Using
        End Sub

        Private Function Polecenie(_Sql As String, _Wartosci() As Object) As SqlCommand
            Dim _Polecenie As New SqlCommand(_Sql, _Polaczenie)
            For i = 0 To _Wartosci.Length - 1
                _Polecenie.Parameters.AddWithValue("@p" & i, If(_Wartosci(i), DBNull.Value))
            Next
            Return _Polecenie
        End Function
    End Class

End Namespace
