' Stand-in for Microsoft SQL Server (the real server can't be had here): one client connection,
' speaking as much of TDS 7.4 as System.Data.SqlClient uses here: PRELOGIN (no encryption), LOGIN7
' (any login), SQL batches and RPC sp_executesql with parameters. The SQL goes to SQLite with
' @@IDENTITY turned into last_insert_rowid(); results go back as COLMETADATA/ROW/DONE tokens (int,
' nvarchar(max), varbinary(max)), SQLite errors as ERROR tokens.
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Mono.Data.Sqlite

Friend Class Polaczenie
    ' Polish_CI_AS: LCID 0x0415, case-insensitive, accent-sensitive (code page 1250).
    Private Shared ReadOnly Kolacja As Byte() = {&H15, &H4, &HD0, &H0, &H0}
    Private Shared _Licznik As Integer = 50
    Private Const DONE_MORE = &H1, DONE_ERROR = &H2, DONE_COUNT = &H10

    Private ReadOnly _Klient As TcpClient
    Private ReadOnly _Strumien As NetworkStream
    Private ReadOnly _Spid As Integer = Interlocked.Increment(_Licznik)
    Private ReadOnly _Wyjscie As New MemoryStream
    Private ReadOnly W As New BinaryWriter(_Wyjscie)
    Private _RozmiarPakietu As Integer = 4096

    Public Sub New(_Klient As TcpClient)
        Me._Klient = _Klient
        _Strumien = _Klient.GetStream()
    End Sub

    ''' <summary>Answers the client's messages until it disconnects.</summary>
    Public Sub Obsluz()
        Try
            Do
                Dim _Typ As Byte
                Dim _Dane = CzytajKomunikat(_Typ)
                If _Dane Is Nothing Then Exit Do
                Dim _NowyRozmiar = _RozmiarPakietu
                Select Case _Typ
                    Case 18 : Prelogin()
                    Case 16 : _NowyRozmiar = Login(_Dane)
                    Case 1
                        Dim _Naglowki = BitConverter.ToInt32(_Dane, 0) ' ALL_HEADERS
                        Wykonaj(Encoding.Unicode.GetString(_Dane, _Naglowki, _Dane.Length - _Naglowki), New List(Of SqliteParameter), False)
                    Case 3
                        Try
                            Rpc(_Dane)
                        Catch ex As Exception ' a parameter that can't be read (no network I/O in here)
                            Blad(50000, ex.Message)
                            Done(&HFE, DONE_ERROR, 0, 0)
                        End Try
                    Case Else : Done(&HFD, 0, 0, 0)
                End Select
                Wyslij()
                _RozmiarPakietu = _NowyRozmiar
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine("connection " & _Spid & ": " & ex.ToString())
        Finally
            _Klient.Close()
        End Try
    End Sub

    ' ---- packets ----

    ''' <summary>One client message (all its packets up to the one with the EOM bit), without headers; Nothing at the end of the stream.</summary>
    Private Function CzytajKomunikat(ByRef _Typ As Byte) As Byte()
        Dim _Wynik As New MemoryStream
        Dim _Naglowek(7) As Byte
        Do
            If Not Czytaj(_Naglowek) Then Return Nothing
            _Typ = _Naglowek(0)
            Dim _Dane(_Naglowek(2) * 256 + _Naglowek(3) - 9) As Byte
            If Not Czytaj(_Dane) Then Return Nothing
            _Wynik.Write(_Dane, 0, _Dane.Length)
        Loop Until (_Naglowek(1) And 1) = 1 ' EOM; the RESETCONNECTION bits need nothing here
        Return _Wynik.ToArray()
    End Function

    Private Function Czytaj(_Bufor As Byte()) As Boolean
        Dim _Pozycja = 0
        Do While _Pozycja < _Bufor.Length
            Dim n = _Strumien.Read(_Bufor, _Pozycja, _Bufor.Length - _Pozycja)
            If n <= 0 Then Return False
            _Pozycja += n
        Loop
        Return True
    End Function

    ''' <summary>Sends the tokens written to W as a response message, in packets of the negotiated size.</summary>
    Private Sub Wyslij()
        Dim _Dane = _Wyjscie.ToArray()
        _Wyjscie.SetLength(0)
        Dim _Pozycja = 0, _Numer = 1, _Ostatni = False
        Do
            Dim n = Math.Min(_RozmiarPakietu - 8, _Dane.Length - _Pozycja)
            _Ostatni = _Pozycja + n >= _Dane.Length
            Dim _Pakiet(n + 7) As Byte
            _Pakiet(0) = 4
            _Pakiet(1) = If(_Ostatni, 1, 0)
            _Pakiet(2) = (n + 8) >> 8 : _Pakiet(3) = (n + 8) And 255
            _Pakiet(4) = (_Spid >> 8) And 255 : _Pakiet(5) = _Spid And 255
            _Pakiet(6) = _Numer And 255
            Array.Copy(_Dane, _Pozycja, _Pakiet, 8, n)
            _Strumien.Write(_Pakiet, 0, _Pakiet.Length)
            _Pozycja += n : _Numer += 1
        Loop Until _Ostatni
    End Sub

    ' ---- login ----

    Private Sub Prelogin()
        ' VERSION 14.0.2000, ENCRYPTION = ENCRYPT_NOT_SUP, INSTOPT = 0 (ours), THREADID (empty), MARS = off
        Dim _Opcje = {New Byte() {14, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim _Przesuniecie = _Opcje.Length * 5 + 1
        For i = 0 To _Opcje.Length - 1
            W.Write(CByte(i))
            W.Write(CByte(_Przesuniecie >> 8)) : W.Write(CByte(_Przesuniecie And 255))
            W.Write(CByte(0)) : W.Write(CByte(_Opcje(i).Length))
            _Przesuniecie += _Opcje(i).Length
        Next
        W.Write(CByte(&HFF))
        For Each _Opcja In _Opcje
            W.Write(_Opcja)
        Next
    End Sub

    ''' <summary>Lets any login in; returns the packet size that the client asked for.</summary>
    Private Function Login(_Dane As Byte()) As Integer
        Dim _Rozmiar = BitConverter.ToInt32(_Dane, 8)
        If _Rozmiar < 512 OrElse _Rozmiar > 32767 Then _Rozmiar = 4096
        Dim _Nazwa = Encoding.Unicode.GetString(_Dane, BitConverter.ToUInt16(_Dane, 68), BitConverter.ToUInt16(_Dane, 70) * 2)
        If _Nazwa = "" Then _Nazwa = "master"
        EnvChange(1, BVarchar(_Nazwa), BVarchar("master"))
        EnvChange(7, {5, Kolacja(0), Kolacja(1), Kolacja(2), Kolacja(3), Kolacja(4)}, {0})
        ' LOGINACK: SQL_TSQL, TDS 7.4, program name, version 14.0.2000
        Dim _Program = BVarchar("Microsoft SQL Server")
        W.Write(CByte(&HAD)) : W.Write(CUShort(1 + 4 + _Program.Length + 4))
        W.Write(New Byte() {1, &H74, 0, 0, 4}) : W.Write(_Program) : W.Write(New Byte() {14, 0, 7, &HD0})
        EnvChange(4, BVarchar(_Rozmiar.ToString()), BVarchar("4096"))
        Done(&HFD, 0, 0, 0)
        Return _Rozmiar
    End Function

    Private Sub EnvChange(_Typ As Byte, _Nowa As Byte(), _Stara As Byte())
        W.Write(CByte(&HE3)) : W.Write(CUShort(1 + _Nowa.Length + _Stara.Length))
        W.Write(_Typ) : W.Write(_Nowa) : W.Write(_Stara)
    End Sub

    Private Shared Function BVarchar(_Tekst As String) As Byte()
        If _Tekst.Length > 255 Then _Tekst = _Tekst.Substring(0, 255)
        Dim _Wynik = New Byte() {CByte(_Tekst.Length)}
        Return _Wynik.Concat(Encoding.Unicode.GetBytes(_Tekst)).ToArray()
    End Function

    ' ---- RPC ----

    ''' <summary>sp_executesql, the one procedure SqlClient calls here: statement, declarations, then the parameters.</summary>
    Private Sub Rpc(_Dane As Byte())
        Dim r As New BinaryReader(New MemoryStream(_Dane))
        r.BaseStream.Position = r.ReadInt32() + 6 ' ALL_HEADERS; &HFFFF and ProcID 10; option flags
        Dim _Parametry As New List(Of SqliteParameter)
        Do While r.BaseStream.Position < _Dane.Length
            Dim _Nazwa = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte() ' status flags
            _Parametry.Add(New SqliteParameter(_Nazwa) With {.Value = Wartosc(r)})
        Loop
        Dim _Sql = Convert.ToString(_Parametry(0).Value)
        _Parametry.RemoveRange(0, Math.Min(2, _Parametry.Count))
        Wykonaj(_Sql, _Parametry, True)
    End Sub

    ''' <summary>Reads a parameter's TYPE_INFO and value, in the types that SqlClient sends here: intn
    ''' (4 bytes), nvarchar and image; NULL as DBNull.</summary>
    Private Function Wartosc(r As BinaryReader) As Object
        Dim _Typ = r.ReadByte(), _Bajty As Byte()
        Select Case _Typ
            Case &H26 ' intn
                r.ReadByte()
                _Bajty = r.ReadBytes(r.ReadByte())
                If _Bajty.Length = 0 Then Return DBNull.Value
                Return CLng(BitConverter.ToInt32(_Bajty, 0))
            Case &HE7 ' nvarchar
                r.ReadBytes(7) ' maximum length, collation
                Dim n = r.ReadUInt16()
                If n = &HFFFF Then Return DBNull.Value
                Return Encoding.Unicode.GetString(r.ReadBytes(n))
            Case &H22 ' image
                r.ReadInt32()
                Dim n = r.ReadInt32()
                If n = -1 Then Return DBNull.Value
                Return r.ReadBytes(n)
        End Select
        Throw New NotSupportedException("parameter type 0x" & Hex(_Typ))
    End Function

    ' ---- running SQL ----

    ''' <summary>Runs the statements one by one; each one's results go back in turn, the first error ends the request.</summary>
    Private Sub Wykonaj(_Sql As String, _Parametry As List(Of SqliteParameter), _Rpc As Boolean)
        Dim _Token As Byte = If(_Rpc, &HFF, &HFD) ' DONEINPROC / DONE
        _Sql = Regex.Replace(_Sql, "@@IDENTITY\b", "last_insert_rowid()", RegexOptions.IgnoreCase)
        SyncLock Blokada
            For Each _Zdanie In Podziel(_Sql)
                Try
                    Using _Polecenie = Baza.CreateCommand()
                        _Polecenie.CommandText = _Zdanie
                        For Each _Parametr In _Parametry
                            If Regex.IsMatch(_Zdanie, Regex.Escape(_Parametr.ParameterName) & "(?![\w@$#])", RegexOptions.IgnoreCase) Then _Polecenie.Parameters.Add(_Parametr.Clone())
                        Next
                        Using _Czytnik = _Polecenie.ExecuteReader()
                            If _Czytnik.FieldCount > 0 Then
                                Done(_Token, DONE_MORE Or DONE_COUNT, &HC1, Wynik(_Czytnik))
                            Else
                                Dim _Kod = Array.IndexOf({"SELECT", "", "INSERT", "DELETE", "UPDATE"}, Regex.Match(_Zdanie, "\w+").Value.ToUpperInvariant())
                                If _Kod >= 2 Then
                                    Done(_Token, DONE_MORE Or DONE_COUNT, &HC1 + _Kod, _Czytnik.RecordsAffected)
                                Else
                                    Done(_Token, DONE_MORE, 0, 0)
                                End If
                            End If
                        End Using
                    End Using
                Catch ex As Exception
                    Dim _Tekst = ex.Message.Replace(vbCrLf, vbLf).Trim()
                    If _Tekst.StartsWith("SQLite error" & vbLf) Then _Tekst = _Tekst.Substring(13)
                    Blad(If(TypeOf ex Is SqliteException, CInt(DirectCast(ex, SqliteException).ErrorCode), 50000), _Tekst)
                    Done(If(_Rpc, &HFE, &HFD), DONE_ERROR, 0, 0)
                    Return
                End Try
            Next
        End SyncLock
        If _Rpc Then
            W.Write(CByte(&H79)) : W.Write(0) ' RETURNSTATUS 0
            Done(&HFE, 0, 0, 0)
        Else
            Done(&HFD, 0, 0, 0)
        End If
    End Sub

    ''' <summary>The statements of a batch, split at the semicolons outside single quotes (a file name in a filter may hold one).</summary>
    Private Shared Function Podziel(_Sql As String) As List(Of String)
        Dim _Zdania As New List(Of String), _Poczatek = 0, i = 0
        Do While i < _Sql.Length
            Dim c = _Sql(i)
            If c = "'"c Then
                i = _Sql.IndexOf(c, i + 1)
            ElseIf c = ";"c Then
                _Zdania.Add(_Sql.Substring(_Poczatek, i - _Poczatek))
                _Poczatek = i + 1
            End If
            If i < 0 Then i = _Sql.Length
            i += 1
        Loop
        If _Poczatek < _Sql.Length Then _Zdania.Add(_Sql.Substring(_Poczatek))
        Return _Zdania.Where(Function(z) z.Trim() <> "").ToList()
    End Function

    ' ---- results ----

    ''' <summary>Writes COLMETADATA and the ROWs of a result; returns the row count.</summary>
    Private Function Wynik(c As SqliteDataReader) As Long
        Dim n = c.FieldCount
        Dim _Nazwy(n - 1) As String, _Rodzaje(n - 1) As Integer
        For i = 0 To n - 1
            _Nazwy(i) = c.GetName(i)
            Dim _Typ = If(c.GetDataTypeName(i), "").ToUpperInvariant() ' declared type, for columns without a value
            _Rodzaje(i) = If(_Typ.Contains("INT"), -1, If(_Typ.Contains("BLOB"), -4, -3))
        Next
        Dim _Wiersze As New List(Of Object())
        Do While c.Read()
            Dim _Wiersz(n - 1) As Object
            For i = 0 To n - 1
                Dim v = Zwyczajna(c.GetValue(i))
                _Wiersz(i) = v
                ' kind: 1 integer, 3 text, 4 blob; mixed kinds take the wider one
                Dim k = If(TypeOf v Is Long, 1, If(TypeOf v Is String, 3, If(TypeOf v Is Byte(), 4, 0)))
                If k > 0 Then _Rodzaje(i) = Math.Max(_Rodzaje(i), k)
            Next
            _Wiersze.Add(_Wiersz)
        Loop
        W.Write(CByte(&H81)) : W.Write(CUShort(n))
        For i = 0 To n - 1
            _Rodzaje(i) = Math.Abs(_Rodzaje(i))
            W.Write(0) : W.Write(CUShort(1)) ' user type, flags: nullable
            Select Case _Rodzaje(i)
                Case 1 : W.Write(New Byte() {&H26, 4})
                Case 3 : W.Write(New Byte() {&HE7, &HFF, &HFF}) : W.Write(Kolacja)
                Case 4 : W.Write(New Byte() {&HA5, &HFF, &HFF})
            End Select
            W.Write(BVarchar(_Nazwy(i)))
        Next
        For Each _Wiersz In _Wiersze
            W.Write(CByte(&HD1))
            For i = 0 To n - 1
                Dim v = _Wiersz(i)
                Select Case If(v Is DBNull.Value, -_Rodzaje(i), _Rodzaje(i))
                    Case -1 : W.Write(CByte(0))
                    Case -3, -4 : W.Write(UInt64.MaxValue)
                    Case 1 : W.Write(CByte(4)) : W.Write(CInt(v))
                    Case 3 : ZapiszPlp(Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture)))
                    Case 4 : ZapiszPlp(If(TypeOf v Is Byte(), v, Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))))
                End Select
            Next
        Next
        Return _Wiersze.Count
    End Function

    ''' <summary>A value from SQLite as Long, String, Byte() or DBNull.</summary>
    Private Shared Function Zwyczajna(v As Object) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
        If TypeOf v Is String OrElse TypeOf v Is Byte() Then Return v
        If TypeOf v Is IConvertible Then Return Convert.ToInt64(v) ' the integer types and Boolean
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    Private Sub ZapiszPlp(_Bajty As Byte())
        W.Write(CULng(_Bajty.Length))
        If _Bajty.Length > 0 Then W.Write(_Bajty.Length) : W.Write(_Bajty)
        W.Write(0) ' terminator
    End Sub

    Private Sub Blad(_Numer As Integer, _Tekst As String)
        If _Tekst.Length > 4000 Then _Tekst = _Tekst.Substring(0, 4000)
        Dim _Serwer = BVarchar("SqlSerwer")
        W.Write(CByte(&HAA)) : W.Write(CUShort(4 + 1 + 1 + 2 + _Tekst.Length * 2 + _Serwer.Length + 1 + 4))
        W.Write(_Numer) : W.Write(CByte(1)) : W.Write(CByte(16)) ' number, state, class
        W.Write(CUShort(_Tekst.Length)) : W.Write(Encoding.Unicode.GetBytes(_Tekst))
        W.Write(_Serwer) : W.Write(CByte(0)) : W.Write(1) ' server, procedure, line
    End Sub

    Private Sub Done(_Token As Byte, _Stan As Integer, _Polecenie As Integer, _Ile As Long)
        W.Write(_Token) : W.Write(CUShort(_Stan)) : W.Write(CUShort(_Polecenie)) : W.Write(_Ile)
    End Sub
End Class
