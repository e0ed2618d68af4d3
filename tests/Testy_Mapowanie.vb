Imports System.Net
Imports JK_Bibliotekax_4
Imports Xunit

''' <summary>
''' The mapping sheet. The Excel read needs OLE DB, which Mono lacks, so its load is tested on its error
''' path, and each import test leaves the sheet's rows in GenerujDokumenty._DataTable and the workbook's
''' folder as that read does.
''' </summary>
Public Class Testy_Mapowanie

    ''' <summary>
    ''' Builds the sheet as a DataTable with one column per comma-separated name and one row per
    ''' array. It stores the table where the Excel read would, then runs the import in the chosen
    ''' mode.
    ''' </summary>
    Private Shared Sub Importuj(_Tryb As RadioButton, _Folder As String, _Kolumny As String, ParamArray _Wiersze()() As Object)
        Dim _Arkusz As New DataTable
        For Each _Kolumna In _Kolumny.Split(","c)
            _Arkusz.Columns.Add(_Kolumna)
        Next
        For Each _Wiersz In _Wiersze
            _Arkusz.Rows.Add(_Wiersz)
        Next
        JK_Opt_Importer_Foto.GenerujDokumenty._DataTable = _Arkusz
        ' sciezka is a private instance field of Form1, so it is set through reflection, with a
        ' trailing slash added to the folder.
        GetType(JK_Opt_Importer_Foto.Form1).GetField("sciezka", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Okno, _Folder & "/")
        _Tryb.Checked = True
        ' A disabled button ignores PerformClick, and a failed load leaves Button_Zapisz disabled,
        ' so it is enabled here first.
        Okno.Button_Zapisz.Enabled = True
        Okno.Button_Zapisz.PerformClick()
    End Sub

    <Fact>
    Public Sub Mapowanie_WczytanieArkusza_BladOdczytuJestOstrzezeniem()
        NaUI(Sub()
                 Dim _Arkusz = IO.Path.Combine(Folder(), "mapowanie.xlsx")
                 ' An empty file cannot be read as a workbook. Loading must therefore end with a
                 ' single message box, recorded as "Błąd" and answered with OK, and Button_Zapisz
                 ' must stay disabled.
                 IO.File.WriteAllBytes(_Arkusz, {})
                 Okno.RadioButton_Z_Mapowaniem.Checked = True
                 WskazPlik(_Arkusz)
                 Dim _Okna = Odpowiedz("OK")
                 Okno.Button_Wczytaj.PerformClick()
                 Assert.Equal({"Błąd"}, _Okna)
                 Assert.False(Okno.Button_Zapisz.Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub Mapowanie_ZalacznikiZWartosciamiTag()
        NaUI(Sub()
                 ' The code " ab12 " has spaces and lower case, and the link row must hold it as
                 ' "AB12". Columns 0, 1 and 3 to 6 of that row hold the file name, the code and
                 ' the four Tag values, with TagRel stored as a number.
                 Importuj(Okno.RadioButton_Z_Mapowaniem, Folder("ab12_1.jpg"), "KOD,ZDJECIE,TagLink,TagAlt,TagRel,TagTitle",
                          {" ab12 ", "ab12_1.jpg", "https://sklep/ab12", "Krzesło", "3", "Krzesło AB12"})
                 Dim _Link = Linki().Rows.Cast(Of DataRow).Single()
                 Assert.Equal({"ab12_1.jpg", "AB12", "https://sklep/ab12", "Krzesło", "3", "Krzesło AB12"},
                              {_Link(0), _Link(1), _Link(3), _Link(4), _Link(5).ToString, _Link(6)})
             End Sub)
    End Sub

    <Fact>
    Public Sub Mapowanie_KolumnyTag_BrakPustaINieliczbowa()
        NaUI(Sub()
                 ' Three rows test TagRel. An empty value gives 0, and Tag columns absent from the
                 ' sheet give empty strings. "dwa" is not a number, so its row adds no link and
                 ' logs a red "Błąd dodawania pliku!". "7" is stored as 7.
                 Importuj(Okno.RadioButton_Z_Mapowaniem, Folder("ab12_1.jpg", "cd34_1.jpg", "ef56_1.jpg"), "KOD,ZDJECIE,TagRel",
                          {"AB12", "ab12_1.jpg", ""}, {"CD34", "cd34_1.jpg", "dwa"}, {"EF56", "ef56_1.jpg", "7"})
                 Dim _Linki = Linki().Rows.Cast(Of DataRow).ToList()
                 Assert.Equal({"AB12", "EF56"}, _Linki.Select(Function(w) w("Twr_Kod")))
                 Assert.Equal({"", "", 0, ""}, {_Linki(0)("DBL_TagLink"), _Linki(0)("DBL_TagAlt"), _Linki(0)("DBL_TagRel"), _Linki(0)("DBL_TagTitle")})
                 Assert.Equal(7, _Linki(1)("DBL_TagRel"))
                 Assert.Equal(Color.Red, Dziennik().Single(Function(w) w.Text.StartsWith("Błąd dodawania pliku!")).ForeColor)
             End Sub)
    End Sub

    <Fact>
    Public Sub Mapowanie_ZLinku_PobieraPlikIDolaczaGo()
        NaUI(Sub()
                 Dim _Zdjecie = IO.File.ReadAllBytes(IO.Path.Combine(Folder("x.jpg"), "x.jpg"))
                 ' Port 0 lets the system pick a free port. The listener is stopped at once so
                 ' that HttpListener can take the same port.
                 Dim _Port = New Sockets.TcpListener(IPAddress.Loopback, 0)
                 _Port.Start()
                 Dim _Adres = "http://127.0.0.1:" & CType(_Port.LocalEndpoint, IPEndPoint).Port & "/"
                 _Port.Stop()
                 Using _Serwer As New HttpListener
                     _Serwer.Prefixes.Add(_Adres)
                     _Serwer.Start()
                     ' Only one request is answered, and it gets the photo's bytes whatever path
                     ' is asked for.
                     _Serwer.BeginGetContext(Sub(_Wynik)
                                                 Dim _Odpowiedz = _Serwer.EndGetContext(_Wynik).Response
                                                 _Odpowiedz.OutputStream.Write(_Zdjecie, 0, _Zdjecie.Length)
                                                 _Odpowiedz.Close()
                                             End Sub, Nothing)
                     Dim _Pobrane = Folder()
                     ' _Pobrane is saved under this setting name, and the check below expects the
                     ' downloaded file in it.
                     Rejestr_Zapisz("Folder tymczasowy pobranych zdjęć z linków", _Pobrane, False)
                     ' No folder is given. The file name comes from the last part of the link: it
                     ' is kept as "Cd34_1.jpg" on disk but recorded upper-cased in the link row,
                     ' with the code "CD34".
                     Importuj(Okno.RadioButton_Mapowanie_Link, "", "KOD,Link", {"cd34", _Adres & "zdjecia/Cd34_1.jpg"})
                     Assert.Equal(_Zdjecie, IO.File.ReadAllBytes(IO.Path.Combine(_Pobrane, "Cd34_1.jpg")))
                 End Using
                 Dim _Link = Linki().Rows.Cast(Of DataRow).Single()
                 Assert.Equal({"CD34_1.JPG", "CD34"}, {_Link(0), _Link(1)})
                 ' The bytes stored in the database for the link must equal the served photo.
                 Assert.Equal(_Zdjecie, Sql("SELECT DAB_Wartosc FROM CDN.DaneBinarne JOIN CDN.DaneBinarneLinki ON DBL_DABID = DAB_DABID").Rows(0)(0))
             End Sub)
    End Sub

End Class
