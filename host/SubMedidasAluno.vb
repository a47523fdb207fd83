Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Shared
Imports InovarServices.DALDTOs
Imports InovarServices.GLOBAL_

''' <summary>
''' The host's part of the entry "Submedidas do aluno": for the class and discipline selected in the
''' header, a picker of the students enrolled in the class and, for the student picked, the module's
''' list of the student's sub-measures per discipline (DL54_AcomodacoesAlunoMatricula).
''' </summary>
Public Class SubMedidasAluno
    Inherits Panel

    Public ReadOnly CmbAluno As New ComboBox With {.Name = "cmbAluno", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(60, 8), .Width = 360}
    Private ReadOnly _area As New Panel With {.Dock = DockStyle.Fill}
    Private ReadOnly _turma As DTOTurmas
    Private ReadOnly _disciplina As DTODisciplinaDoProfessor

    ''' <summary>Shows the entry's screen in the window; a message instead when the header has no class and discipline.</summary>
    Public Shared Sub Mostrar(janela As MainWindow)
        If janela.Turma Is Nothing OrElse janela.Disciplina Is Nothing Then
            EnsinoBasico.MyMsg.W("Para consultar as submedidas de um aluno, escolha no cabeçalho uma turma e uma disciplina que leciona.")
            Return
        End If
        janela.ShowScreen(New SubMedidasAluno(janela.Turma, janela.Disciplina))
    End Sub

    Public Sub New(turma As DTOTurmas, disciplina As DTODisciplinaDoProfessor)
        _turma = turma
        _disciplina = disciplina
        Dim topo As New Panel With {.Dock = DockStyle.Top, .Height = 40}
        topo.Controls.Add(New Label With {.Text = "Aluno:", .AutoSize = True, .Location = New Point(8, 12)})
        topo.Controls.Add(CmbAluno)
        Controls.Add(_area)
        Controls.Add(topo)
        For Each a In TurmaService.GetAlunosMatriculadosTurma(turma.AppItem_, turma.PK_Turma)
            CmbAluno.Items.Add(New Opcao(a))
        Next
        AddHandler CmbAluno.SelectedIndexChanged, Sub() MostrarAluno()
    End Sub

    ''' <summary>Adds the module's control for the student picked (Load first), then fills it.</summary>
    Private Sub MostrarAluno()
        For Each c As System.Windows.Forms.Control In _area.Controls.Cast(Of System.Windows.Forms.Control).ToList()
            c.Dispose()
        Next
        Dim opcao = TryCast(CmbAluno.SelectedItem, Opcao)
        If opcao Is Nothing Then Return
        Dim a = opcao.Aluno
        Dim session = EnsinoBasico.SessionHelper.GetFromSession()
        Dim ecra As New DL54.UI.DL54_AcomodacoesAlunoMatricula With {.Dock = DockStyle.Fill}
        _area.Controls.Add(ecra)
        Dim disciplina As New DL54.DL54_Disciplina With {.Id = _disciplina.IdDisciplina, .IdGrupo = _disciplina.IdGrupo, .IdTipo = _disciplina.IdTipo}
        Dim dados As New DL54.DadosAlunoDisciplina(a.FK_Aluno, session.AnoLectivo.Inteiro, _turma.PK_Turma, _turma.AppItem_, a.IDMatricula, disciplina) With {.NomeDisciplina = _disciplina.Nome}
        Dim idsTurmaDT = If(_turma.AppItem_ = AppItem.InovarProfi, session.User.IDsTurmaDirectorTurmaProfissional, session.User.IDsTurmaDirectorTurma)
        ecra.Populate(False, session.User.IDProfessorInicioSessao, dados, session.User.E_Administrador(), idsTurmaDT.Contains(_turma.PK_Turma))
    End Sub

    ''' <summary>A student of the picker, shown as "number - name".</summary>
    Private Class Opcao
        Public ReadOnly Aluno As DTOAlunosDaDisciplinaDoProfessor

        Public Sub New(aluno As DTOAlunosDaDisciplinaDoProfessor)
            Me.Aluno = aluno
        End Sub

        Public Overrides Function ToString() As String
            Return Aluno.NumOrdem & " - " & Aluno.NomeAluno
        End Function
    End Class

End Class
