Imports JK_Bibliotekax_4
Imports Xunit

''' <summary>The demo imports at most 10 files, counted across runs in the encrypted Parametry4.</summary>
Public Class Testy_Demo

    <Fact>
    Public Sub Demo_NajwyzejDziesiecPlikowLiczacPoprzednieUruchomienia()
        NaUI(Sub()
                 Wczytaj(Folder("ab12_1.jpg", "ab12_2.jpg", "ab12_3.jpg"))
                 Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano08", True, ""), False)
                 Odpowiedz("OK")
                 Okno.Button_Zapisz.PerformClick()
                 Assert.Equal(2, Linki().Rows.Count)
                 Assert.Contains("Wersja DEMO dodaje tylko 10 plików.", Dziennik().Select(Function(w) w.Text))
                 Assert.Equal("zaimportowano99", JK_Kr(Rejestr_Odczytaj("Parametry4", False), False, ""))

                 ' A counter that does not decrypt counts as used up: nothing is imported.
                 Sql("DELETE FROM CDN.DaneBinarneLinki")
                 Rejestr_Zapisz("Parametry4", "zaimportowano00", False)
                 Odpowiedz("OK")
                 Okno.Button_Zapisz.PerformClick()
                 Assert.Equal(0, Linki().Rows.Count)
             End Sub)
    End Sub

End Class
