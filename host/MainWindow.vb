Imports EnsinoBasico.Msg
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Bus
Imports InovarServices.DALDTOs
Imports InovarServices.GLOBAL_

''' <summary>
''' The main window the larger application would show: a header with the user and the school year
''' and, for a teacher, the class and discipline context he has selected; a menu with one entry per
''' top-level screen; and the area where the chosen screen is shown. The header also has a student
''' picker, for the entries other modules would offer on a student: the attachments of the student's
''' DL 54 process and the student's global synthesis. The picker follows the student the module's
''' screens make current (<see cref="AlteraNomeFotoAluno"/> on the bus).
''' </summary>
Public Class MainWindow
    Inherits Form
    Implements IHandle(Of AlteraNomeFotoAluno)

    Public ReadOnly Header As New Panel With {.Dock = DockStyle.Top, .Height = 40}
    Public ReadOnly Menu As New FlowLayoutPanel With {.Dock = DockStyle.Left, .Width = 230, .FlowDirection = System.Windows.Forms.FlowDirection.TopDown}
    Public ReadOnly Content As New Panel With {.Dock = DockStyle.Fill}
    Public ReadOnly LblUser As New Label With {.AutoSize = True, .Location = New Point(8, 12)}
    Public ReadOnly CmbTurma As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(420, 8), .Width = 260, .Visible = False}
    Public ReadOnly CmbDisciplina As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(690, 8), .Width = 260, .Visible = False}
    Public ReadOnly CmbAluno As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(960, 8), .Width = 300}

    Private ReadOnly _idProfessor As Integer
    Private ReadOnly _anoLetivo As Integer

    ''' <summary>The table name the attachments of a DL 54 process are kept under.</summary>
    Public Const TabelaAnexosProcesso As String = "DL54_Processo"

    Public Sub New()
        Text = "Gestão Escolar – DL 54"
        Size = New Size(1280, 800)
        Header.Controls.AddRange({LblUser, CmbTurma, CmbDisciplina, CmbAluno})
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
        _anoLetivo = session.AnoLectivo.Inteiro
        CmbAluno.DisplayMember = "NomeAluno"
        If session.User.E_Professor() Then
            CmbTurma.DisplayMember = "Nome"
            CmbTurma.DataSource = TurmaService.GetTurmasProfessor(session.AnoLectivo.Inteiro, _idProfessor)
            CmbDisciplina.DisplayMember = "Nome"
            AddHandler CmbTurma.SelectedIndexChanged, Sub()
                                                          FillDisciplinas()
                                                          FillAlunos()
                                                      End Sub
            FillDisciplinas()
            CmbTurma.Visible = True
            CmbDisciplina.Visible = True
        End If
        FillAlunos()

        AddEntry("Configuração DL 54", Sub()
                                           Dim ecra As New DL54.UI.DL54_MenuConfig
                                           ShowScreen(ecra)
                                           ecra.Populate()
                                       End Sub)

        AddEntry("Submedidas do aluno", Sub() SubMedidasAluno.Mostrar(Me))

        Dim entradaAnexos As Button = Nothing
        entradaAnexos = AddEntry("Anexos", Sub() AbrirAnexos(entradaAnexos))
        AddHandler CmbAluno.SelectedIndexChanged, Sub() entradaAnexos.Text = "Anexos"
        AddEntry("Síntese global", Sub()
                                       If Aluno Is Nothing Then
                                           EnsinoBasico.MyMsg.W("Escolha um aluno no cabeçalho.")
                                           Return
                                       End If
                                       ShowScreen(New SinteseGlobalPanel(Aluno, _anoLetivo, session.AnoLectivo.Periodo, session.User.Nome))
                                   End Sub)

        AddEntry("Monitorização DL 54", Sub()
                                            Dim ecra As New DL54.UI.DL54_MenuMonitorizacao
                                            ShowScreen(ecra)
                                            ecra.Populate()
                                        End Sub)

        AddEntry("Avaliação de medidas", AddressOf AbrirAvaliacaoMedidas)
        InovarMais.Core.Web.WebSession.Bus.Register(Of AlteraNomeFotoAluno)(Me)
    End Sub

    Public ReadOnly Property Identity As String Implements IHandle(Of AlteraNomeFotoAluno).Identity
        Get
            Return InovarMais.Core.Web.WebSession.Id
        End Get
    End Property

    ''' <summary>The student made current: the picker moves to him when he is among its students (0, or another student, leaves it as it is).</summary>
    Public Sub React(message As AlteraNomeFotoAluno) Implements IHandle(Of AlteraNomeFotoAluno).React
        Dim i = CmbAluno.Items.Cast(Of DTOAlunosDaDisciplinaDoProfessor).ToList.FindIndex(Function(a) a.FK_Aluno = message.IdAluno)
        If i >= 0 Then CmbAluno.SelectedIndex = i
    End Sub

    ''' <summary>
    ''' The evaluation of measures of the header's class and discipline, for the teacher; every
    ''' discipline of the class when he is its director (or an administrator). The class is also
    ''' the report context of its print bar.
    ''' </summary>
    Private Sub AbrirAvaliacaoMedidas()
        Dim t = Turma, d = Disciplina
        If t Is Nothing Then
            EnsinoBasico.MyMsg.W("Para avaliar as medidas, selecione uma turma no cabeçalho.")
            Return
        End If
        Dim session = EnsinoBasico.SessionHelper.GetFromSession()
        Dim turmasDT = If(t.AppItem_ = InovarMais.Core.Shared.AppItem.InovarProfi, session.User.IDsTurmaDirectorTurmaProfissional, session.User.IDsTurmaDirectorTurma)
        Dim isDTOrAdmin = session.User.E_Administrador() OrElse turmasDT.Contains(t.PK_Turma)
        session.Report.FK_Turma = t.PK_Turma
        session.Report.AppItemTurma = t.AppItem_
        Dim ecra As New DL54.UI.DL54_MenuAvaliacao
        ShowScreen(ecra)
        ecra.Populate(t.AppItem_, t.PK_Turma, t.FK_Ano, _idProfessor, False, If(d Is Nothing, 0, d.IdOfertaCurricular), isDTOrAdmin)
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

    ''' <summary>The student picked in the header (Nothing when there is none).</summary>
    Public ReadOnly Property Aluno As DTOAlunosDaDisciplinaDoProfessor
        Get
            Return TryCast(CmbAluno.SelectedItem, DTOAlunosDaDisciplinaDoProfessor)
        End Get
    End Property

    ''' <summary>A teacher picks among the students of the class in the header; other users among every student of the year's classes.</summary>
    Private Sub FillAlunos()
        If _idProfessor > 0 Then
            Dim t = Turma
            CmbAluno.DataSource = If(t Is Nothing, New List(Of DTOAlunosDaDisciplinaDoProfessor), TurmaService.GetAlunosMatriculadosTurma(t.AppItem_, t.PK_Turma))
        Else
            CmbAluno.DataSource = InovarDal.Store.Dados.Turmas.Where(Function(x) x.AnoLetivo = _anoLetivo).
                SelectMany(Function(x) TurmaService.GetAlunosMatriculadosTurma(x.App, x.Id)).ToList
        End If
    End Sub

    ''' <summary>
    ''' The attachments of the active DL 54 process of the picked student, as another module opens
    ''' them; when the window is closed, the entry shows how many the process has.
    ''' </summary>
    Private Sub AbrirAnexos(entrada As Button)
        Dim a = Aluno
        Dim s = If(a Is Nothing, Nothing, DL54.DL54_Service.GetAlunosPropostos_V2(_anoLetivo, Nothing, False).FirstOrDefault(Function(x) x.IdAluno = a.FK_Aluno))
        If s Is Nothing OrElse s.ProcessoAtivo Is Nothing Then
            EnsinoBasico.MyMsg.W("O aluno escolhido não tem processo DL 54 neste ano letivo.")
            Return
        End If
        Dim idProcesso = s.ProcessoAtivo.Id
        Dim session = EnsinoBasico.SessionHelper.GetFromSession()
        Dim f As New DL54.UI.DL54_Anexos
        f.Populate(New InovarMais.Core.Web.GalmelioModule, TabelaAnexosProcesso, idProcesso,
                   Sub(gravado, resultado) entrada.Text = "Anexos (" & DL54.DL54_AnexosService.GetListAnexos(TabelaAnexosProcesso, idProcesso).Count & ")",
                   session.User.Nome, InovarMais.Core.Web.Extensions.UI.General.GetCallerIP(f))
        f.ShowDialog()
    End Sub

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
