''' <summary>
''' Okno dziennika komunikatów. Pierwsze utworzone okno rejestruje się w Module_Form_Status
''' i do niego trafiają wszystkie komunikaty. "#C" to błąd (czerwony), "#P" pominięty plik (szary).
''' </summary>
Public Class JK_Form_Status
    Inherits Form

    Public ReadOnly Lista As ListView

    Public Sub New()
        Text = "Status"
        Size = New Size(640, 360)
        StartPosition = FormStartPosition.Manual
        Location = New Point(40, 40)
        ShowInTaskbar = False

        Lista = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True,
            .HeaderStyle = ColumnHeaderStyle.None, .ShowItemToolTips = True}
        Lista.Columns.Add("Opis", 600)
        Controls.Add(Lista)

        If _Form_Status Is Nothing Then _Form_Status = Me
    End Sub

    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>Zamknięcie przez użytkownika tylko ukrywa okno.</summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        If Lista IsNot Nothing AndAlso Lista.Columns.Count > 0 Then Lista.Columns(0).Width = Lista.ClientSize.Width - 4
    End Sub

    ''' <summary>Dopisuje komunikat; przedrostek "#C" / "#P" zamienia na kolor.</summary>
    Public Sub Dodaj(opis As String)
        Dim _kolor As Color = Color.Black
        If opis.StartsWith("#C") Then
            _kolor = Color.Red
            opis = opis.Substring(2)
        ElseIf opis.StartsWith("#P") Then
            _kolor = Color.Gray
            opis = opis.Substring(2)
        End If
        ' Wiersz listy ma jedną linię, więc przejścia do nowej linii stają się spacjami.
        opis = opis.Replace(vbCrLf & vbCrLf, " ").Replace(vbCrLf, " ").Replace(vbLf, " ")
        Dim _wiersz As New ListViewItem(opis) With {.ForeColor = _kolor, .ToolTipText = opis}
        Lista.Items.Add(_wiersz)
        _wiersz.EnsureVisible()
    End Sub

End Class

Public Module Module_Form_Status

    ''' <summary>Okno, do którego trafiają komunikaty (pierwsze utworzone JK_Form_Status).</summary>
    Public _Form_Status As JK_Form_Status

    ''' <summary>Dopisuje komunikat do okna statusu i pokazuje je.</summary>
    Public Sub Form_Status_Dodaj_Opis(opis As String, b1 As Boolean, s As String, b2 As Boolean, b3 As Boolean)
        If _Form_Status Is Nothing Then _Form_Status = New JK_Form_Status
        _Form_Status.Dodaj(opis)
        If Not _Form_Status.Visible Then _Form_Status.Show()
        _Form_Status.Lista.Update()
    End Sub

End Module
