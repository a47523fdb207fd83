Imports InovarDal

Namespace InovarServices

    ''' <summary>The curricular matrices of the classes.</summary>
    Public Class CurriculosService

        ''' <summary>
        ''' The evaluation type (the discipline's IdTipo) of the matrix row in the year of schooling
        ''' (AnoCurricular.Id); 0 when no class of that year offers the row.
        ''' </summary>
        Public Function DaIDTipoAvaliacaoDisciplina(idMatrizCurricular As Integer, idAno As Integer) As Integer
            Dim d = Store.Dados
            Dim idDisciplina = d.OfertasCurriculares.Where(Function(o) o.IdMatrizCurricular = idMatrizCurricular).
                Join(d.Turmas.Where(Function(t) t.IdAnoCurricular = idAno), Function(o) o.IdTurma, Function(t) t.Id, Function(o, t) o.IdDisciplina).
                FirstOrDefault
            Dim disc = d.Disciplinas.FirstOrDefault(Function(x) x.Id = idDisciplina)
            Return If(disc Is Nothing, 0, disc.IdTipo)
        End Function

    End Class

End Namespace
