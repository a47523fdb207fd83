Imports InovarMais.Core.Shared

''' <summary>
''' The host's part of the entry "Submedidas do aluno": for the student picked in the header, in the
''' class and discipline selected there, the module's list of the student's sub-measures per
''' discipline (DL54_AcomodacoesAlunoMatricula), in a window of its own, as another module's screen
''' would show it beside the "DL 54" list.
''' </summary>
Public Module SubMedidasAluno

    ''' <summary>Shows the module's control in its window (Load first), then fills it; a message instead when the header lacks the class, discipline or student.</summary>
    Public Sub Mostrar(janela As MainWindow)
        Dim t = janela.Turma, d = janela.Disciplina, a = janela.Aluno
        If t Is Nothing OrElse d Is Nothing OrElse a Is Nothing Then
            EnsinoBasico.MyMsg.W("Para consultar as submedidas de um aluno, escolha no cabeçalho uma turma, uma disciplina que leciona e o aluno.")
            Return
        End If
        Dim session = EnsinoBasico.SessionHelper.GetFromSession()
        Dim ecra As New DL54.UI.DL54_AcomodacoesAlunoMatricula With {.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill}
        Dim janelaPropria As New Gizmox.WebGUI.Forms.Form With {.Text = "Submedidas do aluno – " & a.NomeAluno & " – " & d.Nome, .Size = New Size(900, 500)}
        janelaPropria.Controls.Add(ecra)
        janelaPropria.Show()
        Dim disciplina As New DL54.DL54_Disciplina With {.Id = d.IdDisciplina, .IdGrupo = d.IdGrupo, .IdTipo = d.IdTipo}
        Dim dados As New DL54.DadosAlunoDisciplina(a.FK_Aluno, session.AnoLectivo.Inteiro, t.PK_Turma, t.AppItem_, a.IDMatricula, disciplina) With {.NomeDisciplina = d.Nome}
        Dim idsTurmaDT = If(t.AppItem_ = AppItem.InovarProfi, session.User.IDsTurmaDirectorTurmaProfissional, session.User.IDsTurmaDirectorTurma)
        ecra.Populate(False, session.User.IDProfessorInicioSessao, dados, session.User.E_Administrador(), idsTurmaDT.Contains(t.PK_Turma))
    End Sub

End Module
