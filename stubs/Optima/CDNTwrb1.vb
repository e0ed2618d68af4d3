' Stand-in for the Optima API's CDNTwrb1 (a COM interop assembly of the host program, which can't be
' had here): items, their attachment links and attributes, and binary data, with only the members
' that the program calls, read from the company database through the session (CDNBase.vb).
Namespace CDNTwrb1

    Public Class Towary
        Private ReadOnly _Sesja As CDNBase.AdoSession

        Friend Sub New(_Sesja As CDNBase.AdoSession)
            Me._Sesja = _Sesja
        End Sub

        ''' <summary>The item that the filter selects; throws when none matches.</summary>
        Public Function Item(_Filtr As String) As Towar
            Dim _Wiersz As DataRow = _Sesja.Wiersz("SELECT Twr_TwrId, Twr_Kod, Twr_NumerKat FROM CDN.Towary WHERE " & _Filtr)
            Return New Towar(_Sesja, _Wiersz(0), _Wiersz(1).ToString, _Wiersz(2).ToString)
        End Function
    End Class

    Public Interface ITowar
        ReadOnly Property ID As Integer
        ReadOnly Property Kod As String
        ReadOnly Property NumerKat As String
        ReadOnly Property Session As CDNBase.AdoSession
        ReadOnly Property Zalaczniki As Zalaczniki
        ReadOnly Property Atrybuty As TwrAtrybuty
    End Interface

    Public Class Towar
        Implements ITowar
        Public ReadOnly Property ID As Integer Implements ITowar.ID
        Public ReadOnly Property Kod As String Implements ITowar.Kod
        Public ReadOnly Property NumerKat As String Implements ITowar.NumerKat
        Public ReadOnly Property Session As CDNBase.AdoSession Implements ITowar.Session
        Public ReadOnly Property Zalaczniki As Zalaczniki Implements ITowar.Zalaczniki
        Public ReadOnly Property Atrybuty As TwrAtrybuty Implements ITowar.Atrybuty

        Friend Sub New(_Sesja As CDNBase.AdoSession, _ID As Integer, _Kod As String, _NumerKat As String)
            Session = _Sesja
            ID = _ID
            Kod = _Kod
            NumerKat = _NumerKat
            Zalaczniki = New Zalaczniki(Me)
            Atrybuty = New TwrAtrybuty(Me)
        End Sub
    End Class

    Public Class Zalaczniki
        Private ReadOnly _Towar As Towar

        Friend Sub New(_Towar As Towar)
            Me._Towar = _Towar
        End Sub

        ''' <summary>This item's attachment link that the filter selects; throws when there is none.</summary>
        Public Function Item(_Filtr As String) As DaneBinarneLinkClass
            Dim _Wiersz As DataRow = _Towar.Session.Wiersz("SELECT DBL_NazwaPliku, DBL_DABID FROM CDN.DaneBinarneLinki WHERE DBL_TwrId = @p0 AND (" & _Filtr & ")", _Towar.ID)
            Return New DaneBinarneLinkClass With {.Towar = _Towar, .NazwaPliku = _Wiersz(0).ToString, .DABID = _Wiersz(1)}
        End Function

        Public Function AddNew() As DaneBinarneLinkClass
            Dim _Link As New DaneBinarneLinkClass With {.Towar = _Towar}
            _Towar.Session.Linki.Add(_Link)
            Return _Link
        End Function
    End Class

    Public Class DaneBinarneLinkClass
        Friend Towar As Towar
        Public LocalFileName, NazwaPliku, Sciezka, TagLink, TagAlt, TagTitle As String
        Public WBazie, FileMode, Typ, DABID, TagRel, ESklep As Integer
    End Class

    Public Class TwrAtrybuty
        Private ReadOnly _Towar As Towar

        Friend Sub New(_Towar As Towar)
            Me._Towar = _Towar
        End Sub

        Public Function AddNew() As TwrAtrybut
            Dim _Atrybut As New TwrAtrybut With {.Towar = _Towar}
            _Towar.Session.Atrybuty.Add(_Atrybut)
            Return _Atrybut
        End Function
    End Class

    Public Class TwrAtrybut
        Friend Towar As Towar
        Public DefAtrybut As DefAtrybut
        Public DABID As Integer
    End Class

    Public Class DefAtrybut
        Public ID, Format As Integer
    End Class

    Public Class DaneBinarne
        Private ReadOnly _Sesja As CDNBase.AdoSession

        Friend Sub New(_Sesja As CDNBase.AdoSession)
            Me._Sesja = _Sesja
        End Sub

        ''' <summary>The stored data that the filter selects; throws when none matches.</summary>
        Public Function Item(_Filtr As String) As DanaBinarna
            Dim _Wiersz As DataRow = _Sesja.Wiersz("SELECT DAB_DABID, DAB_Wartosc FROM CDN.DaneBinarne WHERE " & _Filtr)
            Return New DanaBinarna With {.ID = _Wiersz(0), .RozmiarWartosci = If(IsDBNull(_Wiersz(1)), 0, CType(_Wiersz(1), Byte()).Length)}
        End Function
    End Class

    Public Class DanaBinarna
        Public ID, RozmiarWartosci As Integer
    End Class

End Namespace
