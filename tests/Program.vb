Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports JK_Bibliotekax_4
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's main form, created and shown once as the program starts it, against the SQL Server
''' and Optima stand-ins (CDN_SERWER); every test runs on the one thread that owns the windows.
''' </summary>
Public Module Program

    Private ReadOnly _Kolejka As New Concurrent.BlockingCollection(Of Action)
    Private _Watek As Thread
    Public Okno As JK_Opt_Importer_Foto.Form1

    Public Sub NaUI(_Akcja As Action)
        If _Watek Is Nothing Then
            _Watek = New Thread(Sub()
                                    For Each _a In _Kolejka.GetConsumingEnumerable()
                                        _a()
                                    Next
                                End Sub) With {.IsBackground = True}
            _Watek.SetApartmentState(ApartmentState.STA)
            _Watek.Start()
        End If
        Dim _Blad As ExceptionDispatchInfo = Nothing
        Using _Koniec As New ManualResetEventSlim
            _Kolejka.Add(Sub()
                             Try
                                 Przygotuj()
                                 _Akcja()
                             Catch ex As Exception
                                 _Blad = ExceptionDispatchInfo.Capture(ex)
                             Finally
                                 _Koniec.Set()
                             End Try
                         End Sub)
            _Koniec.Wait()
        End Using
        If _Blad IsNot Nothing Then _Blad.Throw()
    End Sub

    ''' <summary>Shows the main form the first time; then empties the imports from the database, and
    ''' sets the demo counter as a new install does and the window's default choices.</summary>
    Private Sub Przygotuj()
        If Okno Is Nothing Then
            Rejestr_Zapisz("Connection string", "Data Source=" & Environment.GetEnvironmentVariable("CDN_SERWER") & ";Initial Catalog=FIRMA;User ID=sa;Password=sa", False)
            Okno = JK_Opt_Importer_Foto.My.MyProject.Forms.Form1
            Okno.Show()
        End If
        Sql("DELETE FROM CDN.DaneBinarneLinki; DELETE FROM CDN.DaneBinarne; DELETE FROM CDN.TwrAtrybuty")
        Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano00", True, ""), False)
        Rejestr_Zapisz("Dodawać jako <Atrybut/Załącznik>", "ZAŁĄCZNIK", False)
        Okno.RadioButton_BezMapowania.Checked = True
        Okno.RadioButton_KodTowaru.Checked = True
        Okno.TextBox2.Text = ""
        Okno.TextBox4.Text = "_"
        Okno.TextBox_typ_Plikow.Text = "jpg"
        Okno.TextBox_Przedrostek_Nazy_Pliku.Text = ""
        Okno.Button_Zapisz.Enabled = False
        If Module_Form_Status._Form_Status IsNot Nothing Then Module_Form_Status._Form_Status.Lista.Items.Clear()
    End Sub

    Public Function Sql(_Polecenie As String) As DataTable
        Dim _Tabela As New DataTable
        Using _Adapter As New SqlClient.SqlDataAdapter(_Polecenie, Module_JK_Tabele.Connection_Baza)
            _Adapter.Fill(_Tabela)
        End Using
        Return _Tabela
    End Function

    ''' <summary>A new folder holding the given files (paths below it), each a small JPEG.</summary>
    Public Function Folder(ParamArray _Pliki() As String) As String
        Dim _Folder = IO.Path.Combine(IO.Path.GetTempPath(), "foto_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(_Folder)
        For Each _Plik In _Pliki
            Dim _Sciezka = IO.Path.Combine(_Folder, _Plik)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(_Sciezka))
            Using _Obraz As New Bitmap(40, 30)
                _Obraz.Save(_Sciezka, Imaging.ImageFormat.Jpeg)
            End Using
        Next
        Return _Folder
    End Function

    ''' <summary>Presses the buttons of these texts, one in each window that next opens modally; the
    ''' list returned gets the titles of those windows.</summary>
    Public Function Odpowiedz(ParamArray _Przyciski() As String) As List(Of String)
        Dim _Tytuly As New List(Of String)
        Dim _Zegar As New Windows.Forms.Timer With {.Interval = 200}
        Dim _Ostatnia As Form = Nothing, _Nr As Integer = 0
        AddHandler _Zegar.Tick, Sub()
                                    For Each _Forma As Form In Application.OpenForms
                                        If _Forma.Modal AndAlso _Forma IsNot _Ostatnia AndAlso Kliknij(_Forma, _Przyciski(_Nr)) Then
                                            _Tytuly.Add(_Forma.Text)
                                            _Ostatnia = _Forma
                                            _Nr += 1
                                            If _Nr = _Przyciski.Length Then _Zegar.Dispose()
                                            Return
                                        End If
                                    Next
                                End Sub
        _Zegar.Start()
        Return _Tytuly
    End Function

    ''' <summary>Types this path into the file name box of the file dialog that next opens, as a user
    ''' does, and presses Open.</summary>
    Public Sub WskazPlik(_Sciezka As String)
        Dim _Zegar As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler _Zegar.Tick, Sub()
                                    For Each _Forma As Form In Application.OpenForms
                                        Dim _Nazwa = _Forma.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text.StartsWith("*."))
                                        If _Forma.Modal AndAlso _Nazwa IsNot Nothing Then
                                            _Nazwa.Text = _Sciezka
                                            Kliknij(_Forma, "Open")
                                            _Zegar.Dispose()
                                            Return
                                        End If
                                    Next
                                End Sub
        _Zegar.Start()
    End Sub

    Private Function Kliknij(_Kontrolka As Control, _Tekst As String) As Boolean
        For Each _c As Control In _Kontrolka.Controls
            If TypeOf _c Is Button AndAlso _c.Text = _Tekst Then
                CType(_c, Button).PerformClick()
                Return True
            End If
            If Kliknij(_c, _Tekst) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Loads the folder's file list through "Wskaż folder", as a user picks it.</summary>
    Public Sub Wczytaj(_Folder As String)
        Rejestr_Zapisz("Ostatnia scieżka", _Folder, False)
        Odpowiedz("OK")
        Okno.Button_Wczytaj.PerformClick()
    End Sub

    ''' <summary>The status log's lines.</summary>
    Public Function Dziennik() As List(Of ListViewItem)
        Return Module_Form_Status._Form_Status.Lista.Items.Cast(Of ListViewItem).ToList()
    End Function

    ''' <summary>The links stored by the import: file name, item code, DABID, Tag values, ESklep.</summary>
    Public Function Linki() As DataTable
        Return Sql("SELECT DBL_NazwaPliku, Twr_Kod, DBL_DABID, DBL_TagLink, DBL_TagAlt, DBL_TagRel, DBL_TagTitle, DBL_ESklep FROM CDN.DaneBinarneLinki JOIN CDN.Towary ON Twr_TwrId = DBL_TwrId ORDER BY DBL_DBLId")
    End Function

End Module
