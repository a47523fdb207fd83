Imports InovarDal

Namespace DL54

    Partial Public Class DL54_ProcessoLogService

        ''' <summary>The students with log rows in the year, those whose referral was deleted too, by name.</summary>
        Public Shared Function GetAlunosComLogs(anoLetivo As Integer) As List(Of DL54_Aluno)
            Dim d = Store.Dados
            ' Each student appears once because of Distinct, however many rows they have. The ids
            ' come from the log rows, which are never deleted, so students whose referral was
            ' deleted still appear.
            Return d.RegistosProcessoDL54.Where(Function(x) x.AnoLetivo = anoLetivo).Select(Function(x) x.IdAluno).Distinct.
                Select(Function(id)
                           ' A student missing from Alunos still gets an entry, with an empty name
                           ' and process 0.
                           Dim a = d.Alunos.FirstOrDefault(Function(x) x.Id = id)
                           Dim m = DL54_Service.MatriculaDoAno(id, anoLetivo)
                           ' With no enrolment in the year the class is blank (zero ids, empty
                           ' names), so the student is still listed.
                           Return New DL54_Aluno With {.Id = id, .Nome = If(a Is Nothing, "", a.Nome), .Processo = If(a Is Nothing, 0, a.Processo),
                               .DadosTurma = If(m Is Nothing, New DL54_Turma(0, 0, "", 0, "", ""), DL54_Service.ToDL54Turma(DL54_Service.TurmaDe(m)))}
                       End Function).OrderBy(Function(x) x.Nome).ToList
        End Function

        ''' <summary>The student's log rows of the year, newest first.</summary>
        Public Shared Function GetLogsAluno(anoLetivo As Integer, idAluno As Integer) As IEnumerable(Of DL54_Log)
            Return LogsOrdenados(Store.Dados.RegistosProcessoDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdAluno = idAluno))
        End Function

    End Class

End Namespace
