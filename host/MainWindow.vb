Imports Gizmox.WebGUI.Forms
Imports InovarServices.DALDTOs
Imports InovarServices.GLOBAL_

''' <summary>
''' The main window the larger application would show: a header with the user and the school year
''' and, for a teacher, the class and discipline context he has selected; a menu with one entry per
''' top-level screen; and the area where the chosen screen is shown.
''' </summary>
Public Class MainWindow
    Inherits Form

    Public ReadOnly Header As New Panel With {.Dock = DockStyle.Top, .Height = 40}
    Public ReadOnly Menu As New FlowLayoutPanel With {.Dock = DockStyle.Left, .Width = 230, .FlowDirection = System.Windows.Forms.FlowDirection.TopDown}
    Public ReadOnly Content As New Panel With {.Dock = DockStyle.Fill}
    Public ReadOnly LblUser As New Label With {.AutoSize = True, .Location = New Point(8, 12)}
    Public ReadOnly CmbTurma As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(420, 8), .Width = 260, .Visible = False}
    Public ReadOnly CmbDisciplina As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(690, 8), .Width = 260, .Visible = False}

    Private ReadOnly _idProfessor As Integer

    Public Sub New()
        Text = "Gestão Escolar – DL 54"
        Size = New Size(1280, 800)
        Header.Controls.AddRange({LblUser, CmbTurma, CmbDisciplina})
        Controls.Add(Content)
        Controls.Add(Menu)
        Controls.Add(Header)

        AddEntry("DL 54", Sub()
                              Dim ecra As New DL54.UI.DL54_Menu
                              ShowScreen(ecra)
                              ecra.Populate(AddressOf DadosHeaderSession)
                          End Sub)

        Dim session = EnsinoBasico.SessionHelper.GetFromSession()
        Dim ano = InovarDal.Store.Dados.AnosEscolares.First(Function(a) a.Id = session.AnoLectivo.Inteiro)
        LblUser.Text = session.User.Nome & "   |   Ano letivo " & ano.Designacao

        _idProfessor = session.User.IDProfessorInicioSessao
        If session.User.E_Professor() Then
            CmbTurma.DisplayMember = "Nome"
            CmbTurma.DataSource = TurmaService.GetTurmasProfessor(session.AnoLectivo.Inteiro, _idProfessor)
            CmbDisciplina.DisplayMember = "Nome"
            AddHandler CmbTurma.SelectedIndexChanged, Sub() FillDisciplinas()
            FillDisciplinas()
            CmbTurma.Visible = True
            CmbDisciplina.Visible = True
        End If

        AddEntry("Configuração DL 54", Sub()
                                           Dim ecra As New DL54.UI.DL54_MenuConfig
                                           ShowScreen(ecra)
                                           ecra.Populate()
                                       End Sub)

        AddEntry("Submedidas do aluno", Sub() SubMedidasAluno.Mostrar(Me))
    End Sub

    ''' <summary>The class the teacher has selected in the header (Nothing for other users).</summary>
    Public ReadOnly Property Turma As DTOTurmas
        Get
            Return TryCast(CmbTurma.SelectedItem, DTOTurmas)
        End Get
    End Property

    ''' <summary>The discipline the teacher has selected in the header (Nothing for other users).</summary>
    Public ReadOnly Property Disciplina As DTODisciplinaDoProfessor
        Get
            Return TryCast(CmbDisciplina.SelectedItem, DTODisciplinaDoProfessor)
        End Get
    End Property

    Private Sub FillDisciplinas()
        Dim t = Turma
        CmbDisciplina.DataSource = If(t Is Nothing, New List(Of DTODisciplinaDoProfessor), TurmaService.GetDisciplinasProfessor(t.AppItem_, t.PK_Turma, _idProfessor))
    End Sub

    ''' <summary>
    ''' The header's context as the DL 54 list takes it: the user's teacher id, the selected class
    ''' (application and id) and discipline (with its shift and the teacher's shifts); zeros and an
    ''' empty list for what the user has not got.
    ''' </summary>
    Public Function DadosHeaderSession() As DL54.UI.DL54_Menu.DadosHeaderSession
        Dim t = Turma, d = Disciplina
        Return New DL54.UI.DL54_Menu.DadosHeaderSession(_idProfessor,
                                                         If(t Is Nothing, CType(0, InovarMais.Core.Shared.AppItem), t.AppItem_),
                                                         If(t Is Nothing, 0, t.PK_Turma),
                                                         If(d Is Nothing, 0, d.IdDisciplina),
                                                         If(d Is Nothing, 0, d.IdOfertaTurno),
                                                         If(d Is Nothing, New List(Of Integer), d.IDsOfertaTurno.ToList))
    End Function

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
