Imports JK_Bibliotekax_4
Imports Xunit

Public Class Testy_Atrybut

    <Fact>
    Public Sub Atrybut_PlikJestWartosciaAtrybutuTowaruRazJeden()
        NaUI(Sub()
                 ' Przygotuj resets this setting to ZAŁĄCZNIK before every action, so only this
                 ' test imports as attributes.
                 Rejestr_Zapisz("Dodawać jako <Atrybut/Załącznik>", "Atrybut", False)
                 Dim _Folder = Folder("ab12_1.jpg", "cd34_1.jpg")
                 Wczytaj(_Folder)
                 ' A listed file that is gone by the import gives its item no attribute.
                 IO.File.Delete(IO.Path.Combine(_Folder, "cd34_1.jpg"))
                 Okno.Button_Zapisz.PerformClick()
                 ' A second save of the same list must add no second attribute row and log one
                 ' gray line instead, checked below.
                 Okno.Button_Zapisz.PerformClick()
                 Dim _Atrybut = Sql("SELECT TwA_TwrId, TwA_DeAId, DAB_NazwaPliku, DAB_Wartosc FROM CDN.TwrAtrybuty JOIN CDN.DaneBinarne ON DAB_DABID = TwA_DABID").Rows.Cast(Of DataRow).Single()
                 Assert.Equal({1, 1, "AB12_1.JPG"}, {_Atrybut(0), _Atrybut(1), _Atrybut(2)})
                 ' Counts all attribute rows, not just those joined to data, so the deleted cd34
                 ' file left nothing behind.
                 Assert.Equal(1, Sql("SELECT TwA_TwrId FROM CDN.TwrAtrybuty").Rows.Count)
                 Assert.Equal(IO.File.ReadAllBytes(IO.Path.Combine(_Folder, "ab12_1.jpg")), _Atrybut(3))
                 Assert.Equal(Color.Gray, Dziennik().Single(Function(w) w.Text.EndsWith("plik już dodany jako atrybut.")).ForeColor)
             End Sub)
    End Sub

End Class
