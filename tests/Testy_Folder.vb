Imports JK_Bibliotekax_4
Imports Xunit

''' <summary>Loading a folder's file list and importing the files as attachments.</summary>
Public Class Testy_Folder

    <Fact>
    Public Sub Wczytaj_FiltrPrzedrostkaITypuOrazSubfoldery()
        NaUI(Sub()
                 ' Prefix ab and type jpg leave only ab12_1.jpg: ab12_2.png fails the type,
                 ' cd34_1.jpg the prefix, and ab12/sub/x.jpg is not counted.
                 Dim _Folder = Folder("ab12_1.jpg", "ab12_2.png", "cd34_1.jpg", "ab12/sub/x.jpg")
                 Okno.TextBox2.Text = "ab"
                 Wczytaj(_Folder)
                 Assert.Equal("Pliki wczytane poprawnie (1).", Okno.TSL_Status.Text)
                 Assert.True(Okno.Button_Zapisz.Enabled)

                 Okno.TextBox2.Text = ""
                 ' Clearing the prefix and choosing the by-folder mode raises the count from 1 to
                 ' 3 for the same folder.
                 Okno.RadioButton_PoFolderach.Checked = True
                 Wczytaj(_Folder)
                 Assert.Equal("Pliki wczytane poprawnie (3).", Okno.TSL_Status.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Wczytaj_BrakFolderuJestBledemWDziennikuINaPasku()
        NaUI(Sub()
                 ' Wczytaj stores this path as the last folder and confirms the folder dialog with
                 ' OK, so the form is handed a folder that does not exist.
                 Wczytaj("/tmp/nie_ma_takiego_folderu")
                 Dim _Ostatni = Dziennik().Last()
                 Assert.Equal("Brak folderu: /tmp/nie_ma_takiego_folderu", _Ostatni.Text)
                 Assert.Equal(Color.Red, _Ostatni.ForeColor)
                 Assert.Equal(_Ostatni.Text, Okno.TSL_Status.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_ZalacznikZDanymiPliku()
        NaUI(Sub()
                 Dim _Folder = Folder("ab12_1.jpg")
                 Wczytaj(_Folder)
                 ' Default mode (item code, separator _) cuts ab12_1.jpg at the separator, so the
                 ' file goes to item AB12 under its upper-cased name.
                 Okno.Button_Zapisz.PerformClick()
                 Dim _Link = Linki().Rows.Cast(Of DataRow).Single()
                 Assert.Equal("AB12_1.JPG", _Link("DBL_NazwaPliku"))
                 Assert.Equal("AB12", _Link("Twr_Kod"))
                 ' ESklep is 1 for this small 40 by 30 JPEG; the large-data test below expects 0.
                 Assert.Equal(1, _Link("DBL_ESklep"))
                 Dim _Dane = Sql("SELECT DAB_Wartosc FROM CDN.DaneBinarne JOIN CDN.DaneBinarneLinki ON DBL_DABID = DAB_DABID")
                 Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(_Folder, "ab12_1.jpg")), CType(_Dane.Rows(0)(0), Byte()))
                 ' The status shows the folder joined with / to the upper-cased file name.
                 Assert.Equal("Dodano zdjęcie: " & _Folder & "/AB12_1.JPG", Okno.TSL_Status.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_PoFolderach_PierwszyFolderToKodTowaru()
        NaUI(Sub()
                 Okno.RadioButton_PoFolderach.Checked = True
                 ' In by-folder mode the first folder under the chosen one, ab12, gives the code
                 ' AB12, while the stored name stays x.jpg in its own case.
                 Wczytaj(Folder("ab12/sub/x.jpg"))
                 Okno.Button_Zapisz.PerformClick()
                 Dim _Link = Linki().Rows.Cast(Of DataRow).Single()
                 Assert.Equal("x.jpg", _Link("DBL_NazwaPliku"))
                 Assert.Equal("AB12", _Link("Twr_Kod"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_KodZNazwyPlikuBezPrzedrostkaTypuIKonca()
        NaUI(Sub()
                 Okno.TextBox2.Text = "foto-"
                 Okno.TextBox4.Text = "#"
                 Okno.TextBox_Przedrostek_Nazy_Pliku.Text = "p_"
                 ' Worked example: dropping prefix foto- leaves ab12#1.jpg, cutting at # leaves
                 ' ab12, so the code is AB12; the stored name is p_ plus the upper-cased full
                 ' name.
                 Wczytaj(Folder("foto-ab12#1.jpg"))
                 Okno.Button_Zapisz.PerformClick()
                 Dim _Link = Linki().Rows.Cast(Of DataRow).Single()
                 Assert.Equal("AB12", _Link("Twr_Kod"))
                 Assert.Equal("p_FOTO-AB12#1.JPG", _Link("DBL_NazwaPliku"))
             End Sub)
    End Sub

    ''' <summary>
    ''' Each case searches items by another field; the part of each file name before _ is CD34's
    ''' value in that field.
    ''' </summary>
    <Theory>
    <InlineData("RadioButton_EAN", "5900000000034_1.jpg")>
    <InlineData("RadioButton_KodDostawcy", "dost-cd34_1.jpg")>
    <InlineData("RadioButton_NrKatalogowy", "kat-cd34_1.jpg")>
    Public Sub Import_TowarWgWybranegoPola(_Pole As String, _Plik As String)
        NaUI(Sub()
                 CType(Okno.Controls.Find(_Pole, True)(0), RadioButton).Checked = True
                 Wczytaj(Folder(_Plik))
                 Okno.Button_Zapisz.PerformClick()
                 Assert.Equal("CD34", Linki().Rows.Cast(Of DataRow).Single()("Twr_Kod"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_PlikJuzDodanyJestPomijany()
        NaUI(Sub()
                 Wczytaj(Folder("ab12_1.jpg"))
                 Okno.Button_Zapisz.PerformClick()
                 ' The second save of the same list adds no link and logs one gray skip line.
                 Okno.Button_Zapisz.PerformClick()
                 Assert.Equal(1, Linki().Rows.Count)
                 Dim _Pominiety = Dziennik().Single(Function(w) w.Text.StartsWith("Pomijam zdjęcie (jest już dodane)"))
                 Assert.Equal(Color.Gray, _Pominiety.ForeColor)
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_DaneOTejNazwieSaUzyteAESklepWgRozmiaru()
        NaUI(Sub()
                 Using _Polecenie As New SqlClient.SqlCommand("INSERT INTO CDN.DaneBinarne (DAB_NazwaPliku, DAB_Wartosc) VALUES ('CD34_1.JPG', @dane); SELECT @@IDENTITY", Module_JK_Tabele.Connection_Baza)
                     ' New Byte(600000) holds 600001 zero bytes, a row far larger than the test
                     ' JPEG, stored under the name the import will produce for cd34_1.jpg.
                     _Polecenie.Parameters.Add("@dane", SqlDbType.Image).Value = New Byte(600000) {}
                     Dim _Id = _Polecenie.ExecuteScalar()
                     Wczytaj(Folder("cd34_1.jpg"))
                     Okno.Button_Zapisz.PerformClick()
                     Dim _Link = Linki().Rows.Cast(Of DataRow).Single()
                     ' The import must reuse the existing row's DABID instead of adding data, and
                     ' for this size set ESklep to 0.
                     Assert.Equal(CInt(_Id), _Link("DBL_DABID"))
                     Assert.Equal(0, _Link("DBL_ESklep"))
                     Assert.Equal(1, Sql("SELECT DAB_DABID FROM CDN.DaneBinarne").Rows.Count)
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_NieznanyKodJestBledemAImportIdzieDalej()
        NaUI(Sub()
                 Wczytaj(Folder("zz99_1.jpg", "ab12_1.jpg"))
                 ' zz99 matches no item; the error for it is logged in red and ab12_1.jpg is still
                 ' imported.
                 Okno.Button_Zapisz.PerformClick()
                 Assert.Equal("AB12", Linki().Rows.Cast(Of DataRow).Single()("Twr_Kod"))
                 Dim _Blad = Dziennik().Single(Function(w) w.Text.StartsWith("Błąd dodawania pliku!"))
                 Assert.Contains("ZZ99", _Blad.Text)
                 Assert.Equal(Color.Red, _Blad.ForeColor)
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_PolecenieOdrzuconePrzezBazeJestBledem()
        NaUI(Sub()
                 Wczytaj(Folder("ab12_1.jpg"))
                 ' Renaming the table makes the database reject the import's statement; Finally
                 ' restores it for later tests on the shared database.
                 Sql("ALTER TABLE CDN.DaneBinarne RENAME TO DaneBinarne_")
                 Try
                     Okno.Button_Zapisz.PerformClick()
                 Finally
                     Sql("ALTER TABLE CDN.DaneBinarne_ RENAME TO DaneBinarne")
                 End Try
                 Assert.Equal(0, Linki().Rows.Count)
                 Dim _Blad = Dziennik().Single(Function(w) w.Text.StartsWith("Towar: AB12 (nr.kat => KAT-AB12) - Błąd pobierania zdjęcia!"))
                 Assert.Contains("no such table", _Blad.Text)
                 Assert.Equal(Color.Red, _Blad.ForeColor)
             End Sub)
    End Sub

End Class
