' Shrinks an image file step by step until it fits a byte limit or pixel limits, then writes the
' result to the shared temporary folder under an underscore-prefixed name. Both shrinking routines
' load the file twice: one copy is scaled down by a fixed percentage each pass to get the next
' target size, and the untouched copy is redrawn at that size through Resize. Each pass encodes to
' memory as PNG or JPEG, chosen by the file extension. The loop stops once its limit is met.
' Failures are reported through dodajopis, and most handlers also set the shared
' GenerujDokumenty_BLAD flag, which nothing here clears.
Imports System.Data.SqlClient
Imports CDNBase
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Image

Module GenerujDokumenty

    Public Form_Status As New JK_Bibliotekax_4.JK_Form_Status
    ''' <summary>
    ''' Output prefix: the underscore and file name are appended straight after it. A folder path
    ''' therefore needs its trailing separator, or the file lands beside the folder with a prefixed
    ''' name.
    ''' </summary>
    Public _Folder_tymczasowy_foto1 As String = ""
    Public _DataTable As New DataTable
    Public info_ikona As String
    ''' <summary>
    ''' Set to True by the error handlers below and never reset in this module, so a caller wanting
    ''' a per-run result must clear it first.
    ''' </summary>
    Public GenerujDokumenty_BLAD As Boolean = False
    Private Application As CDNBase.Application = Nothing
    Private Login As CDNBase.ILogin
    Private Sesja As CDNBase.AdoSession

    ''' <summary>
    ''' Shrinks the image at pom_path &amp; nazwa_Zdjecia until its encoding is at most pom_rozm
    ''' bytes. wielkosc_Zdjecia only appears in the progress message, and pom_procent is the
    ''' per-pass reduction of each side.
    ''' </summary>
    Public Sub JK_Kompresuj_Zdjecie( _
                                    ByVal pom_path As String, _
                                    ByVal nazwa_Zdjecia As String, _
                                    ByVal wielkosc_Zdjecia As Integer, _
                                    ByVal pom_rozm As Integer, _
                                    ByVal pom_procent As Integer)
        Dim pom_zdjecie, _Zdjecie2 As System.Drawing.Image
        Dim st As New MemoryStream

        Try

            Try
                ' Two independent copies: pom_zdjecie tracks the shrinking size, while _Zdjecie2
                ' keeps full size so each pass resamples from the original rather than from the
                ' previous, already reduced bitmap.
                pom_zdjecie = New Bitmap(pom_path & nazwa_Zdjecia)
                _Zdjecie2 = New Bitmap(pom_path & nazwa_Zdjecia)
            Catch ex As Exception
                GenerujDokumenty_BLAD = True
                If Not IsNothing(ex.InnerException) Then
                    dodajopis("#CBłąd konwersji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
                Else
                    dodajopis("#CBłąd konwersji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message)
                End If
            End Try

            dodajopis("Przetwarzam plik " & pom_path & nazwa_Zdjecia & " (" & wielkosc_Zdjecia & ")...")
            My.Application.DoEvents()

            Do While True

                My.Application.DoEvents()

                st = New MemoryStream

                Try
                    Dim pom_poprzednie As Image = pom_zdjecie
                    ' Scales each side by (1 - pom_procent/100). With 10, 1000x800 becomes
                    ' 900x720, then about 810x648 on the next pass.
                    pom_zdjecie = New Bitmap(pom_zdjecie, CInt(pom_zdjecie.Width * (1 - (pom_procent / 100))), CInt(pom_zdjecie.Height * (1 - (pom_procent / 100))))
                    ' The previous bitmap is disposed only after the new one exists, because the
                    ' new one is built from it.
                    pom_poprzednie.Dispose()
                Catch ex As Exception
                    GenerujDokumenty_BLAD = True
                    If Not IsNothing(ex.InnerException) Then
                        dodajopis("#CBłąd konwersji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
                    Else
                        dodajopis("#CBłąd konwersji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & ex.Message)
                    End If
                End Try

                'Czy png czy jpeg, ustawiane wg roszerzenia (png to przezroczyste)

                Try
                    Dim pom_krok As Image = pom_zdjecie
                    ' Replaces the scaled copy with the original redrawn to fit the same box. If
                    ' Resize returns Nothing, the Save below throws and the outer handler reports
                    ' it.
                    pom_zdjecie = Resize(_Zdjecie2, pom_zdjecie.Width, pom_zdjecie.Height)
                    pom_krok.Dispose()
                Catch ex As Exception
                    ' Unlike the other handlers, this one leaves GenerujDokumenty_BLAD unchanged.
                    If Not IsNothing(ex.InnerException) Then
                        dodajopis("#CBłąd konwersji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
                    Else
                        dodajopis("#CBłąd konwersji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & ex.Message)
                    End If
                End Try

                ' The extension test uses the text from the last dot and ignores case, so .Png
                ' keeps PNG (transparency) and any other extension is encoded as JPEG.
                If Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper = ".PNG" Then
                    pom_zdjecie.Save(st, System.Drawing.Imaging.ImageFormat.Png)
                Else
                    pom_zdjecie.Save(st, System.Drawing.Imaging.ImageFormat.Jpeg)
                End If

                ' Only the encoded byte count ends the loop. Each pass uses a fresh MemoryStream,
                ' so the length covers just the latest encoding. A pass always runs before this
                ' check, so even a small file is reduced once.
                If st.Length <= pom_rozm Then Exit Do

            Loop

            ' Decodes the last encoding from the stream so that version, not the in-memory bitmap,
            ' is written to disk.
            Dim _zdjecie1 As Image = Image.FromStream(st)
            Try
                ' Name is folder prefix, underscore, base name and uppercased extension, e.g.
                ' foto.jpg becomes _foto.JPG. Trim strips surrounding spaces from the whole path.
                _zdjecie1.Save((_Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper).Trim)
            Catch ex As Exception
                Dim pom_plik As String = _Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper
                GenerujDokumenty_BLAD = True
                dodajopis("#CBłąd konwersji pliku - zapis pliku " & pom_plik & "!" & vbCrLf & vbCrLf & ex.Message)
            End Try
            st.Dispose()
            _zdjecie1.Dispose()
            My.Application.DoEvents()

        Catch ex As Exception
            GenerujDokumenty_BLAD = True
            If Not IsNothing(ex.InnerException) Then
                dodajopis("#CBłąd konwersji pliku!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
            Else
                dodajopis("#CBłąd konwersji pliku!" & vbCrLf & vbCrLf & ex.Message)
            End If
        End Try

        My.Application.DoEvents()
        ' Runs after the outer handler, so whichever bitmaps were created are released whether or
        ' not an error occurred.
        If pom_zdjecie IsNot Nothing Then pom_zdjecie.Dispose()
        If _Zdjecie2 IsNot Nothing Then _Zdjecie2.Dispose()

        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Same pass loop as JK_Kompresuj_Zdjecie, but it stops on pixel size instead of bytes. With
    ''' _Czy_Oba_Wymiary True, both width ≤ _Szerokosc and height ≤ _Wysokosc are required; with
    ''' False, either one suffices.
    ''' </summary>
    Public Sub JK_Kompresuj_Zdjecie_Do_Wymiarow( _
        ByVal pom_path As String, _
       ByVal nazwa_Zdjecia As String, _
       ByVal wielkosc_Zdjecia As Integer, _
       ByVal _Szerokosc As Integer, _
       ByVal _Wysokosc As Integer, _
       ByVal _Czy_Oba_Wymiary As Boolean, _
       ByVal pom_procent As Integer)

        Dim pom_zdjecie, _Zdjecie2 As System.Drawing.Image
        Dim st As New MemoryStream

        Try

            Try
                pom_zdjecie = New Bitmap(pom_path & nazwa_Zdjecia)
                _Zdjecie2 = New Bitmap(pom_path & nazwa_Zdjecia)
            Catch ex As Exception
                GenerujDokumenty_BLAD = True
                If Not IsNothing(ex.InnerException) Then
                    dodajopis("#CBłąd konwersji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
                Else
                    dodajopis("#CBłąd konwersji pliku - pobieranie bitmapy!" & vbCrLf & vbCrLf & ex.Message)
                End If
            End Try

            dodajopis("Przetwarzam plik " & pom_path & nazwa_Zdjecia & " (" & wielkosc_Zdjecia & ")...")
            My.Application.DoEvents()

            Do While True

                My.Application.DoEvents()

                st = New MemoryStream

                Try
                    Dim pom_poprzednie As Image = pom_zdjecie
                    pom_zdjecie = New Bitmap(pom_zdjecie, CInt(pom_zdjecie.Width * (1 - (pom_procent / 100))), CInt(pom_zdjecie.Height * (1 - (pom_procent / 100))))
                    pom_poprzednie.Dispose()
                Catch ex As Exception
                    GenerujDokumenty_BLAD = True
                    If Not IsNothing(ex.InnerException) Then
                        dodajopis("#CBłąd konwersji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
                    Else
                        dodajopis("#CBłąd konwersji pliku - tworzenie nowej bitmapy!" & vbCrLf & vbCrLf & ex.Message)
                    End If
                End Try

                'Czy png czy jpeg, ustawiane wg roszerzenia (png to przezroczyste)

                Try
                    Dim pom_krok As Image = pom_zdjecie
                    pom_zdjecie = Resize(_Zdjecie2, pom_zdjecie.Width, pom_zdjecie.Height)
                    pom_krok.Dispose()
                Catch ex As Exception
                    If Not IsNothing(ex.InnerException) Then
                        dodajopis("#CBłąd konwersji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
                    Else
                        dodajopis("#CBłąd konwersji pliku - zmiana rozmiaru bitmapy!" & vbCrLf & vbCrLf & ex.Message)
                    End If
                End Try

                If Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper = ".PNG" Then
                    pom_zdjecie.Save(st, System.Drawing.Imaging.ImageFormat.Png)
                Else
                    pom_zdjecie.Save(st, System.Drawing.Imaging.ImageFormat.Jpeg)
                End If

                ' For a 1200x900 file, 800x800 limits and 10 percent, passes give roughly
                ' 1080x810, 972x729, 875x656 and 788x590. Either dimension is met at the second
                ' pass (729 ≤ 800); both are met only at the fourth.
                If (pom_zdjecie.Width <= _Szerokosc And pom_zdjecie.Height <= _Wysokosc And _Czy_Oba_Wymiary) Or _
                    ((pom_zdjecie.Width <= _Szerokosc Or pom_zdjecie.Height <= _Wysokosc) And Not _Czy_Oba_Wymiary) Then Exit Do

            Loop

            Dim _zdjecie1 As Image = Image.FromStream(st)
            Try
                _zdjecie1.Save((_Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper).Trim)
                JK_Bibliotekax_4.Module_JK_Funkcje.oo()
            Catch ex As Exception
                Dim pom_plik As String = _Folder_tymczasowy_foto1 & "_" & Mid(nazwa_Zdjecia, 1, InStrRev(nazwa_Zdjecia, ".") - 1) & Mid(nazwa_Zdjecia, InStrRev(nazwa_Zdjecia, ".")).ToUpper
                GenerujDokumenty_BLAD = True
                dodajopis("#CBłąd konwersji pliku - zapis pliku " & pom_plik & "!" & vbCrLf & vbCrLf & ex.Message)
                JK_Bibliotekax_4.Module_JK_Funkcje.oo()
            End Try
            st.Dispose()
            _zdjecie1.Dispose()
            My.Application.DoEvents()

        Catch ex As Exception
            GenerujDokumenty_BLAD = True
            If Not IsNothing(ex.InnerException) Then
                dodajopis("#CBłąd konwersji pliku!" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.InnerException.Message)
            Else
                dodajopis("#CBłąd konwersji pliku!" & vbCrLf & vbCrLf & ex.Message)
            End If
        End Try

        My.Application.DoEvents()
        If pom_zdjecie IsNot Nothing Then pom_zdjecie.Dispose()
        If _Zdjecie2 IsNot Nothing Then _Zdjecie2.Dispose()

        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns a new bitmap of the image scaled to fit inside sizex by sizey with its aspect ratio
    ''' kept; the caller owns and disposes the result.
    ''' </summary>
    Public Function Resize(ByVal imgToResize As Image, ByVal sizex As Integer, ByVal sizey As Integer) As Bitmap
        Try
            Dim originalWidth As Integer = imgToResize.Width
            Dim originalHeight As Integer = imgToResize.Height
            Dim factor As Single = 0.0
            Dim newHeight As Integer
            Dim newWidth As Integer
            Dim factorH As Single = 0.0
            Dim factorW As Single = 0.0
            factorW = CSng(sizex / originalWidth)
            factorH = CSng(sizey / originalHeight)

            ' The smaller factor wins so neither side overflows the box. For example, 1000x500
            ' into 400x400 gives factorW 0.4 and factorH 0.8, so 0.4 is used and the output is
            ' 400x200.
            If (factorH < factorW) Then
                factor = factorH
            Else
                factor = factorW
            End If

            ' Fix truncates toward zero. A side that falls below one pixel makes the Bitmap
            ' constructor throw, and the handler turns that into Nothing.
            newWidth = CInt(Fix(originalWidth * factor))
            newHeight = CInt(Fix(originalHeight * factor))
            Dim output As New Bitmap(newWidth, newHeight)
            Dim g As Graphics = Graphics.FromImage(output)

            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            ' The draw target is 4 pixels wider and taller than the canvas; the excess falls
            ' outside the bitmap and is clipped.
            g.DrawImage(imgToResize, 0, 0, (newWidth + 4), (newHeight + 4))

            g.Dispose()
            Return output
        Catch ex As Exception
            dodajopis("#CBłąd zmiany wielkości obrazu (funkcja Resize)." & vbCrLf & vbCrLf & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends each message, marker intact, to the status window, then shows it on Form1's status
    ''' label with a leading #C or #P removed.
    ''' </summary>
    Public Sub dodajopis(ByVal opis As String)

        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis(opis, False, "", False, False)

        ' Only the first two characters are checked, so a marker elsewhere in the text stays
        ' visible on the label.
        If Mid(opis, 1, 2) = "#C" Or Mid(opis, 1, 2) = "#P" Then opis = Mid(opis, 3)
        Form1.TSL_Status.Text = opis

    End Sub

End Module
