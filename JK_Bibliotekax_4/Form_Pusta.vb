''' <summary>
''' Forma bazowa programu: górny pasek (Opcje, maksymalizacja), dolny pasek z komunikatem
''' (TSL_Status) i ukryty ekran opcji (_Form_Opcje).
''' </summary>
Public Class Form_Pusta
    Inherits Form

    ''' <summary>
    ''' Top strip: the Opcje link on the left and the Maksymalizuj link on the right, with a spring
    ''' label between them.
    ''' </summary>
    Public SS_Gorny As StatusStrip
    Public SS_Dolny As StatusStrip
    Public TSSL_Opcje As ToolStripStatusLabel
    Public TSSL_Maximize As ToolStripStatusLabel
    Public TSL_Status As ToolStripStatusLabel
    ''' <summary>
    ''' Form_Opcje is a Panel, not a window; it lives inside this form as a hidden child control
    ''' until the Opcje link is clicked.
    ''' </summary>
    Public _Form_Opcje As Form_Opcje

    Public Sub New()
        SS_Gorny = New StatusStrip With {.Name = "SS_Gorny", .Dock = DockStyle.Top, .SizingGrip = False}
        TSSL_Opcje = New ToolStripStatusLabel("Opcje") With {.Name = "TSSL_Opcje", .IsLink = True}
        TSSL_Maximize = New ToolStripStatusLabel("Maksymalizuj") With {.Name = "TSSL_Maximize", .IsLink = True}
        SS_Gorny.Items.Add(TSSL_Opcje)
        ' Spring makes this empty label take up all the free width, which pushes TSSL_Maximize to
        ' the right edge of the strip.
        SS_Gorny.Items.Add(New ToolStripStatusLabel With {.Spring = True})
        SS_Gorny.Items.Add(TSSL_Maximize)
        ' Pokaz rebuilds the rows from the registry on every click, so values saved elsewhere
        ' since the last opening are shown.
        AddHandler TSSL_Opcje.Click, Sub() _Form_Opcje.Pokaz()
        AddHandler TSSL_Maximize.Click, Sub() WindowState = If(WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)

        SS_Dolny = New StatusStrip With {.Name = "SS_Dolny", .Dock = DockStyle.Bottom}
        TSL_Status = New ToolStripStatusLabel With {.Name = "TSL_Status", .Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        SS_Dolny.Items.Add(TSL_Status)

        ' The location is relative to this form's client area because the panel is added as a
        ' child control.
        _Form_Opcje = New Form_Opcje With {.Name = "_Form_Opcje", .Visible = False, .Location = New Point(10, 30)}

        ' The panel is added before the strips, so it stays in front of them in the z-order
        ' wherever they overlap; Pokaz also calls BringToFront.
        Controls.Add(_Form_Opcje)
        Controls.Add(SS_Gorny)
        Controls.Add(SS_Dolny)
    End Sub

End Class

''' <summary>
''' Ekran opcji: wszystkie parametry dodatkowe (MyApp_Par_Dodatkowe) z wartościami z rejestru.
''' </summary>
Public Class Form_Opcje
    Inherits Panel

    ''' <summary>
    ''' Holds one row per parameter, 32 px apart; AutoScroll adds a scroll bar once the rows are
    ''' taller than the panel.
    ''' </summary>
    Public ReadOnly Panel_Parametry As Panel
    Public ReadOnly Button_Zapisz As Button
    Public ReadOnly Button_Anuluj As Button
    ''' <summary>Kontrolka wartości (ComboBox albo TextBox) według nazwy parametru.</summary>
    Public ReadOnly Kontrolki As New Dictionary(Of String, Control)
    Private ReadOnly _ToolTip As New ToolTip

    Public Sub New()
        Size = New Size(480, 300)
        BorderStyle = BorderStyle.FixedSingle
        BackColor = SystemColors.Control

        Panel_Parametry = New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        Dim _Naglowek As New Label With {.Dock = DockStyle.Top, .Height = 24, .Text = "Opcje programu",
            .TextAlign = ContentAlignment.MiddleLeft, .BackColor = Color.SteelBlue, .ForeColor = Color.White,
            .Font = New Font(Font, FontStyle.Bold)}
        Dim _Dol As New Panel With {.Dock = DockStyle.Bottom, .Height = 38}
        ' On the 480 px wide panel, the Anuluj button ends at 378 + 90 = 468, and Zapisz ends 6 px
        ' before Anuluj starts.
        Button_Zapisz = New Button With {.Name = "Button_Opcje_Zapisz", .Text = "Zapisz", .Size = New Size(90, 26), .Location = New Point(282, 6)}
        Button_Anuluj = New Button With {.Name = "Button_Opcje_Anuluj", .Text = "Anuluj", .Size = New Size(90, 26), .Location = New Point(378, 6)}
        _Dol.Controls.Add(Button_Zapisz)
        _Dol.Controls.Add(Button_Anuluj)
        AddHandler Button_Zapisz.Click, Sub() Zapisz()
        AddHandler Button_Anuluj.Click, Sub() Anuluj()

        ' The Fill panel is added first so that docking gives the header and the bottom bar their
        ' edges before the panel takes what is left; added last, it would lie under them.
        Controls.Add(Panel_Parametry)
        Controls.Add(_Dol)
        Controls.Add(_Naglowek)
    End Sub

    ''' <summary>Buduje listę parametrów z ich wartościami z rejestru i pokazuje ekran.</summary>
    Public Sub Pokaz()
        ' Old rows and old dictionary entries are dropped first, so Zapisz writes only the
        ' parameters of this build.
        Panel_Parametry.Controls.Clear()
        Kontrolki.Clear()

        ' Rows start at y = 6 and step by 32, so the third parameter sits at 6 + 64 = 70.
        Dim _y As Integer = 6
        For Each _par In MyApp_Par_Dodatkowe.Lista
            ' A parameter with no stored value shows as "", because Rejestr_Odczytaj returns ""
            ' for a missing name.
            Dim _wartosc As String = Rejestr_Odczytaj(_par.Nazwa, False).ToString
            Dim _etykieta As New Label With {.Text = _par.Nazwa, .Location = New Point(6, _y), .Size = New Size(210, 28), .TextAlign = ContentAlignment.MiddleLeft}
            If _par.Opis <> "" Then _ToolTip.SetToolTip(_etykieta, _par.Opis)

            Dim _kontrolka As Control
            If _par.Typ = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Lista_rozwijalna Then
                Dim _combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
                ' When Lista is Nothing the combo starts empty, and the stored value below becomes
                ' its only item.
                If _par.Lista IsNot Nothing Then _combo.Items.AddRange(_par.Lista)
                ' Zapisana wartość spoza listy trafia na jej początek, aby Zapisz jej nie zgubiło.
                Dim _i As Integer = -1
                For _n As Integer = 0 To _combo.Items.Count - 1
                    ' The comparison ignores case and the first match wins. For example, a stored
                    ' "tak" selects the item "Tak", and Zapisz then writes "Tak" back.
                    If String.Compare(_combo.Items(_n).ToString, _wartosc, True) = 0 Then _i = _n : Exit For
                Next
                If _i = -1 Then
                    _combo.Items.Insert(0, _wartosc)
                    _i = 0
                End If
                ' With DropDownList the combo's Text is the selected item's text, which is what
                ' Zapisz reads.
                _combo.SelectedIndex = _i
                _kontrolka = _combo
            Else
                _kontrolka = New TextBox With {.Text = _wartosc}
            End If
            _kontrolka.Name = _par.Nazwa
            ' The +3 offset places the control inside the 28 px tall label row.
            _kontrolka.Location = New Point(222, _y + 3)
            _kontrolka.Width = 225

            Panel_Parametry.Controls.Add(_etykieta)
            Panel_Parametry.Controls.Add(_kontrolka)
            ' The indexer overwrites rather than throws, so a repeated name keeps only its last
            ' control in the dictionary.
            Kontrolki(_par.Nazwa) = _kontrolka
            _y += 32
        Next

        Visible = True
        BringToFront()
    End Sub

    ''' <summary>Zapisuje wartości wszystkich parametrów do rejestru i ukrywa ekran.</summary>
    Public Sub Zapisz()
        ' Every control's current Text is written, whether it changed or not. For a combo this is
        ' its selected item.
        For Each _para In Kontrolki
            Rejestr_Zapisz(_para.Key, _para.Value.Text, False)
        Next
        Visible = False
    End Sub

    ''' <summary>
    ''' Edits are simply dropped: the controls keep them only until the next Pokaz rebuilds every
    ''' row from the registry.
    ''' </summary>
    Public Sub Anuluj()
        Visible = False
    End Sub

End Class
