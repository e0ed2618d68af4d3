Imports JK_Bibliotekax_4
Imports Xunit

Public Class Testy_Start

    <Fact>
    Public Sub Start_OknoDemoZAtrybutamiBinarnymiZBazy()
        NaUI(Sub()
                 ' A fresh window runs in demo mode. The title shows it, the attribute list holds
                 ' two entries with "FOTO" (value 1) selected, compression is locked and the
                 ' maximise label is hidden.
                 Assert.StartsWith("Opt Importer Foto [DEMO ver.", Okno.Text)
                 Assert.Equal(2, Okno.ComboBox_Atrybut.Items.Count)
                 Assert.Equal("FOTO", Okno.ComboBox_Atrybut.Text)
                 Assert.Equal(1, CInt(Okno.ComboBox_Atrybut.SelectedValue))
                 Assert.False(Okno.GroupBox_Kompresja.Enabled)
                 Assert.False(Okno.SS_Gorny.Items("TSSL_Maximize").Available)
             End Sub)
    End Sub

    <Fact>
    Public Sub Opcje_PokazujeParametryAZmianaTrafiaDoImportu()
        NaUI(Sub()
                 ' The options window finds its controls by their parameter labels. Switching
                 ' "Dodawać jako" to "Atrybut" and saving must close the window and make the next
                 ' import of ab12_1.jpg write one row to CDN.TwrAtrybuty.
                 Okno.SS_Gorny.Items("TSSL_Opcje").PerformClick()
                 Dim _Opcje = Okno._Form_Opcje
                 Assert.True(_Opcje.Visible)
                 Assert.Equal("FOTO", _Opcje.Kontrolki("Kod atrybutu foto").Text)
                 Assert.Equal("Link", _Opcje.Kontrolki("Nazwa kolumny z linkiem do zdjęcia w pliku mapowania").Text)
                 Dim _Jako = CType(_Opcje.Kontrolki("Dodawać jako <Atrybut/Załącznik>"), ComboBox)
                 Assert.Equal("Załącznik", _Jako.Text)
                 _Jako.SelectedItem = "Atrybut"
                 _Opcje.Button_Zapisz.PerformClick()
                 Assert.False(_Opcje.Visible)

                 Wczytaj(Folder("ab12_1.jpg"))
                 Okno.Button_Zapisz.PerformClick()
                 Assert.Equal(1, Sql("SELECT TwA_TwrId FROM CDN.TwrAtrybuty").Rows.Count)
             End Sub)
    End Sub

End Class
