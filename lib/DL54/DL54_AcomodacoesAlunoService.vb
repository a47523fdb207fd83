Imports InovarDal

Namespace DL54

    ''' <summary>The students' sub-measures ("acomodações") per discipline.</summary>
    Partial Public Class DL54_AcomodacoesAlunoService

        ''' <summary>The disciplines (of every enrolment of the year) in which the student has sub-measures, with their measures.</summary>
        Public Shared Function GetDisciplinasAlunoComAcomodacoesAnoLetivo(anoLetivo As Integer, idAluno As Integer) As List(Of DL54_AlunoAcomodacoesDisciplina)
            Dim d = Store.Dados
            Return d.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdAluno = idAluno).
                GroupBy(Function(x) Tuple.Create(x.App, x.IdMatricula, x.IdTurma, x.IdDisciplina, x.IdGrupo, x.IdTipo)).
                Select(Function(g)
                           Dim k = g.Key
                           Dim disciplina = d.Disciplinas.FirstOrDefault(Function(x) x.Id = k.Item4)
                           Dim ultima = g.OrderByDescending(Function(x) x.Data).First
                           Dim docente = d.Docentes.FirstOrDefault(Function(x) x.Id = ultima.IdProfessor)
                           Return New DL54_AlunoAcomodacoesDisciplina With {
                               .DadosAlunoEDisciplina = New DadosAlunoDisciplina(idAluno, anoLetivo, k.Item3, k.Item1, k.Item2,
                                   New DL54_Disciplina With {.Id = k.Item4, .IdGrupo = k.Item5, .IdTipo = k.Item6}) With {
                                   .NomeDisciplina = If(disciplina Is Nothing, "", disciplina.Nome)},
                               .IdsMedidas = g.Select(Function(x) d.MedidasDL54.Where(Function(m) m.Id = x.IdSubMedida).Select(Function(m) m.IdMedidaParent).FirstOrDefault).
                                   Where(Function(id) id > 0).Distinct.ToList,
                               .DataPrimeiraSinalizacao = g.Min(Function(x) x.Data),
                               .DataUltimaAlteracao = ultima.Data,
                               .Professor = If(docente Is Nothing, "", EnsinoBasico.UserNameCache.GetUserFullName(docente.IdUtilizador))}
                       End Function).ToList
        End Function

    End Class

End Namespace
