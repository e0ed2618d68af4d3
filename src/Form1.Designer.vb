<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.Button_Wczytaj = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox_Kompresja = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Waga = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Wymiary = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_JedenWymiar = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ObaWymiary = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NumericUpDown_Szerokosc = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Wysokosc = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_WielkoscwBajtach = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox_Automatycznie_KompresujZdjecia = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown_Postep_Kompresji = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TextBox_typ_Plikow = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RadioButton_KodTowaru = New System.Windows.Forms.RadioButton()
        Me.RadioButton_EAN = New System.Windows.Forms.RadioButton()
        Me.RadioButton_NrKatalogowy = New System.Windows.Forms.RadioButton()
        Me.RadioButton_BezMapowania = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Z_Mapowaniem = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_KodDostawcy = New System.Windows.Forms.RadioButton()
        Me.GroupBox_BezMapowania = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox_Przedrostek_Nazy_Pliku = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.RadioButton_PoFolderach = New System.Windows.Forms.RadioButton()
        Me.ComboBox_Atrybut = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_Mapowanie_Link = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RadioButton_ObaWymiaryDocelowe = New System.Windows.Forms.RadioButton()
        Me.RadioButton_JedenWymiarDocelowe = New System.Windows.Forms.RadioButton()
        Me.GroupBox_Kompresja.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDown_Szerokosc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Wysokosc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown_WielkoscwBajtach, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Postep_Kompresji, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox_BezMapowania.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.Location = New System.Drawing.Point(154, 189)
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(15, 428)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(319, 58)
        Me.Button_Zapisz.TabIndex = 84
        Me.Button_Zapisz.Text = "Rozpocznij import"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Button_Wczytaj
        '
        Me.Button_Wczytaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Wczytaj.BackgroundImage = CType(resources.GetObject("Button_Wczytaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wczytaj.Image = CType(resources.GetObject("Button_Wczytaj.Image"), System.Drawing.Image)
        Me.Button_Wczytaj.Location = New System.Drawing.Point(15, 364)
        Me.Button_Wczytaj.Name = "Button_Wczytaj"
        Me.Button_Wczytaj.Size = New System.Drawing.Size(319, 58)
        Me.Button_Wczytaj.TabIndex = 85
        Me.Button_Wczytaj.Text = "Wskaż folder"
        Me.Button_Wczytaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(8, 27)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(148, 19)
        Me.TextBox2.TabIndex = 91
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(5, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 13)
        Me.Label2.TabIndex = 90
        Me.Label2.Text = "Przedrostek kodu towarowego"
        '
        'GroupBox_Kompresja
        '
        Me.GroupBox_Kompresja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Kompresja.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_Kompresja.Controls.Add(Me.RadioButton_Waga)
        Me.GroupBox_Kompresja.Controls.Add(Me.RadioButton_Wymiary)
        Me.GroupBox_Kompresja.Controls.Add(Me.GroupBox4)
        Me.GroupBox_Kompresja.Controls.Add(Me.GroupBox2)
        Me.GroupBox_Kompresja.Controls.Add(Me.CheckBox_Automatycznie_KompresujZdjecia)
        Me.GroupBox_Kompresja.Controls.Add(Me.NumericUpDown_Postep_Kompresji)
        Me.GroupBox_Kompresja.Controls.Add(Me.Label3)
        Me.GroupBox_Kompresja.Location = New System.Drawing.Point(340, 35)
        Me.GroupBox_Kompresja.Name = "GroupBox_Kompresja"
        Me.GroupBox_Kompresja.Size = New System.Drawing.Size(304, 451)
        Me.GroupBox_Kompresja.TabIndex = 93
        Me.GroupBox_Kompresja.TabStop = False
        Me.GroupBox_Kompresja.Text = "Kompresja zdjęć"
        '
        'RadioButton_Waga
        '
        Me.RadioButton_Waga.AutoSize = True
        Me.RadioButton_Waga.Location = New System.Drawing.Point(19, 272)
        Me.RadioButton_Waga.Name = "RadioButton_Waga"
        Me.RadioButton_Waga.Size = New System.Drawing.Size(114, 17)
        Me.RadioButton_Waga.TabIndex = 103
        Me.RadioButton_Waga.Text = "Kompresja do wagi"
        Me.RadioButton_Waga.UseVisualStyleBackColor = True
        '
        'RadioButton_Wymiary
        '
        Me.RadioButton_Wymiary.AutoSize = True
        Me.RadioButton_Wymiary.Checked = True
        Me.RadioButton_Wymiary.Location = New System.Drawing.Point(19, 59)
        Me.RadioButton_Wymiary.Name = "RadioButton_Wymiary"
        Me.RadioButton_Wymiary.Size = New System.Drawing.Size(138, 17)
        Me.RadioButton_Wymiary.TabIndex = 102
        Me.RadioButton_Wymiary.TabStop = True
        Me.RadioButton_Wymiary.Text = "Kompresja do wymiarów"
        Me.RadioButton_Wymiary.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_Szerokosc)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_Wysokosc)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 61)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(292, 205)
        Me.GroupBox4.TabIndex = 98
        Me.GroupBox4.TabStop = False
        '
        'RadioButton_JedenWymiar
        '
        Me.RadioButton_JedenWymiar.AutoSize = True
        Me.RadioButton_JedenWymiar.Location = New System.Drawing.Point(163, 19)
        Me.RadioButton_JedenWymiar.Name = "RadioButton_JedenWymiar"
        Me.RadioButton_JedenWymiar.Size = New System.Drawing.Size(111, 17)
        Me.RadioButton_JedenWymiar.TabIndex = 101
        Me.RadioButton_JedenWymiar.Text = "Jeden z wymiarów"
        Me.RadioButton_JedenWymiar.UseVisualStyleBackColor = True
        '
        'RadioButton_ObaWymiary
        '
        Me.RadioButton_ObaWymiary.AutoSize = True
        Me.RadioButton_ObaWymiary.Checked = True
        Me.RadioButton_ObaWymiary.Location = New System.Drawing.Point(23, 19)
        Me.RadioButton_ObaWymiary.Name = "RadioButton_ObaWymiary"
        Me.RadioButton_ObaWymiary.Size = New System.Drawing.Size(85, 17)
        Me.RadioButton_ObaWymiary.TabIndex = 100
        Me.RadioButton_ObaWymiary.TabStop = True
        Me.RadioButton_ObaWymiary.Text = "Oba wymiary"
        Me.RadioButton_ObaWymiary.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(13, 117)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(137, 13)
        Me.Label8.TabIndex = 99
        Me.Label8.Text = "oczekiwana Max wysokość"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(13, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(141, 13)
        Me.Label7.TabIndex = 98
        Me.Label7.Text = "oczekiwana Max szerokość "
        '
        'NumericUpDown_Szerokosc
        '
        Me.NumericUpDown_Szerokosc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown_Szerokosc.Location = New System.Drawing.Point(188, 96)
        Me.NumericUpDown_Szerokosc.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Szerokosc.Name = "NumericUpDown_Szerokosc"
        Me.NumericUpDown_Szerokosc.Size = New System.Drawing.Size(73, 16)
        Me.NumericUpDown_Szerokosc.TabIndex = 97
        Me.NumericUpDown_Szerokosc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Szerokosc.Value = New Decimal(New Integer() {190000, 0, 0, 0})
        '
        'NumericUpDown_Wysokosc
        '
        Me.NumericUpDown_Wysokosc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown_Wysokosc.Location = New System.Drawing.Point(188, 118)
        Me.NumericUpDown_Wysokosc.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_Wysokosc.Name = "NumericUpDown_Wysokosc"
        Me.NumericUpDown_Wysokosc.Size = New System.Drawing.Size(73, 16)
        Me.NumericUpDown_Wysokosc.TabIndex = 95
        Me.NumericUpDown_Wysokosc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Wysokosc.Value = New Decimal(New Integer() {190000, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(6, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(280, 13)
        Me.Label4.TabIndex = 96
        Me.Label4.Text = "Kompresuj zdjęcia o rozmiarze większym niż (w pikselach):"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.NumericUpDown_WielkoscwBajtach)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 274)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 67)
        Me.GroupBox2.TabIndex = 97
        Me.GroupBox2.TabStop = False
        '
        'NumericUpDown_WielkoscwBajtach
        '
        Me.NumericUpDown_WielkoscwBajtach.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown_WielkoscwBajtach.Location = New System.Drawing.Point(188, 30)
        Me.NumericUpDown_WielkoscwBajtach.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.NumericUpDown_WielkoscwBajtach.Name = "NumericUpDown_WielkoscwBajtach"
        Me.NumericUpDown_WielkoscwBajtach.Size = New System.Drawing.Size(73, 16)
        Me.NumericUpDown_WielkoscwBajtach.TabIndex = 0
        Me.NumericUpDown_WielkoscwBajtach.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_WielkoscwBajtach.Value = New Decimal(New Integer() {190000, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 37)
        Me.Label1.TabIndex = 94
        Me.Label1.Text = "Kompresuj zdjęcia o wadze większej niż (w Bajtach):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox_Automatycznie_KompresujZdjecia
        '
        Me.CheckBox_Automatycznie_KompresujZdjecia.AutoSize = True
        Me.CheckBox_Automatycznie_KompresujZdjecia.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Automatycznie_KompresujZdjecia.Checked = True
        Me.CheckBox_Automatycznie_KompresujZdjecia.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Automatycznie_KompresujZdjecia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox_Automatycznie_KompresujZdjecia.Location = New System.Drawing.Point(22, 32)
        Me.CheckBox_Automatycznie_KompresujZdjecia.Name = "CheckBox_Automatycznie_KompresujZdjecia"
        Me.CheckBox_Automatycznie_KompresujZdjecia.Size = New System.Drawing.Size(179, 17)
        Me.CheckBox_Automatycznie_KompresujZdjecia.TabIndex = 94
        Me.CheckBox_Automatycznie_KompresujZdjecia.Text = "Automatycznie kompresuj zdjęcia"
        Me.CheckBox_Automatycznie_KompresujZdjecia.UseVisualStyleBackColor = False
        '
        'NumericUpDown_Postep_Kompresji
        '
        Me.NumericUpDown_Postep_Kompresji.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NumericUpDown_Postep_Kompresji.Location = New System.Drawing.Point(194, 399)
        Me.NumericUpDown_Postep_Kompresji.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_Postep_Kompresji.Name = "NumericUpDown_Postep_Kompresji"
        Me.NumericUpDown_Postep_Kompresji.Size = New System.Drawing.Size(73, 16)
        Me.NumericUpDown_Postep_Kompresji.TabIndex = 96
        Me.NumericUpDown_Postep_Kompresji.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Postep_Kompresji.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(19, 351)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(248, 44)
        Me.Label3.TabIndex = 95
        Me.Label3.Text = "Zmniejszaj skokowo o procent (mniejsza wartość to dokładniejsza kompresja ale dłuższy czas wykonania) - możliwy zakres to od 1% do 100%"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'TextBox_typ_Plikow
        '
        Me.TextBox_typ_Plikow.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_typ_Plikow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_typ_Plikow.Location = New System.Drawing.Point(8, 67)
        Me.TextBox_typ_Plikow.Name = "TextBox_typ_Plikow"
        Me.TextBox_typ_Plikow.Size = New System.Drawing.Size(148, 19)
        Me.TextBox_typ_Plikow.TabIndex = 97
        Me.TextBox_typ_Plikow.Text = "jpg"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(5, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 96
        Me.Label5.Text = "Typ plików do importu"
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(162, 67)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(147, 19)
        Me.TextBox4.TabIndex = 99
        Me.TextBox4.Text = "_"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(162, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(147, 29)
        Me.Label6.TabIndex = 98
        Me.Label6.Text = "Kod towarowy kończy się" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "kropką lub znakiem:"
        '
        'RadioButton_KodTowaru
        '
        Me.RadioButton_KodTowaru.AutoSize = True
        Me.RadioButton_KodTowaru.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_KodTowaru.Checked = True
        Me.RadioButton_KodTowaru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_KodTowaru.Location = New System.Drawing.Point(5, 14)
        Me.RadioButton_KodTowaru.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RadioButton_KodTowaru.Name = "RadioButton_KodTowaru"
        Me.RadioButton_KodTowaru.Size = New System.Drawing.Size(78, 17)
        Me.RadioButton_KodTowaru.TabIndex = 100
        Me.RadioButton_KodTowaru.TabStop = True
        Me.RadioButton_KodTowaru.Text = "Kod towaru"
        Me.RadioButton_KodTowaru.UseVisualStyleBackColor = False
        '
        'RadioButton_EAN
        '
        Me.RadioButton_EAN.AutoSize = True
        Me.RadioButton_EAN.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_EAN.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_EAN.Location = New System.Drawing.Point(83, 14)
        Me.RadioButton_EAN.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RadioButton_EAN.Name = "RadioButton_EAN"
        Me.RadioButton_EAN.Size = New System.Drawing.Size(46, 17)
        Me.RadioButton_EAN.TabIndex = 102
        Me.RadioButton_EAN.Text = "EAN"
        Me.RadioButton_EAN.UseVisualStyleBackColor = False
        '
        'RadioButton_NrKatalogowy
        '
        Me.RadioButton_NrKatalogowy.AutoSize = True
        Me.RadioButton_NrKatalogowy.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_NrKatalogowy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_NrKatalogowy.Location = New System.Drawing.Point(129, 14)
        Me.RadioButton_NrKatalogowy.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RadioButton_NrKatalogowy.Name = "RadioButton_NrKatalogowy"
        Me.RadioButton_NrKatalogowy.Size = New System.Drawing.Size(92, 17)
        Me.RadioButton_NrKatalogowy.TabIndex = 103
        Me.RadioButton_NrKatalogowy.Text = "Nr katalogowy"
        Me.RadioButton_NrKatalogowy.UseVisualStyleBackColor = False
        '
        'RadioButton_BezMapowania
        '
        Me.RadioButton_BezMapowania.AutoSize = True
        Me.RadioButton_BezMapowania.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_BezMapowania.Checked = True
        Me.RadioButton_BezMapowania.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_BezMapowania.Location = New System.Drawing.Point(8, 19)
        Me.RadioButton_BezMapowania.Name = "RadioButton_BezMapowania"
        Me.RadioButton_BezMapowania.Size = New System.Drawing.Size(154, 17)
        Me.RadioButton_BezMapowania.TabIndex = 105
        Me.RadioButton_BezMapowania.TabStop = True
        Me.RadioButton_BezMapowania.Text = "import bez pliku mapowania"
        Me.RadioButton_BezMapowania.UseVisualStyleBackColor = False
        '
        'RadioButton_Z_Mapowaniem
        '
        Me.RadioButton_Z_Mapowaniem.AutoSize = True
        Me.RadioButton_Z_Mapowaniem.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Z_Mapowaniem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_Z_Mapowaniem.Location = New System.Drawing.Point(184, 19)
        Me.RadioButton_Z_Mapowaniem.Name = "RadioButton_Z_Mapowaniem"
        Me.RadioButton_Z_Mapowaniem.Size = New System.Drawing.Size(125, 17)
        Me.RadioButton_Z_Mapowaniem.TabIndex = 106
        Me.RadioButton_Z_Mapowaniem.Text = "import z mapowaniem"
        Me.RadioButton_Z_Mapowaniem.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.RadioButton_KodDostawcy)
        Me.GroupBox3.Controls.Add(Me.RadioButton_KodTowaru)
        Me.GroupBox3.Controls.Add(Me.RadioButton_EAN)
        Me.GroupBox3.Controls.Add(Me.RadioButton_NrKatalogowy)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 323)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(319, 35)
        Me.GroupBox3.TabIndex = 105
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dopasowanie po:"
        '
        'RadioButton_KodDostawcy
        '
        Me.RadioButton_KodDostawcy.AutoSize = True
        Me.RadioButton_KodDostawcy.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_KodDostawcy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_KodDostawcy.Location = New System.Drawing.Point(221, 14)
        Me.RadioButton_KodDostawcy.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.RadioButton_KodDostawcy.Name = "RadioButton_KodDostawcy"
        Me.RadioButton_KodDostawcy.Size = New System.Drawing.Size(91, 17)
        Me.RadioButton_KodDostawcy.TabIndex = 104
        Me.RadioButton_KodDostawcy.Text = "Kod dostawcy"
        Me.RadioButton_KodDostawcy.UseVisualStyleBackColor = False
        '
        'GroupBox_BezMapowania
        '
        Me.GroupBox_BezMapowania.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_BezMapowania.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_BezMapowania.Controls.Add(Me.Label10)
        Me.GroupBox_BezMapowania.Controls.Add(Me.TextBox_Przedrostek_Nazy_Pliku)
        Me.GroupBox_BezMapowania.Controls.Add(Me.Label2)
        Me.GroupBox_BezMapowania.Controls.Add(Me.TextBox2)
        Me.GroupBox_BezMapowania.Controls.Add(Me.Label5)
        Me.GroupBox_BezMapowania.Controls.Add(Me.TextBox4)
        Me.GroupBox_BezMapowania.Controls.Add(Me.TextBox_typ_Plikow)
        Me.GroupBox_BezMapowania.Controls.Add(Me.Label6)
        Me.GroupBox_BezMapowania.Location = New System.Drawing.Point(15, 160)
        Me.GroupBox_BezMapowania.Name = "GroupBox_BezMapowania"
        Me.GroupBox_BezMapowania.Size = New System.Drawing.Size(319, 157)
        Me.GroupBox_BezMapowania.TabIndex = 106
        Me.GroupBox_BezMapowania.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(6, 96)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(166, 13)
        Me.Label10.TabIndex = 100
        Me.Label10.Text = "Dodaj przedrostek do nazwy pliku"
        '
        'TextBox_Przedrostek_Nazy_Pliku
        '
        Me.TextBox_Przedrostek_Nazy_Pliku.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Przedrostek_Nazy_Pliku.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox_Przedrostek_Nazy_Pliku.Location = New System.Drawing.Point(8, 113)
        Me.TextBox_Przedrostek_Nazy_Pliku.Name = "TextBox_Przedrostek_Nazy_Pliku"
        Me.TextBox_Przedrostek_Nazy_Pliku.Size = New System.Drawing.Size(148, 19)
        Me.TextBox_Przedrostek_Nazy_Pliku.TabIndex = 101
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'RadioButton_PoFolderach
        '
        Me.RadioButton_PoFolderach.AutoSize = True
        Me.RadioButton_PoFolderach.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_PoFolderach.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_PoFolderach.Location = New System.Drawing.Point(8, 42)
        Me.RadioButton_PoFolderach.Name = "RadioButton_PoFolderach"
        Me.RadioButton_PoFolderach.Size = New System.Drawing.Size(209, 17)
        Me.RadioButton_PoFolderach.TabIndex = 107
        Me.RadioButton_PoFolderach.Text = "import zdjęć zawartych w sub-folderach"
        Me.RadioButton_PoFolderach.UseVisualStyleBackColor = False
        '
        'ComboBox_Atrybut
        '
        Me.ComboBox_Atrybut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_Atrybut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox_Atrybut.FormattingEnabled = True
        Me.ComboBox_Atrybut.Location = New System.Drawing.Point(78, 135)
        Me.ComboBox_Atrybut.Name = "ComboBox_Atrybut"
        Me.ComboBox_Atrybut.Size = New System.Drawing.Size(246, 21)
        Me.ComboBox_Atrybut.TabIndex = 108
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(20, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 21)
        Me.Label9.TabIndex = 95
        Me.Label9.Text = "Atrybut"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.RadioButton_Mapowanie_Link)
        Me.GroupBox1.Controls.Add(Me.RadioButton_BezMapowania)
        Me.GroupBox1.Controls.Add(Me.RadioButton_Z_Mapowaniem)
        Me.GroupBox1.Controls.Add(Me.RadioButton_PoFolderach)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(319, 90)
        Me.GroupBox1.TabIndex = 109
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Rodzaj importu"
        '
        'RadioButton_Mapowanie_Link
        '
        Me.RadioButton_Mapowanie_Link.AutoSize = True
        Me.RadioButton_Mapowanie_Link.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Mapowanie_Link.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton_Mapowanie_Link.Location = New System.Drawing.Point(8, 65)
        Me.RadioButton_Mapowanie_Link.Name = "RadioButton_Mapowanie_Link"
        Me.RadioButton_Mapowanie_Link.Size = New System.Drawing.Size(232, 17)
        Me.RadioButton_Mapowanie_Link.TabIndex = 108
        Me.RadioButton_Mapowanie_Link.Text = "import z mapowaniem + pobranie foto z linku"
        Me.RadioButton_Mapowanie_Link.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButton_ObaWymiary)
        Me.GroupBox5.Controls.Add(Me.RadioButton_JedenWymiar)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 44)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(280, 41)
        Me.GroupBox5.TabIndex = 102
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Wybór plików > Max"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RadioButton_ObaWymiaryDocelowe)
        Me.GroupBox6.Controls.Add(Me.RadioButton_JedenWymiarDocelowe)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 147)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(280, 47)
        Me.GroupBox6.TabIndex = 103
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Docelowe wymiary <= Max"
        '
        'RadioButton_ObaWymiaryDocelowe
        '
        Me.RadioButton_ObaWymiaryDocelowe.AutoSize = True
        Me.RadioButton_ObaWymiaryDocelowe.Checked = True
        Me.RadioButton_ObaWymiaryDocelowe.Location = New System.Drawing.Point(23, 19)
        Me.RadioButton_ObaWymiaryDocelowe.Name = "RadioButton_ObaWymiaryDocelowe"
        Me.RadioButton_ObaWymiaryDocelowe.Size = New System.Drawing.Size(85, 17)
        Me.RadioButton_ObaWymiaryDocelowe.TabIndex = 102
        Me.RadioButton_ObaWymiaryDocelowe.TabStop = True
        Me.RadioButton_ObaWymiaryDocelowe.Text = "Oba wymiary"
        Me.RadioButton_ObaWymiaryDocelowe.UseVisualStyleBackColor = True
        '
        'RadioButton_JedenWymiarDocelowe
        '
        Me.RadioButton_JedenWymiarDocelowe.AutoSize = True
        Me.RadioButton_JedenWymiarDocelowe.Location = New System.Drawing.Point(163, 19)
        Me.RadioButton_JedenWymiarDocelowe.Name = "RadioButton_JedenWymiarDocelowe"
        Me.RadioButton_JedenWymiarDocelowe.Size = New System.Drawing.Size(111, 17)
        Me.RadioButton_JedenWymiarDocelowe.TabIndex = 103
        Me.RadioButton_JedenWymiarDocelowe.Text = "Jeden z wymiarów"
        Me.RadioButton_JedenWymiarDocelowe.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 526)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.ComboBox_Atrybut)
        Me.Controls.Add(Me.GroupBox_BezMapowania)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox_Kompresja)
        Me.Controls.Add(Me.Button_Wczytaj)
        Me.Controls.Add(Me.Button_Zapisz)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "JK_Opt_Importer_Foto"
        Me.Controls.SetChildIndex(Me.Button_Zapisz, 0)
        Me.Controls.SetChildIndex(Me.Button_Wczytaj, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_Kompresja, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox_BezMapowania, 0)
        Me.Controls.SetChildIndex(Me.ComboBox_Atrybut, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox_Kompresja.ResumeLayout(False)
        Me.GroupBox_Kompresja.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDown_Szerokosc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Wysokosc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.NumericUpDown_WielkoscwBajtach, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Postep_Kompresji, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox_BezMapowania.ResumeLayout(False)
        Me.GroupBox_BezMapowania.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
  Public WithEvents Button_Zapisz As System.Windows.Forms.Button
  Public WithEvents Button_Wczytaj As System.Windows.Forms.Button
  Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents GroupBox_Kompresja As System.Windows.Forms.GroupBox
  Friend WithEvents CheckBox_Automatycznie_KompresujZdjecia As System.Windows.Forms.CheckBox
  Friend WithEvents NumericUpDown_Postep_Kompresji As System.Windows.Forms.NumericUpDown
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents NumericUpDown_WielkoscwBajtach As System.Windows.Forms.NumericUpDown
  Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
  Friend WithEvents TextBox_typ_Plikow As System.Windows.Forms.TextBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents RadioButton_KodTowaru As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_EAN As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_NrKatalogowy As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_Z_Mapowaniem As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_BezMapowania As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents GroupBox_BezMapowania As System.Windows.Forms.GroupBox
  Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
  Friend WithEvents RadioButton_PoFolderach As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_KodDostawcy As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_Waga As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_Wymiary As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
  Friend WithEvents RadioButton_JedenWymiar As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_ObaWymiary As System.Windows.Forms.RadioButton
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents NumericUpDown_Szerokosc As System.Windows.Forms.NumericUpDown
  Friend WithEvents NumericUpDown_Wysokosc As System.Windows.Forms.NumericUpDown
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents ComboBox_Atrybut As System.Windows.Forms.ComboBox
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents RadioButton_Mapowanie_Link As System.Windows.Forms.RadioButton
  Friend WithEvents Label10 As System.Windows.Forms.Label
  Friend WithEvents TextBox_Przedrostek_Nazy_Pliku As System.Windows.Forms.TextBox
  Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
  Friend WithEvents RadioButton_ObaWymiaryDocelowe As System.Windows.Forms.RadioButton
  Friend WithEvents RadioButton_JedenWymiarDocelowe As System.Windows.Forms.RadioButton
  Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
End Class
