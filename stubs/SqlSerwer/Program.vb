' Stand-in for Microsoft SQL Server (the real server can't be had here): a small TDS server that
' lets System.Data.SqlClient connect to 127.0.0.1:PORT and runs the client's SQL on SQLite.
' Usage: mono SqlSerwer.exe PORT DATABASE_FILE. The database file is attached as schema CDN (so that
' "CDN.Tabela" works unchanged); a missing file is created from schema.sql. Each client connection
' gets its own thread (Polaczenie.vb); the one SQLite connection is used under a lock.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Mono.Data.Sqlite

Module Program
    ''' <summary>The SQLite connection that all clients share; use it only under Blokada.</summary>
    Public Baza As SqliteConnection
    Public ReadOnly Blokada As New Object

    Function Main(_Argumenty As String()) As Integer
        If _Argumenty.Length <> 2 Then
            Console.Error.WriteLine("usage: mono SqlSerwer.exe PORT DATABASE_FILE")
            Return 2
        End If
        Dim _Port = Integer.Parse(_Argumenty(0))
        Dim _Plik = Path.GetFullPath(_Argumenty(1))
        If Not File.Exists(_Plik) Then
            Using _Nowa As New SqliteConnection("Data Source=" & _Plik)
                _Nowa.Open()
                Using _Polecenie = _Nowa.CreateCommand()
                    _Polecenie.CommandText = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"))
                    _Polecenie.ExecuteNonQuery()
                End Using
            End Using
        End If
        Baza = New SqliteConnection("Data Source=:memory:")
        Baza.Open()
        Using _Polecenie = Baza.CreateCommand()
            _Polecenie.CommandText = "ATTACH DATABASE @plik AS CDN"
            _Polecenie.Parameters.Add(New SqliteParameter("@plik", _Plik))
            _Polecenie.ExecuteNonQuery()
        End Using
        Dim _Nasluch As New TcpListener(IPAddress.Loopback, _Port)
        _Nasluch.Start()
        Console.WriteLine("listening on 127.0.0.1:" & _Port)
        Console.Out.Flush()
        Do
            Dim _Klient = _Nasluch.AcceptTcpClient()
            _Klient.NoDelay = True
            Dim _Watek As New Thread(AddressOf New Polaczenie(_Klient).Obsluz)
            _Watek.IsBackground = True
            _Watek.Start()
        Loop
    End Function
End Module
