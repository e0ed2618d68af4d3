Imports JK_Opt_Importer_Foto.GenerujDokumenty
Imports Xunit

''' <summary>Shrinking, which only a licence lets the import use: GenerujDokumenty's public calls.</summary>
Public Class Testy_Kompresja

    ''' <summary>
    ''' Draws a picture of seeded random pixels and saves it into _Folder, as PNG when the name ends
    ''' in ".png" and as JPEG otherwise. It points _Folder_tymczasowy_foto1 at Folder("wynik") and
    ''' returns _Folder with a trailing slash, so file names can be appended to it.
    ''' </summary>
    Private Shared Function Zdjecie(_Folder As String, _Nazwa As String, _Szerokosc As Integer, _Wysokosc As Integer) As String
        ' Seed 1 gives the same noise on every run. Noise barely compresses, so only shrinking the
        ' picture can bring it under a byte limit.
        Dim _Los As New Random(1)
        Using _Obraz As New Bitmap(_Szerokosc, _Wysokosc)
            For x = 0 To _Szerokosc - 1
                For y = 0 To _Wysokosc - 1
                    _Obraz.SetPixel(x, y, Color.FromArgb(_Los.Next(256), _Los.Next(256), _Los.Next(256)))
                Next
            Next
            _Obraz.Save(IO.Path.Combine(_Folder, _Nazwa), If(_Nazwa.EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg))
        End Using
        _Folder_tymczasowy_foto1 = Folder("wynik") & "/"
        Return _Folder & "/"
    End Function

    <Fact>
    Public Sub Kompresja_DoRozmiaru_ZmniejszaAzPlikSieZmiesci()
        NaUI(Sub()
                 Dim _Folder = Zdjecie(Folder(), "duze.png", 300, 200)
                 ' The result is read from _Folder_tymczasowy_foto1 as "_" plus the file name with
                 ' an upper-case extension. It must be a PNG of at most 30000 bytes and narrower
                 ' than the 300-pixel source.
                 JK_Kompresuj_Zdjecie(_Folder, "duze.png", 0, 30000, 10)
                 Dim _Wynik = _Folder_tymczasowy_foto1 & "_duze.PNG"
                 Assert.InRange(New IO.FileInfo(_Wynik).Length, 1, 30000)
                 Using _Obraz = Image.FromFile(_Wynik)
                     Assert.Equal(Imaging.ImageFormat.Png, _Obraz.RawFormat)
                     Assert.InRange(_Obraz.Width, 1, 269)
                 End Using
                 ' The test never creates this subfolder, so saving the result fails. The error
                 ' must then be logged in red, with the full target path.
                 _Folder_tymczasowy_foto1 = _Folder & "brak/"
                 JK_Kompresuj_Zdjecie(_Folder, "duze.png", 0, 30000, 10)
                 Assert.Equal(Color.Red, Dziennik().Single(Function(w) w.Text.StartsWith("Błąd konwersji pliku - zapis pliku " & _Folder & "brak/_duze.PNG!")).ForeColor)
             End Sub)
    End Sub

    <Fact>
    Public Sub Kompresja_DoWymiarow_ObaAlboJedenZWymiarow()
        NaUI(Sub()
                 Dim _Folder = Zdjecie(Folder(), "szerokie.jpg", 500, 250)
                 ' The 500x250 source must come out 364x182 with True and 450x225 with False. Both
                 ' results keep its 2:1 ratio.
                 JK_Kompresuj_Zdjecie_Do_Wymiarow(_Folder, "szerokie.jpg", 0, 400, 300, True, 10)
                 Using _Obraz = Image.FromFile(_Folder_tymczasowy_foto1 & "_szerokie.JPG")
                     Assert.Equal(New Size(364, 182), _Obraz.Size)
                 End Using
                 JK_Kompresuj_Zdjecie_Do_Wymiarow(_Folder, "szerokie.jpg", 0, 400, 300, False, 10)
                 Using _Obraz = Image.FromFile(_Folder_tymczasowy_foto1 & "_szerokie.JPG")
                     Assert.Equal(New Size(450, 225), _Obraz.Size)
                 End Using
                 _Folder_tymczasowy_foto1 = _Folder & "brak/"
                 JK_Kompresuj_Zdjecie_Do_Wymiarow(_Folder, "szerokie.jpg", 0, 400, 300, True, 10)
                 Assert.Equal(Color.Red, Dziennik().Single(Function(w) w.Text.StartsWith("Błąd konwersji pliku - zapis pliku " & _Folder & "brak/_szerokie.JPG!")).ForeColor)
             End Sub)
    End Sub

    <Fact>
    Public Sub Resize_ZachowujeProporcje()
        NaUI(Sub()
                 ' The width allows a factor of 900/1000 = 0.9, but the height allows only 400/800
                 ' = 0.5. The smaller factor scales both sides, so 1000x800 becomes 500x400.
                 Using _Obraz As New Bitmap(1000, 800), _Wynik = Resize(_Obraz, 900, 400)
                     Assert.Equal(New Size(500, 400), _Wynik.Size)
                 End Using
             End Sub)
    End Sub

End Class
