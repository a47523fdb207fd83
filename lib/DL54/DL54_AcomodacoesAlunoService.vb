Imports InovarDal

Namespace DL54

    ''' <summary>The students' sub-measures ("acomodações") per discipline.</summary>
    Partial Public Class DL54_AcomodacoesAlunoService

        ''' <summary>The disciplines (of every enrolment of the year) in which the student has sub-measures, with their measures.</summary>
        Public Shared Function GetDisciplinasAlunoComAcomodacoesAnoLetivo(anoLetivo As Integer, idAluno As Integer) As List(Of DL54_AlunoAcomodacoesDisciplina)
            Dim d = Store.Dados
            ' One entry per distinct App, enrolment, class, discipline, group and type, so rows
            ' ticked under different enrolments or classes stay apart.
            Return d.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdAluno = idAluno).
                GroupBy(Function(x) Tuple.Create(x.App, x.IdMatricula, x.IdTurma, x.IdDisciplina, x.IdGrupo, x.IdTipo)).
                Select(Function(g)
                           ' Dados takes the key out of tuple order: Item3 (class) comes before
                           ' Item1 (App) and Item2 (enrolment).
                           Dim k = g.Key
                           ' The latest-dated row gives the last change date and the teacher;
                           ' among equal dates, the first in store order wins.
                           Dim ultima = g.OrderByDescending(Function(x) x.Data).First
                           ' A teacher who is not found leaves Professor as "".
                           Dim docente = d.Docentes.FirstOrDefault(Function(x) x.Id = ultima.IdProfessor)
                           ' Sub-measures become their parent measures, deduplicated; an unknown
                           ' sub-measure gives 0 and is dropped. For example, two sub-measures of
                           ' measure 5 and one of measure 7 give {5, 7}.
                           Return New DL54_AlunoAcomodacoesDisciplina With {
                               .DadosAlunoEDisciplina = Dados(idAluno, anoLetivo, k.Item3, k.Item1, k.Item2, k.Item4, k.Item5, k.Item6),
                               .IdsMedidas = g.Select(Function(x) d.MedidasDL54.Where(Function(m) m.Id = x.IdSubMedida).Select(Function(m) m.IdMedidaParent).FirstOrDefault).
                                   Where(Function(id) id > 0).Distinct.ToList,
                               .DataPrimeiraSinalizacao = g.Min(Function(x) x.Data),
                               .DataUltimaAlteracao = ultima.Data,
                               .Professor = If(docente Is Nothing, "", EnsinoBasico.UserNameCache.GetUserFullName(docente.IdUtilizador))}
                       End Function).ToList
        End Function

    End Class

End Namespace
