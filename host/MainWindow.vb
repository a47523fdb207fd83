Imports Gizmox.WebGUI.Forms

''' <summary>
''' The main window the larger application would show: a header with the user and the school year
''' (and, for a teacher, the class and discipline context), a menu with one entry per top-level
''' screen, and the area where the chosen screen is shown.
''' </summary>
Public Class MainWindow
    Inherits Form

    Public ReadOnly Header As New Panel With {.Dock = DockStyle.Top, .Height = 56}
    Public ReadOnly Menu As New FlowLayoutPanel With {.Dock = DockStyle.Left, .Width = 230, .FlowDirection = System.Windows.Forms.FlowDirection.TopDown}
    Public ReadOnly Content As New Panel With {.Dock = DockStyle.Fill}
    Private ReadOnly _lblUser As New Label With {.AutoSize = True, .Location = New Point(8, 8)}

    Public Sub New()
        Text = "Gestão Escolar – DL 54"
        Size = New Size(1280, 800)
        Header.Controls.Add(_lblUser)
        Controls.Add(Content)
        Controls.Add(Menu)
        Controls.Add(Header)
        Dim session = EnsinoBasico.SessionHelper.GetFromSession()
        _lblUser.Text = session.User.Nome & "   |   Ano letivo " & session.AnoLectivo.Inteiro & "/" & (session.AnoLectivo.Inteiro + 1) Mod 100
    End Sub

    ''' <summary>Adds one menu entry; a click runs the given action.</summary>
    Public Function AddEntry(text As String, onClick As Action) As Button
        Dim b As New Button With {.Text = text, .Width = 215, .Height = 30}
        AddHandler b.Click, Sub() onClick()
        Menu.Controls.Add(b)
        Return b
    End Function

    ''' <summary>Shows a top-level screen in the content area, replacing the one shown before.</summary>
    Public Sub ShowScreen(screen As System.Windows.Forms.Control)
        For Each c As System.Windows.Forms.Control In Content.Controls.Cast(Of System.Windows.Forms.Control).ToList()
            c.Dispose()
        Next
        screen.Dock = DockStyle.Fill
        Content.Controls.Add(screen)
    End Sub

End Class
