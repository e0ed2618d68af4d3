''' <summary>Małe okno z paskiem postępu (marquee) na czas dłuższych operacji.</summary>
Public Class JK_Progress
    Inherits Form

    Public ReadOnly ProgressBar1 As ProgressBar

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Size = New Size(260, 40)
        BackColor = Color.SteelBlue
        Padding = New Padding(8)
        ' The marquee style animates without a value, so callers never report progress to this
        ' bar.
        ProgressBar1 = New ProgressBar With {.Dock = DockStyle.Fill, .Style = ProgressBarStyle.Marquee, .MarqueeAnimationSpeed = 30}
        Controls.Add(ProgressBar1)
    End Sub

    ''' <summary>
    ''' The window appears without taking focus from the form that is working.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

End Class

Public Module module_jk_progres

    ''' <summary>Pokazuje okno postępu na środku formy (bez blokowania).</summary>
    Public Sub JK_Progres_Pokaz_Center_Form(form As Form, progres As JK_Progress)
        ' Integer division centres the window. For a form at Left 100 with Width 800: 100 + (800 -
        ' 260) \ 2 = 370.
        progres.Location = New Point(form.Left + (form.Width - progres.Width) \ 2, form.Top + (form.Height - progres.Height) \ 2)
        progres.TopMost = True
        progres.Show()
        progres.Refresh()
    End Sub

    Public Sub JK_Progres_Ukryj(progres As JK_Progress)
        ' Hide keeps the window object, so the same JK_Progress can be shown again.
        progres.Hide()
    End Sub

End Module
