' Imports product photos or PDF files into item records, taking them from a scanned folder, from
' an Excel mapping sheet of item codes and file names, or from an Excel sheet of download links.
' Button_Wczytaj_Click fills either the files list or GenerujDokumenty._DataTable.
' Button_Zapisz_Click logs in, finds the item for each row or file, and hands it to
' Dodaj_Zalaczniki_Binarne or Dodaj_Atrybuty_Binarne, depending on a stored setting. Both helpers
' can shrink the image, store its bytes in CDN.DaneBinarne through SQL, and then link that row to
' the item. Settings live in the registry through the Rejestr_* calls, and the _load flag stops
' the change handlers from writing them back while Form1_Load restores them.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Resources
Imports System.Windows.Forms
Imports JK_Bibliotekax_4
Imports Microsoft.VisualBasic
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing
Imports CDNBase

Public Class Form1

    Dim _Przedrostek As String = "XX1XX_"
    ''' <summary>
    ''' Overwritten from TextBox4, uppercased, at the start of every save. In folder mode the item
    ''' code is cut at the last occurrence of this marker in the file name.
    ''' </summary>
    Dim _KoniecKodu As String = "_"
    Dim _WskazanyFolder As String = "_"

    Public GenerujDokumenty_BLAD As Boolean = False
    Public Form_Status As New JK_Form_Status
    ''' <summary>
    ''' Progress window shown while a folder is scanned; it is hidden at the end of
    ''' Button_Wczytaj_Click on every path.
    ''' </summary>
    Public JK_Progres As New JK_Progress

  ''' <summary>
  ''' True until Form1_Load finishes. The change handlers test it so that restoring controls from
  ''' the registry does not write the same values straight back. It also stops the automatic
  ''' selection of the first combo item, when its DataSource is set, from overwriting the stored
  ''' attribute code.
  ''' </summary>
  Dim _load As Boolean = True
    ''' <summary>
    ''' Temporary folder read from the registry on load and copied into GenerujDokumenty, where both
    ''' add routines look for compressed copies.
    ''' </summary>
    Dim _Folder_tymczasowy_foto As String = ""

    ''' <summary>
    ''' Restores the form from the registry and loads the binary attribute definitions. The
    ''' application ends if there are none, so later code can rely on the combo having a selection.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    SS_Dolny.Visible = True
    SS_Gorny.Visible = True
    SS_Gorny.Items.Find("TSSL_Maximize", True)(0).Visible = False
    _Czy_Wersja_Demo = _Czy_Wersja_Demo

    ' Writes a value built from the current time through JK_Kr to the registry key 'Parametry2' on
    ' every start.
    Rejestr_Zapisz("Parametry2", JK_Kr(JK_Kr(Now.ToString & 12345, True, ""), True, ""), False)


    Me.Text = "Opt Importer Foto" & " [" & _Licencja_Wersja & " ver." & My.Application.Info.Version.ToString & "]"

    ' Compression settings can only be used when _Licencja_WersjaNr is at least 1. Otherwise the
    ' group is disabled and unchecked, and both add routines skip compression on the same test.
    If _Licencja_WersjaNr >= 1 Then
      ' Only the stored text 'TAK' ticks the box; any other value, including the default '0',
      ' leaves it off.
      CheckBox_Automatycznie_KompresujZdjecia.Checked = IIf(Rejestr_Odczytaj_DopiszJakNieMa("Automatycznie zmniejszaj", "0").ToString.ToUpper = "TAK", 1, 0)
      ' Defaults of 190000 bytes and 5 percent are written to the registry the first time. With
      ' them the weight test compresses only files larger than 199500 bytes.
      NumericUpDown_WielkoscwBajtach.Value = Rejestr_Odczytaj_DopiszJakNieMa("Zmniejszaj do rozmiaru", "190000")
      NumericUpDown_Postep_Kompresji.Value = Rejestr_Odczytaj_DopiszJakNieMa("Zmniejszaj o procent", "5")
      GroupBox_Kompresja.Enabled = True
    Else
      GroupBox_Kompresja.Text = "Kompresja zdjęć - brak licencji"
      GroupBox_Kompresja.Enabled = False
      CheckBox_Automatycznie_KompresujZdjecia.Checked = False
    End If

    Me.Refresh()

    ' Later paths are built as this folder followed by '_' and the file name, with no separator
    ' added, so the stored folder value must end in one.
    _Folder_tymczasowy_foto = JK_LastChar(Rejestr_Odczytaj("Folder tymczasowy foto", False).ToString, "\")

    ' Shared through GenerujDokumenty so both add routines read compressed copies from the same
    ' folder.
    GenerujDokumenty._Folder_tymczasowy_foto1 = _Folder_tymczasowy_foto

    '--------------------------+
    'WCZYTUJę ATRYBUTY FOTO    |
    '--------------------------+
    Dim __Dt As DataTable = Tabela_Select("DeA_DeAId, DeA_Kod", "CDN.DefAtrybuty", "(DeA_Format = 5) AND (DeA_Typ = 1) AND (DeA_Zalezny = 0)", "DeA_Kod", False, 0)
    ' Only definitions with format 5, type 1 and not dependent are listed, which matches the
    ' Format 5 test in Dodaj_Atrybuty_Binarne.
    If __Dt.Rows.Count > 0 Then
      ComboBox_Atrybut.DataSource = __Dt
      ComboBox_Atrybut.DisplayMember = "DeA_Kod"
      ' The list shows DeA_Kod, while SelectedValue is DeA_DeAId, which Button_Zapisz_Click puts
      ' into its DefAtrybuty filter.
      ComboBox_Atrybut.ValueMember = "DeA_DeAId"
      ' Setting Text selects the stored code if it is still defined. If it is not, nothing is
      ' selected and the first definition is chosen instead.
      ComboBox_Atrybut.Text = Rejestr_Odczytaj("Kod atrybutu foto", False)
      If ComboBox_Atrybut.SelectedIndex = -1 Then ComboBox_Atrybut.SelectedIndex = 0
    Else
      ' After the message is closed, End terminates the whole application at once.
      JK_Komunikat(_Tlo.Standard, _Ikona.Ostrzeżenie, "Błąd", "|Brak zdefiniowanych atrybutów binarnych w Optimie!||Przerywam pracę!", "")
      End
    End If
    '--------------------------+
    'WCZYTUJę ATRYBUTY FOTO    |
    '--------------------------+

    _load = False

  End Sub

    ''' <summary>
    ''' Attaches one file to an item as a stored attachment. The file is skipped if the item already
    ''' has an attachment with the prefixed name. Otherwise a CDN.DaneBinarne row with that file
    ''' name is reused if one exists; failing that, the file is read, shrunk if the settings ask,
    ''' and inserted. Finally an attachment link with the given tags is added, pointing at that row.
    ''' Errors are logged through dodajopis and never rethrown, so the caller always goes on to
    ''' save.
    ''' </summary>
    Private Sub Dodaj_Zalaczniki_Binarne(ByRef _Towar As CDNTwrb1.ITowar _
                                       , ByVal _sciezka_do_foto As String _
                                       , ByVal _prefiks_nazwy_foto As String _
                                       , ByVal _nazwa_foto As String _
                                       , ByVal _TagLink As String _
                                       , ByVal _TagAlt As String _
                                       , ByVal _TagRel As Integer _
                                       , ByVal _TagTitle As String _
                                       , ByVal _czy_to_PDF As Boolean)

    ' Three nested Try blocks: an exception raised while an inner Catch builds its message, for
    ' example when reading _Towar.Kod, falls through to the next outer one, so the method itself
    ' never throws.
    Try


      ' Ends up holding the DAB_DABID of the binary row, whether found or newly inserted, and
      ' stays 0 if neither happens. _rozmiar below is that row's size and drives the ESklep flag.
      Dim _TwAId As Integer = 0
      Dim _rozmiar As Integer = 0
      Try
        Try

          Dim _Link As CDNTwrb1.DaneBinarneLinkClass
          Dim _Attach As Object
          Dim _czydodany As Boolean = True
          Dim _czy_w_bazie As Boolean = True

          Try
            ' The lookup works as an existence test: if the attachment is found, _czydodany stays
            ' True; a failed lookup throws and lands in the Catch. Single quotes are doubled so a
            ' name such as O'B.JPG still gives a valid filter.
            _Attach = _Towar.Zalaczniki.Item("DBL_NazwaPliku = '" & (_prefiks_nazwy_foto & _nazwa_foto).Replace("'", "''") & "'")
            oo()
          Catch ex As Exception
            ' False means this item has no attachment with this name yet.
            _czydodany = False

            '--------------------------+
            'SPRAWDZAM CZY JEST W BAZIE|
            '--------------------------+
            Dim item As CDNTwrb1.DanaBinarna

            Try
              ' Searches the whole binary table by file name, not only this item's rows, so a
              ' picture already stored for another item is reused instead of being stored a second
              ' time.
              item = _Towar.Session.CreateObject("CDN.DaneBinarne").item("DAB_NazwaPliku = '" & (_prefiks_nazwy_foto & _nazwa_foto).Replace("'", "''") & "'")

              ' ID and size come from the existing row. If the lookup throws, both stay 0 and the
              ' file is read from disk below.
              _TwAId = item.ID
              _rozmiar = item.RozmiarWartosci
            Catch exBaza As Exception
              _czy_w_bazie = False
            End Try
            '--------------------------+
            'SPRAWDZAM CZY JEST W BAZIE|
            '--------------------------+
          End Try

          ' Only the skip message is written and nothing is added, so running the import twice
          ' does not duplicate attachments.
          If _czydodany = True Then
            dodajopis("#PPomijam zdjęcie (jest już dodane): " & _sciezka_do_foto & _prefiks_nazwy_foto & _nazwa_foto)
          Else

            '--------------------------------------+
            'DODAJę PLIk GDY NIE MA GO JESZCZE W BAZIE|
            '--------------------------------------+
            If _czy_w_bazie = False Then

              Dim _file As IO.FileStream

              ' PDF files are stored exactly as read; the size and dimension rules apply only to
              ' images.
              If _czy_to_PDF = False Then

                ' Without a license of at least 1, the file is read unchanged.
                If _Licencja_WersjaNr >= 1 Then

                  ' Dimension mode. The Bitmap is opened only to read its width and height.
                  If RadioButton_Wymiary.Checked = True Then
                    Dim _img As New Bitmap("" & _sciezka_do_foto & _nazwa_foto & "")
                    Dim _rozszerzenie As String = Mid(_nazwa_foto, InStrRev(_nazwa_foto, ".")).ToUpper

                    ' With limits of 800x600, a 1000x500 image passes the 'one dimension' rule
                    ' (1000 > 800) but fails the 'both dimensions' rule (500 is not above 600).
                    ' And binds tighter than Or, so each mode test is grouped before the extension
                    ' test. Only .JPG, .PNG and .BMP are resized, where the extension is
                    ' everything from the last dot, uppercased.
                    If (_img.Width > NumericUpDown_Szerokosc.Value And _img.Height > NumericUpDown_Wysokosc.Value And RadioButton_ObaWymiary.Checked = True Or
                       (_img.Width > NumericUpDown_Szerokosc.Value Or _img.Height > NumericUpDown_Wysokosc.Value) And RadioButton_JedenWymiar.Checked = True) _
                       And (_rozszerzenie = ".JPG" Or _rozszerzenie = ".PNG" Or _rozszerzenie = ".BMP") Then

                      ' The Bitmap is disposed before resizing, because a Bitmap loaded from a
                      ' file keeps that file open.
                      _img.Dispose()
                      JK_Kompresuj_Zdjecie_Do_Wymiarow(_sciezka_do_foto, _nazwa_foto, 0, Convert.ToInt32(NumericUpDown_Szerokosc.Value), Convert.ToInt32(NumericUpDown_Wysokosc.Value), RadioButton_ObaWymiaryDocelowe.Checked, Convert.ToInt32(NumericUpDown_Postep_Kompresji.Value))
                      ' The resized copy is read from the temp folder as '_' plus the original
                      ' name, so the resize call is expected to leave its output there.
                      _file = New System.IO.FileStream(GenerujDokumenty._Folder_tymczasowy_foto1 & "_" & _nazwa_foto, IO.FileMode.Open)
                      JK_Redukuj_Pamiec()

                    Else
                      ' Images within the limits, or with other extensions, are stored from the
                      ' original path.
                      dodajopis("#PPomijam plik " & _sciezka_do_foto & _nazwa_foto & " wielkość pliku:" & _img.Width & " na " & _img.Height)
                      _img.Dispose()
                      _file = New System.IO.FileStream(_sciezka_do_foto & _nazwa_foto, IO.FileMode.Open)

                    End If

                  End If


                  ' Weight mode. The file is opened only to get its length, and it is closed
                  ' before any compression.
                  If RadioButton_Waga.Checked = True Then
                    Dim _file_sciazka As New IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)
                    Dim _rozmiar_img As Integer = _file_sciazka.Length
                    _file_sciazka.Close()
                    _file_sciazka.Dispose()

                    Dim _rozszerzenie As String = Mid(_nazwa_foto, InStrRev(_nazwa_foto, ".")).ToUpper

                    ' The limit is the target size plus the percentage: 190000 and 5 give 199500,
                    ' so a 200000-byte JPG is compressed while a 199000-byte one is stored as it
                    ' is.
                    If _rozmiar_img > Convert.ToInt32(NumericUpDown_WielkoscwBajtach.Value * (1 + (NumericUpDown_Postep_Kompresji.Value / 100))) And (_rozszerzenie = ".JPG" Or _rozszerzenie = ".PNG" Or _rozszerzenie = ".BMP") Then

                      JK_Kompresuj_Zdjecie(_sciezka_do_foto, _nazwa_foto, _rozmiar_img, Convert.ToInt32(NumericUpDown_WielkoscwBajtach.Value), Convert.ToInt32(NumericUpDown_Postep_Kompresji.Value))
                      ' The compressed copy is read from the same temp-folder name as in dimension
                      ' mode.
                      _file = New System.IO.FileStream(GenerujDokumenty._Folder_tymczasowy_foto1 & "_" & _nazwa_foto, IO.FileMode.Open)
                      JK_Redukuj_Pamiec()

                    Else
                      dodajopis("#PPomijam plik " & _sciezka_do_foto & _nazwa_foto & " wielkość pliku:" & _rozmiar_img)
                      _file = New System.IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)

                    End If

                  End If

                Else
                  _file = New System.IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)
                End If

              Else
                _file = New System.IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)
              End If


              ' VB array bounds are inclusive, so Length - 1 gives an array exactly as long as the
              ' file, filled by one Read call.
              Dim Xmov(_file.Length - 1) As Byte
              _file.Read(Xmov, 0, _file.Length)
              _file.Close()
              _file.Dispose()

              dodajopis("Wielkość zdjęcia " & Xmov.Length & ".")

              ' Inserted directly with SQL on Connection_Baza. The bytes go in the @photo image
              ' parameter and the prefixed name fills both DAB_NazwaPliku and DAB_Nazwa. Both
              ' timestamps get today's date as text, and DAB_TwAID and DAB_Rozmiar get 0.
              Dim _kod_sql As String = "INSERT INTO CDN.DaneBinarne (DAB_MagazynDanych, DAB_Wartosc, DAB_TwAID, DAB_NazwaPliku, DAB_Nazwa, DAB_TS_Zal, DAB_TS_Mod, DAB_Rozmiar, DAB_Sciezka) "
              _kod_sql += " VALUES(0, @photo, 0, @nazwa, @nazwa,'" & Format(Now, "yyyy-MM-dd") & "','" & Format(Now, "yyyy-MM-dd") & "', 0,'')"

              ' The SELECT in the same batch returns the new identity, which ExecuteScalar hands
              ' back as the first column of the first row.
              _kod_sql += "; SELECT DAB_DABID FROM CDN.DaneBinarne WHERE DAB_DABID = @@IDENTITY"

              Dim cmd As New SqlClient.SqlCommand(_kod_sql, Connection_Baza)
              Dim Parametr As New SqlClient.SqlParameter("@photo", SqlDbType.Image)
              Parametr.Value = Xmov
              ' Taken from the stored byte count, which after compression is the reduced size.
              _rozmiar = Xmov.Length
              cmd.Parameters.Add(Parametr)
              cmd.Parameters.AddWithValue("@nazwa", _prefiks_nazwy_foto & _nazwa_foto)
              _TwAId = cmd.ExecuteScalar()

            End If
            '--------------------------------------+
            'DODAJę PLIk GDY NIE MA GO JESZCZE W BAZIE|
            '--------------------------------------+

            '--------------------------+
            'LINKUJę PLIK W ATRUUBCIE  |
            '--------------------------+
            _Link = _Towar.Zalaczniki.AddNew()
            ' The link uses the prefixed name both as the local name and as the file name, and
            ' points at the stored row through DABID. WBazie, FileMode and Typ get the same fixed
            ' values for every link made here.
            _Link.LocalFileName = _prefiks_nazwy_foto & _nazwa_foto
            _Link.NazwaPliku = _prefiks_nazwy_foto & _nazwa_foto
            _Link.Sciezka = _sciezka_do_foto & _prefiks_nazwy_foto & _nazwa_foto
            _Link.WBazie = 1
            _Link.FileMode = 2
            _Link.Typ = 4
            _Link.DABID = _TwAId
            _Link.TagLink = _TagLink
            _Link.TagAlt = _TagAlt
            _Link.TagRel = _TagRel
            _Link.TagTitle = _TagTitle
            ' Files over 500000 bytes get ESklep 0 and smaller ones get 1. For a reused row the
            ' size is its stored RozmiarWartosci; for a new row it is the number of bytes just
            ' inserted.
            _Link.ESklep = IIf(_rozmiar > 500000, 0, 1)

            dodajopis("Dodano zdjęcie: " & _sciezka_do_foto & _nazwa_foto)

          End If

          oo()

        Catch ex As Exception
          ' Logs the item's code and catalogue number together with the file path, so a failed
          ' file can be traced back to its item.
          dodajopis("#CTowar: " & _Towar.Kod & " (nr.kat => " & _Towar.NumerKat & ") - Błąd pobierania zdjęcia! " & _sciezka_do_foto & _nazwa_foto & vbCrLf & vbCrLf & ex.Message)
        End Try

      Catch ex As Exception
        dodajopis("#CBłąd dodawania danej binarnej atrybutu ! " & vbCrLf & vbCrLf & ex.Message)
      End Try

    Catch ex As Exception
      dodajopis("#CBłąd dodawania atrybutu ! " & vbCrLf & vbCrLf & ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Kept at form level so it can still be filled in after the nested Try blocks. It is reassigned
  ''' for every file that is stored.
  ''' </summary>
  Dim Atrybut1 As CDNTwrb1.TwrAtrybut
    ''' <summary>
    ''' Stores a file as the value of the binary attribute _ATR on an item. The file is skipped when
    ''' the item already has that attribute pointing at a binary row with the same prefixed name,
    ''' which is checked by SQL. Otherwise the file is read and optionally shrunk as in
    ''' Dodaj_Zalaczniki_Binarne, and a new CDN.DaneBinarne row is always inserted. The attribute
    ''' entry is added only when that insert returned an ID. Button_Zapisz_Click sets _ATR only in
    ''' attribute mode, which is the only mode that calls this method.
    ''' </summary>
    Private Sub Dodaj_Atrybuty_Binarne(ByRef _Towar As CDNTwrb1.ITowar _
                                     , ByVal _sciezka_do_foto As String _
                                     , ByVal _prefiks_nazwy_foto As String _
                                     , ByVal _nazwa_foto As String _
                                     , ByVal _czy_to_PDF As Boolean)
    Try

      'DODAJę DO NIEGO PLIK JAKO ATRYBUT
      If _ATR.Format = 5 Then

        'SPRAWDZAM CZY NIE MA JUŻ PLIKU W ATRYBUTACH TOWARU
        Dim _dt As DataTable = Tabela_Select("DAB_DABID", "CDN.DaneBinarne INNER JOIN CDN.TwrAtrybuty ON CDN.DaneBinarne.DAB_DABID = CDN.TwrAtrybuty.TwA_DABID", "TwA_DeAId = " & _ATR.id & " and TwA_TwrId = " & _Towar.ID & " and (DAB_NazwaPliku = '" & (_prefiks_nazwy_foto & _nazwa_foto).Replace("'", "''") & "' or DAB_Nazwa = '" & (_prefiks_nazwy_foto & _nazwa_foto).Replace("'", "''") & "')", "", False, 0)

        ' The query matches DAB_NazwaPliku or DAB_Nazwa, but only among rows linked to this item
        ' and this attribute definition, so the same picture can still be stored again for another
        ' item.
        If _dt.Rows.Count > 0 Then
          dodajopis("#PPomijam plik " & _sciezka_do_foto & _prefiks_nazwy_foto & _nazwa_foto & " ; plik już dodany jako atrybut.")
        Else

          'TWORZę ATTACH - WYMAGAJąCE!! -----------
          _Towar.Zalaczniki.AddNew()

          '----------------------------------------

          Dim Xfile As IO.FileStream

          ' Stays 0 when reading or inserting fails, and that is what keeps the attribute from
          ' being added further down.
          Dim ITwrAtrybutDABID As Integer = 0
          Try

            Try

              ' Same choice as in Dodaj_Zalaczniki_Binarne: PDF files and unlicensed runs read the
              ' original file, while images may be resized or compressed first.
              If _czy_to_PDF = False Then


                If _Licencja_WersjaNr >= 1 Then


                  If RadioButton_Wymiary.Checked = True Then
                    Dim _img As New Bitmap("" & _sciezka_do_foto & _nazwa_foto & "")
                    Dim _rozszerzenie As String = Mid(_nazwa_foto, InStrRev(_nazwa_foto, ".")).ToUpper

                    ' Same rule as the attachment routine. For 'both', every dimension must exceed
                    ' its limit; for 'one', any dimension will do. The extension must also be
                    ' .JPG, .PNG or .BMP.
                    If (_img.Width > NumericUpDown_Szerokosc.Value And _img.Height > NumericUpDown_Wysokosc.Value And RadioButton_ObaWymiary.Checked = True Or
                       (_img.Width > NumericUpDown_Szerokosc.Value Or _img.Height > NumericUpDown_Wysokosc.Value) And RadioButton_JedenWymiar.Checked = True) _
                       And (_rozszerzenie = ".JPG" Or _rozszerzenie = ".PNG" Or _rozszerzenie = ".BMP") Then
                      JK_Kompresuj_Zdjecie_Do_Wymiarow(_sciezka_do_foto, _nazwa_foto, 0, Convert.ToInt32(NumericUpDown_Szerokosc.Value), Convert.ToInt32(NumericUpDown_Wysokosc.Value), RadioButton_ObaWymiaryDocelowe.Checked, Convert.ToInt32(NumericUpDown_Postep_Kompresji.Value))
                      _img.Dispose()

                      ' Reads the resized copy from the temp folder under '_' plus the original
                      ' name.
                      Xfile = New IO.FileStream(GenerujDokumenty._Folder_tymczasowy_foto1 & "_" & _nazwa_foto, IO.FileMode.Open)

                      JK_Redukuj_Pamiec()

                    Else
                      dodajopis("#PPomijam plik " & _sciezka_do_foto & _nazwa_foto & " wielkość pliku:" & _img.Width & " na " & _img.Height)
                      _img.Dispose()

                      Xfile = New IO.FileStream(_sciezka_do_foto & _nazwa_foto, IO.FileMode.Open)

                    End If


                  End If

                  If RadioButton_Waga.Checked = True Then
                    Dim _file As New IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)
                    Dim _rozmiar_img As Integer = _file.Length
                    _file.Close()
                    _file.Dispose()

                    Dim _rozszerzenie As String = Mid(_nazwa_foto, InStrRev(_nazwa_foto, ".")).ToUpper

                    ' Compresses only above the target increased by the percentage; for example,
                    ' 190000 with 5 percent means above 199500 bytes.
                    If _rozmiar_img > Convert.ToInt32(NumericUpDown_WielkoscwBajtach.Value * (1 + (NumericUpDown_Postep_Kompresji.Value / 100))) And (_rozszerzenie = ".JPG" Or _rozszerzenie = ".PNG" Or _rozszerzenie = ".BMP") Then

                      JK_Kompresuj_Zdjecie(_sciezka_do_foto, _nazwa_foto, _rozmiar_img, Convert.ToInt32(NumericUpDown_WielkoscwBajtach.Value), Convert.ToInt32(NumericUpDown_Postep_Kompresji.Value))
                      Xfile = New IO.FileStream(GenerujDokumenty._Folder_tymczasowy_foto1 & "_" & _nazwa_foto, IO.FileMode.Open)
                      JK_Redukuj_Pamiec()
                    Else
                      dodajopis("#PPomijam plik " & _sciezka_do_foto & _nazwa_foto & " wielkość pliku:" & _rozmiar_img)
                      Xfile = New IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)

                    End If
                  End If

                Else
                  Xfile = New IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)
                End If

              Else
                Xfile = New IO.FileStream("" & _sciezka_do_foto & _nazwa_foto & "", IO.FileMode.Open)
              End If


              ' The whole file is read into memory at once before the insert.
              Dim Xmov(Xfile.Length - 1) As Byte
              Xfile.Read(Xmov, 0, Xfile.Length)
              Xfile.Close()
              Xfile.Dispose()

              dodajopis("Wielkość zdjęcia " & Xmov.Length & ".")

              ' Same insert as in the attachment routine. Here the returned ID goes straight to
              ' the attribute, and no size is kept.
              Dim _kod_sql As String = "INSERT INTO CDN.DaneBinarne (DAB_MagazynDanych, DAB_Wartosc, DAB_TwAID, DAB_NazwaPliku, DAB_Nazwa, DAB_TS_Zal, DAB_TS_Mod, DAB_Rozmiar, DAB_Sciezka) "
              _kod_sql += " VALUES(0, @photo, 0, @nazwa, @nazwa,'" & Format(Now, "yyyy-MM-dd") & "','" & Format(Now, "yyyy-MM-dd") & "', 0,'')"

              _kod_sql += "; SELECT DAB_DABID FROM CDN.DaneBinarne WHERE DAB_DABID = @@IDENTITY"

              Dim cmd As New SqlClient.SqlCommand(_kod_sql, Connection_Baza)
              Dim Parametr As New SqlClient.SqlParameter("@photo", SqlDbType.Image)
              Parametr.Value = Xmov
              cmd.Parameters.Add(Parametr)
              cmd.Parameters.AddWithValue("@nazwa", _prefiks_nazwy_foto & _nazwa_foto)
              ITwrAtrybutDABID = cmd.ExecuteScalar()

            Catch ex As Exception
              dodajopis("#CTowar: " & _Towar.Kod & " (nr.kat => " & _Towar.NumerKat & ") - Błąd pobierania zdjęcia! " & _sciezka_do_foto & _nazwa_foto & vbCrLf & vbCrLf & ex.Message)
            End Try

          Catch ex As Exception
            dodajopis("#CBłąd dodawania danej binarnej atrybutu ! " & vbCrLf & vbCrLf & ex.Message)
          End Try

          ' Added only once the data is stored. When reading or inserting failed above, a catch
          ' has logged it and the item gets no attribute.
          If ITwrAtrybutDABID <> 0 Then
            ' The new attribute entry gets the definition and the stored row ID; the caller's
            ' JK_OPT_Sesja.Save writes it.
            Atrybut1 = _Towar.Atrybuty.AddNew
            Atrybut1.DefAtrybut = _ATR
            Atrybut1.DABID = ITwrAtrybutDABID
          End If

        End If

      Else
        ' Reached when _ATR is not a format 5 definition; nothing is stored.
        dodajopis("#CZły format atrybutu ! ")
      End If

    Catch ex As Exception
      dodajopis("#CBłąd dodawania atrybutu ! " & vbCrLf & vbCrLf & ex.Message)
    End Try

  End Sub


  ''' <summary>
  ''' Registers extra parameters with their defaults and sets up the database connection before the
  ''' form loads. The names given here are the registry keys that Form1_Load and Button_Zapisz_Click
  ''' read, so renaming one breaks those reads.
  ''' </summary>
  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    '-----------------------------------+
    'DODAJĘ PARAMETRY DODATKOWE         |
    '-----------------------------------+
    MyApp_Par_Dodatkowe.AddNew("Kod atrybutu foto", "FOTO")
    ' Default temporary folder for compressed copies; Form1_Load reads it into
    ' _Folder_tymczasowy_foto.
    MyApp_Par_Dodatkowe.AddNew("Folder tymczasowy foto", "c:\foto")
    ' Drop-down holding 'Atrybut' or 'Załącznik'. Button_Zapisz_Click compares the stored value
    ' with 'Atrybut' ignoring case, and any other value means attachment mode.
    MyApp_Par_Dodatkowe.AddNew("Dodawać jako <Atrybut/Załącznik>", "ZAŁĄCZNIK", "", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Lista_rozwijalna, {"Atrybut", "Załącznik"})
    ' Column read from each row of the link sheet to get the download address.
    MyApp_Par_Dodatkowe.AddNew("Nazwa kolumny z linkiem do zdjęcia w pliku mapowania", "Link")
    ' Downloaded files are saved in this folder before they are attached.
    MyApp_Par_Dodatkowe.AddNew("Folder tymczasowy pobranych zdjęć z linków", "c:\foto_linki")
    '-----------------------------------+
    'DODAJĘ PARAMETRY DODATKOWE         |
    '-----------------------------------+
    JK_Dodaj_Handler_MouseEnter_Leave(Me)

    ' Both flags are set before Ustal_Connection is called.
    JK_Bibliotekax_4.Module_JK_Tabele._Wspolpraca_Z_Optima = True
    JK_Bibliotekax_4.Module_JK_Tabele._Sprawdzac_Wersje = False

    Module_JK_Tabele.Ustal_Connection(Me, True, "KB;KP", True)

    ' End stops the application here whenever Tag is False after the connection step, so the form
    ' is never shown.
    If Me.Tag = False Then End

  End Sub

  ''' <summary>
  ''' Root folder of the last load: either the chosen folder or the folder holding the Excel file.
  ''' Button_Zapisz_Click cuts it off the front of each file path, so it must be the exact prefix of
  ''' the listed paths.
  ''' </summary>
  Dim sciezka As String = ""

    ''' <summary>
    ''' Loads the work list. In both Excel modes the 'Mapowania' sheet is read into
    ''' GenerujDokumenty._DataTable; otherwise the matching files are listed into files.
    ''' </summary>
    Private Sub Button_Wczytaj_Click(sender As System.Object, e As System.EventArgs) Handles Button_Wczytaj.Click
        If RadioButton_Z_Mapowaniem.Checked = True Or RadioButton_Mapowanie_Link.Checked = True Then
            ' A fresh table drops the rows of an earlier load, and the save button stays disabled
            ' until this load succeeds.
            GenerujDokumenty._DataTable = New DataTable
            Button_Zapisz.Enabled = False

            OpenFileDialog1.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
            OpenFileDialog1.FileName = "*.xlsx"
            OpenFileDialog1.ShowDialog()
            Me.Refresh()
            ' When the dialog is cancelled, FileName keeps the preset '*.xlsx', so this test
            ' treats that case as no file chosen.
            If OpenFileDialog1.FileName <> "*.xls" And OpenFileDialog1.FileName <> "*.xlsx" Then
                dodajopis("Wczytuję listę z XLS...")
                ' The Excel file's folder; in Excel mapping mode the ZDJECIE names are looked up
                ' in this folder.
                sciezka = JK_LastChar(OpenFileDialog1.FileName.ToString.Replace(OpenFileDialog1.SafeFileName, ""), "\")
                Try
                    ' HDR=YES turns the first sheet row into column names, so the sheet needs
                    ' headers such as KOD, ZDJECIE, the link column and the optional Tag columns.
                    Dim _conn As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & OpenFileDialog1.FileName & ";Extended Properties='Excel 12.0;HDR=YES';"
                    ' The demo version reads only the first 10 rows of the sheet.
                    Dim Xsql_Wykaz As String = "SELECT " & IIf(_Czy_Wersja_Demo = True, " TOP  10 ", "") & " * FROM [Mapowania$]"
                    Using Xconnekcja_E As New OleDbConnection(_conn)
                    Xconnekcja_E.Open()
                    Dim Xkomenda_E As New OleDbCommand(Xsql_Wykaz, Xconnekcja_E)
                    Dim Xadapter_E As New OleDbDataAdapter(Xkomenda_E)
                    Xadapter_E.Fill(GenerujDokumenty._DataTable)
                    Xadapter_E.Dispose()
                    Xkomenda_E.Dispose()
                    Xconnekcja_E.Close()
                    Xconnekcja_E.Dispose()
                    End Using
                    Button_Zapisz.Enabled = True
                    dodajopis("Lista wczytana poprawnie (" & GenerujDokumenty._DataTable.Rows.Count & ").")
                Catch ex As Exception
                    module_jk_progres.JK_Progres_Ukryj(JK_Progres)
                    JK_Komunikat(_Tlo.Standard, _Ikona.Ostrzeżenie, "Błąd", ex.Message, "")
                End Try
                module_jk_progres.JK_Progres_Ukryj(JK_Progres)
            End If

        Else
            Try
                ' The last folder used is offered again if it was saved.
                If Rejestr_Czy_jest("Ostatnia scieżka", False) Then
                    FolderBrowserDialog1.SelectedPath = Rejestr_Odczytaj("Ostatnia scieżka", False).ToString.Trim
                End If
                If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    _WskazanyFolder = FolderBrowserDialog1.SelectedPath

                    module_jk_progres.JK_Progres_Pokaz_Center_Form(Me, JK_Progres)
                    My.Application.DoEvents()

                    dodajopis("Wczytuję listę plików...")

                    sciezka = JK_LastChar(FolderBrowserDialog1.SelectedPath, IO.Path.DirectorySeparatorChar)

                    If System.IO.Directory.Exists(sciezka) Then
                        Rejestr_Zapisz("Ostatnia scieżka", FolderBrowserDialog1.SelectedPath, False)

                        ' The pattern is the prefix box, a star and the type box: prefix 'P_' and
                        ' type 'jpg' give 'P_*.jpg'. Subfolders are searched only when
                        ' RadioButton_PoFolderach is checked, and that setting also changes how
                        ' Button_Zapisz_Click finds the item code.
                        Dim pliki() As String = System.IO.Directory.GetFiles(sciezka, TextBox2.Text & "*." & TextBox_typ_Plikow.Text, IIf(RadioButton_PoFolderach.Checked, System.IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly))
                        ' Replaces the previous list, so only the last folder's files are
                        ' imported.
                        files = New ArrayList

                        For Each strFile As String In pliki
                            files.Add(strFile)
                            dodajopis("   plik (" & files.Count & "): " & strFile)
                            My.Application.DoEvents()
                        Next
                        Button_Zapisz.Enabled = True
                        dodajopis("Pliki wczytane poprawnie (" & files.Count & ").")

                    Else
                        dodajopis("#CBrak folderu: " & FolderBrowserDialog1.SelectedPath)
                    End If
                End If
                Me.Focus()
            Catch ex As Exception
                Button_Zapisz.Enabled = False
                dodajopis("#CBłąd wczytywania plików!")
            End Try
        End If
        ' Hides the progress window on every path, including a cancelled dialog.
        module_jk_progres.JK_Progres_Ukryj(JK_Progres)
    End Sub

    Dim _pole_AtrFoto As String
  ''' <summary>
  ''' Full file paths from the last folder load, consumed by folder mode in Button_Zapisz_Click.
  ''' </summary>
  Dim files As New ArrayList
  ''' <summary>
  ''' Binary attribute definition for attribute mode; it is set in Button_Zapisz_Click and read by
  ''' Dodaj_Atrybuty_Binarne.
  ''' </summary>
  Dim _ATR As Object

  ''' <summary>
  ''' Runs the import. After the demo counter check it logs in, opens a session, picks attribute or
  ''' attachment mode, and walks the link sheet, the mapping sheet or the file list. Each row finds
  ''' its item by the selected key and is saved on its own, so a failing row is logged and the next
  ''' one still runs. The logout at the end runs even when an error stops the loop.
  ''' </summary>
  Private Sub Button_Zapisz_Click(sender As System.Object, e As System.EventArgs) Handles Button_Zapisz.Click

    _Przedrostek = TextBox2.Text.ToUpper
    ' Uppercased to match the uppercased file names it is searched in.
    _KoniecKodu = TextBox4.Text.ToUpper

    '---------------------------+
    'PRZYGOTOWUJę NUMERACJĘ PLIKÓW|
    '---------------------------+
    Dim _zaimportowano As Integer = 0

    ' The counter key is created with 0 ('zaimportowano00') only when it does not exist yet, so
    ' the count carries over between runs.
    If Rejestr_Czy_jest("Parametry4", False) = False Then
      Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano" & Format(_zaimportowano, "00"), True, ""), False)
    End If

    If _Czy_Wersja_Demo = True Then
      Try
        Dim kp As String = JK_Kr(Rejestr_Odczytaj("Parametry4", False).ToString, False, "")
        ' Takes the last two characters: 'zaimportowano07' gives 7. Once the limit is hit,
        ' 'zaimportowano99' gives 99, so the next row makes it 100 and stops at once. If the
        ' stored value cannot be read or converted, the import is refused.
        Dim s As Integer = Mid(kp, kp.Length - (1))
        _zaimportowano = s
      Catch ex As Exception
        dodajopis("Wersja DEMO dodaje tylko 10 plików.")
        JK_Czy_Demo()
        Exit Sub
      End Try

    End If
    '---------------------------+
    'PRZYGOTOWUJę NUMERACJĘ PLIKÓW|
    '---------------------------+

    Try

      ' Logs in for this run and opens the session that every item lookup and Save below uses.
      If JK_CDN_Logowanie_OPT("KB;HA", Nothing, New CDNBase.ApplicationClass, JK_OPT_Login, False, Nothing, False) = True Then
        JK_OPT_Sesja = JK_OPT_Login.CreateSession

        '-----------------------------------------+
        'WCZYTUJę NAZWę WYBRANEGO ATRYBUTU BINARNEGO |
        '-----------------------------------------+
        Dim _czy_jako_atrybut As Boolean = Rejestr_Odczytaj("Dodawać jako <Atrybut/Załącznik>", False).ToString.Trim.ToUpper = "Atrybut".ToUpper
        ' _ATR is created only in attribute mode; attachment mode never touches it.
        If Rejestr_Odczytaj("Dodawać jako <Atrybut/Załącznik>", False).ToString.Trim.ToUpper = "Atrybut".ToUpper Then
            _ATR = JK_OPT_Sesja.CreateObject("CDN.DefAtrybuty", "DeA_Typ=1 and DeA_DeaID = " & ComboBox_Atrybut.SelectedValue & " ")
        End If

        ' Item collection shared by all three loops for looking up the target item.
        Dim Towary As CDNTwrb1.Towary = JK_OPT_Sesja.CreateObject("CDN.Towary")

        Dim _NazwaPliku_Foto As String = ""
        Dim _czy_to_PDF As Boolean = False
        Dim ITowar As CDNTwrb1.Towar

        ' File type 'PDF' switches off resizing and compression in both add routines, in every
        ' mode.
        If TextBox_typ_Plikow.Text.ToUpper = "PDF" Then _czy_to_PDF = True

        If RadioButton_Mapowanie_Link.Checked = True Then
            Dim _nazwa_pole_linki As String = Rejestr_Odczytaj("Nazwa kolumny z linkiem do zdjęcia w pliku mapowania", False).ToString.Trim
            Dim _folder_tymczasowy_foto_z_link As String = JK_LastChar(Rejestr_Odczytaj("Folder tymczasowy pobranych zdjęć z linków", False).ToString.Trim, "\")
            ' Link mode: each row's link is downloaded into the temp folder and then handled like
            ' a file in that folder.
            For Each rRow As DataRow In GenerujDokumenty._DataTable.Rows

                ' The counter goes up before the demo check and before the row is tried, so rows
                ' that fail also count.
                _zaimportowano += 1
                '----------------+
                'WERSJA DEMO     |
                '----------------+
                If _Czy_Wersja_Demo And _zaimportowano > 10 Then
                    ' Past 10, the counter is stored as 99 so that later runs stop immediately as
                    ' well.
                    dodajopis("Wersja DEMO dodaje tylko 10 plików.")
                    JK_Czy_Demo()
                    Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano99", True, ""), False)
                    Exit For
                End If
                '----------------+
                'WERSJA DEMO     |
                '----------------+
                Try
                    Dim _link_foto As String = rRow(_nazwa_pole_linki)
                    Dim pierwszy_plik() As String = _link_foto.Split("/")
                    ' The file name is the part after the last '/': a link ending in '/img/a.jpg'
                    ' gives 'A.JPG' once uppercased.
                    _NazwaPliku_Foto = pierwszy_plik(pierwszy_plik.Length - 1).Trim.ToUpper
                    dodajopis("Dodaję " & _NazwaPliku_Foto & vbCrLf & "dla towaru: " & rRow.Item("KOD").ToString.ToUpper.Trim)

                    If RadioButton_KodTowaru.Checked = True Then
                        ' KOD is uppercased, trimmed and quote-doubled, then matched against the
                        ' item code, the EAN or the supplier code. When none of those is checked,
                        ' it is matched against the catalogue number.
                        ITowar = Towary.Item("Twr_Kod = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    ElseIf RadioButton_EAN.Checked = True Then
                        ITowar = Towary.Item("Twr_EAN = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    ElseIf RadioButton_KodDostawcy.Checked = True Then
                        ITowar = Towary.Item("Twr_KodDostawcy = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    Else
                        ITowar = Towary.Item("Twr_NumerKat = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    End If
                    'POBIERANIE PLIKU Z LINKU
                    'POBIERANIE PLIKU Z LINKU

                    System.Net.ServicePointManager.Expect100Continue = True
                    'Allow TLS 1.2 Protocole Requests
                    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

                    ' The download keeps the link's own spelling of the name, while the add
                    ' routines get the uppercased name. Opening the file again relies on Windows
                    ' paths ignoring case.
                    Dim _webClient As New System.Net.WebClient
                    _webClient.DownloadFile(_link_foto, _folder_tymczasowy_foto_z_link & pierwszy_plik(pierwszy_plik.Length - 1))
                    _webClient.Dispose()
                    'POBIERANIE PLIKU Z LINKU
                    'POBIERANIE PLIKU Z LINKU

                    If _czy_jako_atrybut = True Then
                        ' The temp folder is passed as the photo folder, so the file is read from
                        ' where it was just downloaded.
                        Dodaj_Atrybuty_Binarne(ITowar, _folder_tymczasowy_foto_z_link, TextBox_Przedrostek_Nazy_Pliku.Text.Trim, _NazwaPliku_Foto.Trim, _czy_to_PDF)
                    End If
                    If _czy_jako_atrybut = False Then

                        Dim _TagLink As String = ""
                        ' Tag columns are optional. Each is read only when the sheet has it;
                        ' otherwise the empty default, or 0, goes to the link.
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagLink") > -1 Then
                            _TagLink = JK_Null(rRow.Item("TagLink").ToString.Trim, "")
                        End If

                        Dim _TagAlt As String = ""
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagAlt") > -1 Then
                            _TagAlt = JK_Null(rRow.Item("TagAlt").ToString.Trim, "")
                        End If

                        Dim _TagRel As Integer = 0
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagRel") > -1 Then
                            ' An empty TagRel cell gives 0; any other text is converted to Integer
                            ' on assignment.
                            _TagRel = IIf(JK_Null(rRow.Item("TagRel").ToString.Trim, 0).ToString.Trim = "", 0, JK_Null(rRow.Item("TagRel").ToString.Trim, 0))
                        End If

                        Dim _TagTitle As String = ""
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagTitle") > -1 Then
                            _TagTitle = JK_Null(rRow.Item("TagTitle").ToString.Trim, "")
                        End If

                        Dodaj_Zalaczniki_Binarne(ITowar, _folder_tymczasowy_foto_z_link, TextBox_Przedrostek_Nazy_Pliku.Text.Trim, _NazwaPliku_Foto.Trim, _TagLink, _TagAlt, _TagRel, _TagTitle, _czy_to_PDF)

                    End If

                    ' Saving after each row commits that item's new link or attribute before the
                    ' next row starts.
                    JK_OPT_Sesja.Save()
                    ' The demo counter is written only after a successful save, two digits wide,
                    ' so 3 becomes 'zaimportowano03'.
                    If _Czy_Wersja_Demo = True Then Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano" & Format(_zaimportowano, "00"), True, ""), False)

                Catch ex As Exception
                    dodajopis("#CBłąd dodawania pliku! - " & ex.Message)

                End Try

            Next
            oo()

        ElseIf RadioButton_Z_Mapowaniem.Checked = True Then

            ' Excel mapping mode: KOD names the item, and ZDJECIE names a file in the Excel file's
            ' folder.
            For Each rRow As DataRow In GenerujDokumenty._DataTable.Rows

                _zaimportowano += 1

                '----------------+
                'WERSJA DEMO     |
                '----------------+
                If _Czy_Wersja_Demo And _zaimportowano > 10 Then
                    dodajopis("Wersja DEMO dodaje tylko 10 plików.")
                    JK_Czy_Demo()
                    Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano99", True, ""), False)
                    Exit For
                End If
                '----------------+
                'WERSJA DEMO     |
                '----------------+

                Try

                    ' The uppercased name is used only in the log line; the calls below pass
                    ' ZDJECIE as written, only trimmed.
                    _NazwaPliku_Foto = rRow("ZDJECIE").ToString.Trim.ToUpper

                    dodajopis("Dodaję " & _NazwaPliku_Foto & vbCrLf & "dla towaru: " & rRow.Item("KOD").ToString.ToUpper.Trim)

                    If RadioButton_KodTowaru.Checked = True Then
                        ITowar = Towary.Item("Twr_Kod = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    ElseIf RadioButton_EAN.Checked = True Then
                        ITowar = Towary.Item("Twr_EAN = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    ElseIf RadioButton_KodDostawcy.Checked = True Then
                        ITowar = Towary.Item("Twr_KodDostawcy = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    Else
                        ITowar = Towary.Item("Twr_NumerKat = '" & rRow.Item("KOD").ToString.ToUpper.Trim.Replace("'", "''") & "'")
                    End If

                    If _czy_jako_atrybut = True Then
                        Dodaj_Atrybuty_Binarne(ITowar, sciezka, TextBox_Przedrostek_Nazy_Pliku.Text.Trim, rRow("ZDJECIE").ToString.Trim, _czy_to_PDF)
                    End If
                    If _czy_jako_atrybut = False Then

                        Dim _TagLink As String = ""
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagLink") > -1 Then
                            _TagLink = JK_Null(rRow.Item("TagLink").ToString.Trim, "")
                        End If

                        Dim _TagAlt As String = ""
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagAlt") > -1 Then
                            _TagAlt = JK_Null(rRow.Item("TagAlt").ToString.Trim, "")
                        End If

                        Dim _TagRel As Integer = 0
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagRel") > -1 Then
                            _TagRel = IIf(JK_Null(rRow.Item("TagRel").ToString.Trim, 0).ToString.Trim = "", 0, JK_Null(rRow.Item("TagRel").ToString.Trim, 0))
                        End If

                        Dim _TagTitle As String = ""
                        If GenerujDokumenty._DataTable.Columns.IndexOf("TagTitle") > -1 Then
                            _TagTitle = JK_Null(rRow.Item("TagTitle").ToString.Trim, "")
                        End If

                        Dodaj_Zalaczniki_Binarne(ITowar, sciezka, TextBox_Przedrostek_Nazy_Pliku.Text.Trim, rRow("ZDJECIE").ToString.Trim, _TagLink, _TagAlt, _TagRel, _TagTitle, _czy_to_PDF)
                    End If

                    JK_OPT_Sesja.Save()
                    If _Czy_Wersja_Demo = True Then Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano" & Format(_zaimportowano, "00"), True, ""), False)

                Catch ex As Exception
                    dodajopis("#CBłąd dodawania pliku! - " & ex.Message)

                End Try

            Next
            oo()

        Else
            ' Folder mode: the item code is taken from each file's path.
            For Each strFile As String In files

                _zaimportowano += 1

                '----------------+
                'WERSJA DEMO     |
                '----------------+
                If _Czy_Wersja_Demo And _zaimportowano > 10 Then
                    dodajopis("Wersja DEMO dodaje tylko 10 plików.")
                    JK_Czy_Demo()
                    Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano99", True, ""), False)
                    Exit For
                End If
                '----------------+
                'WERSJA DEMO     |
                '----------------+

                Try
                    'Zdefiniowanie _NazwaPliku_Foto i _nazwa_foto
                    _NazwaPliku_Foto = Mid(strFile, (sciezka & TextBox2.Text.Trim).Length + 1).ToUpper.Replace("." & TextBox_typ_Plikow.Text.Trim.ToUpper, "").Trim.ToUpper
                    ' The line above drops the root folder, the prefix and the '.type' text: with
                    ' folder 'C:\F\', prefix 'P_' and file 'P_AB12_1.jpg', the result is 'AB12_1'.
                    ' With end marker '_', everything from the last '_' onward is cut, giving
                    ' 'AB12'. A blank marker, or one not found, leaves the name unchanged.
                    If _KoniecKodu.Trim <> "" Then
                        If InStrRev(_NazwaPliku_Foto, _KoniecKodu) > 0 Then
                            _NazwaPliku_Foto = Mid(_NazwaPliku_Foto, 1, InStrRev(_NazwaPliku_Foto, _KoniecKodu) - 1).Trim.ToUpper
                        End If
                    End If

                    Dim _sciezka_do_foto As String = ""
                    Dim _nazwa_foto As String = ""

                    ' With subfolders, the item code is the first folder under the root:
                    ' 'AB12\SUB\X' gives 'AB12'. Every picture below that folder goes to the same
                    ' item.
                    If RadioButton_PoFolderach.Checked Then
                        dodajopis("Dodaję " & strFile & vbCrLf & "dla towaru: " & _NazwaPliku_Foto.Split(IO.Path.DirectorySeparatorChar)(0))

                        If RadioButton_KodTowaru.Checked Then
                            ITowar = Towary.Item("Twr_Kod = '" & _NazwaPliku_Foto.Split(IO.Path.DirectorySeparatorChar)(0).Replace("'", "''") & "'")
                        ElseIf RadioButton_EAN.Checked Then
                            ITowar = Towary.Item("Twr_EAN = '" & _NazwaPliku_Foto.Split(IO.Path.DirectorySeparatorChar)(0).Replace("'", "''") & "'")
                        ElseIf RadioButton_KodDostawcy.Checked Then
                            ITowar = Towary.Item("Twr_KodDostawcy = '" & _NazwaPliku_Foto.Split(IO.Path.DirectorySeparatorChar)(0).Replace("'", "''") & "'")
                        Else
                            ITowar = Towary.Item("Twr_NumerKat = '" & _NazwaPliku_Foto.Split(IO.Path.DirectorySeparatorChar)(0).Replace("'", "''") & "'")
                        End If
                        ' Inside this branch the IIf always takes its first choice, so the folder
                        ' is the root plus the first subfolder, for example 'C:\F\AB12\'.
                        _sciezka_do_foto = sciezka & IIf(RadioButton_PoFolderach.Checked, Mid(strFile, sciezka.Length + 1).Split(IO.Path.DirectorySeparatorChar)(0) & IO.Path.DirectorySeparatorChar, sciezka)
                        ' Rebuilds the full path and then splits it at the last path separator.
                        ' "C:\F\AB12\sub\x.jpg" gives folder "C:\F\AB12\sub\" and file "x.jpg".
                        _nazwa_foto = strFile.Replace(sciezka & IIf(RadioButton_PoFolderach.Checked, Mid(strFile, sciezka.Length + 1).Split(IO.Path.DirectorySeparatorChar)(0) & IO.Path.DirectorySeparatorChar, _NazwaPliku_Foto), "")
                        _sciezka_do_foto += _nazwa_foto
                        _nazwa_foto = Mid(_sciezka_do_foto, InStrRev(_sciezka_do_foto, IO.Path.DirectorySeparatorChar) + 1)
                        _sciezka_do_foto = Mid(_sciezka_do_foto, 1, InStrRev(_sciezka_do_foto, IO.Path.DirectorySeparatorChar))
                        oo()
                    Else
                        ' Flat folder: the whole trimmed name is the item code, and the file lies
                        ' directly in the root.
                        dodajopis("Dodaję " & strFile & vbCrLf & "dla towaru: " & _NazwaPliku_Foto)

                        If RadioButton_KodTowaru.Checked = True Then
                            ITowar = Towary.Item("Twr_Kod = '" & _NazwaPliku_Foto.Replace("'", "''") & "'")
                        ElseIf RadioButton_EAN.Checked = True Then
                            ITowar = Towary.Item("Twr_EAN = '" & _NazwaPliku_Foto.Replace("'", "''") & "'")
                        ElseIf RadioButton_KodDostawcy.Checked = True Then
                            ITowar = Towary.Item("Twr_KodDostawcy = '" & _NazwaPliku_Foto.Replace("'", "''") & "'")
                        Else
                            ITowar = Towary.Item("Twr_NumerKat = '" & _NazwaPliku_Foto.Replace("'", "''") & "'")
                        End If
                        ' The file name keeps its prefix and extension, is uppercased, and is read
                        ' from the root folder.
                        _nazwa_foto = Mid(strFile, sciezka.Length + 1).ToUpper
                        _sciezka_do_foto = sciezka
                        oo()
                    End If

                    If _czy_jako_atrybut = True Then
                        Dodaj_Atrybuty_Binarne(ITowar, _sciezka_do_foto, TextBox_Przedrostek_Nazy_Pliku.Text.Trim, _nazwa_foto, _czy_to_PDF)
                    End If
                    If _czy_jako_atrybut = False Then
                        ' Folder mode has no source for tags, so its links get empty tags and a
                        ' TagRel of 0.
                        Dim _TagLink As String = ""
                        Dim _TagAlt As String = ""
                        Dim _TagRel As Integer = 0
                        Dim _TagTitle As String = ""


                        Dodaj_Zalaczniki_Binarne(ITowar, _sciezka_do_foto, TextBox_Przedrostek_Nazy_Pliku.Text.Trim, _nazwa_foto, _TagLink, _TagAlt, _TagRel, _TagTitle, _czy_to_PDF)

                    End If

                    ' Commits this file's changes before the next file starts.
                    JK_OPT_Sesja.Save()
                    If _Czy_Wersja_Demo = True Then Rejestr_Zapisz("Parametry4", JK_Kr("zaimportowano" & Format(_zaimportowano, "00"), True, ""), False)

                Catch ex As Exception
                    dodajopis("#CBłąd dodawania pliku! - " & ex.Message)

                End Try
            Next

        End If
    End If

    Catch ex As Exception
      ' Errors outside the per-row Try, such as failed login or session creation, end the whole
      ' run here.
      dodajopis("#CBłąd dodawania plików! - " & ex.Message)
  End Try

  ' Reached after every run that got past the demo check, whether or not the login or the loop
  ' failed.
  JK_Module_Optima.Wylogowanie(Nothing, False)

  End Sub

  Private Sub CheckBox_Automatycznie_KompresujZdjecia_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Automatycznie_KompresujZdjecia.CheckedChanged
    If _load = True Then Exit Sub
    ' Stored as 'TAK' or 'NIE'; Form1_Load treats only 'TAK' as checked.
    Rejestr_Zapisz("Automatycznie zmniejszaj", IIf(CheckBox_Automatycznie_KompresujZdjecia.Checked, "TAK", "NIE"), False)
  End Sub

  Private Sub NumericUpDown_WielkoscwBajtach_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_WielkoscwBajtach.ValueChanged
    If _load = True Then Exit Sub
    ' The stored value becomes the weight target restored on the next start.
    Rejestr_Zapisz("Zmniejszaj do rozmiaru", NumericUpDown_WielkoscwBajtach.Value, False)
  End Sub

  Private Sub NumericUpDown_Postep_Kompresji_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Postep_Kompresji.ValueChanged
    If _load = True Then Exit Sub
    Rejestr_Zapisz("Zmniejszaj o procent", NumericUpDown_Postep_Kompresji.Value, False)
  End Sub

  ''' <summary>
  ''' Folder options are enabled only in folder mode, and the button label shows which kind of
  ''' source Button_Wczytaj_Click will ask for.
  ''' </summary>
  Private Sub RadioButton_BezMapowania_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_BezMapowania.CheckedChanged
    If RadioButton_BezMapowania.Checked() = True Then
      GroupBox_BezMapowania.Enabled = True
      Button_Wczytaj.Text = "Wskaż folder"
    End If
  End Sub

  ''' <summary>
  ''' Mapping mode disables the folder options and relabels the button for choosing the Excel file.
  ''' </summary>
  Private Sub RadioButton_Z_Mapowaniem_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_Z_Mapowaniem.CheckedChanged
    If RadioButton_Z_Mapowaniem.Checked() = True Then
      GroupBox_BezMapowania.Enabled = False
      Button_Wczytaj.Text = "Wskaż plik mapowania (XLS)"
    End If
  End Sub

  ''' <summary>
  ''' Stores the chosen code so Form1_Load can reselect it. The _load test keeps the automatic
  ''' selection made during loading from overwriting it.
  ''' </summary>
  Private Sub ComboBox_Atrybut_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Atrybut.SelectedIndexChanged
    If _load Then Exit Sub
    Rejestr_Zapisz("Kod atrybutu foto", ComboBox_Atrybut.Text, False)
  End Sub

  Private Sub RadioButton_JedenWymiarDocelowe_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_JedenWymiarDocelowe.CheckedChanged

  End Sub

End Class
