Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_FundamentacaoProfessorService

        ''' <summary>Stores the teacher's texts for the student's discipline, with a row in the discipline's sub-measure log for each one changed.</summary>
        Public Shared Sub Save(dados As DadosAlunoDisciplina, fundamentacao As String, estrategias As String, idProfessor As Integer, user As String, ip As String)
            ' Every lookup and write below goes through this one Store.Dados instance, and the
            ' single Store.Save at the end writes what changed in it.
            Dim d = Store.Dados
            ' These seven keys identify one row per student, year, enrolment and discipline group
            ' and type; GetByAlunoDisciplina matches the same keys, so the two must stay in step.
            Dim f = d.FundamentacoesProfessorDL54.FirstOrDefault(Function(x) x.AnoLetivo = dados.AnoLetivo AndAlso x.IdAluno = dados.IdAluno AndAlso
                x.App = dados.AplicacaoOrigem AndAlso x.IdMatricula = dados.IdMatricula AndAlso x.IdDisciplina = dados.Disciplina.Id AndAlso
                x.IdGrupo = dados.Disciplina.IdGrupo AndAlso x.IdTipo = dados.Disciplina.IdTipo)
            ' A new row starts with both texts empty, so a first save only logs the texts actually
            ' filled in.
            If f Is Nothing Then
                f = New FundamentacaoProfessorDL54 With {.Id = Store.NextId(d.FundamentacoesProfessorDL54, Function(x) x.Id), .AnoLetivo = dados.AnoLetivo,
                    .IdAluno = dados.IdAluno, .App = dados.AplicacaoOrigem, .IdMatricula = dados.IdMatricula, .IdTurma = dados.IdTurma,
                    .IdDisciplina = dados.Disciplina.Id, .IdGrupo = dados.Disciplina.IdGrupo, .IdTipo = dados.Disciplina.IdTipo, .Fundamentacao = "", .EstrategiasDificuldades = ""}
                d.FundamentacoesProfessorDL54.Add(f)
            End If
            Dim log = Sub(descricao As String) DL54_AcomodacoesAlunoLogService.Registar(dados.AplicacaoOrigem, dados.IdMatricula, dados.Disciplina,
                                                                                         DL54_AcomodacoesAlunoLogService.TipoAlteracao, descricao, user, ip)
            ' Both sides treat Nothing as "", so changing Nothing to "" logs nothing; the
            ' comparison must run before the assignments below, or the texts would always be
            ' equal.
            If If(f.Fundamentacao, "") <> If(fundamentacao, "") Then log("Razões que levaram à necessidade de medidas: " & fundamentacao)
            If If(f.EstrategiasDificuldades, "") <> If(estrategias, "") Then log("Estratégias utilizadas: " & estrategias)
            f.Fundamentacao = If(fundamentacao, "")
            f.EstrategiasDificuldades = If(estrategias, "")
            ' The teacher and the date are updated on every save, even when neither text changed.
            f.IdProfessor = idProfessor
            f.Data = Now
            Store.Save()
        End Sub

    End Class

End Namespace
