Imports InovarDal
Imports InovarMais.Core.Shared

Namespace DL54

    Partial Public Class DL54_Service_PorAplicacao

        ''' <summary>The disciplines of the enrolment: those of its class with a shift that includes it.</summary>
        Public Shared Function GetDisciplinasAlunoMatriculado(app As AppItem, idMatricula As Integer) As List(Of DL54_DisciplinaComNome)
            ' Store.Dados is the in-memory data that every method here reads; none of them writes
            ' to it.
            Dim d = Store.Dados
            Dim m = d.Matriculas.FirstOrDefault(Function(x) x.Id = idMatricula)
            ' An unknown enrolment, or one whose class belongs to another application, gives an
            ' empty list rather than Nothing.
            If m Is Nothing OrElse Not d.Turmas.Any(Function(t) t.Id = m.IdTurma AndAlso t.App = app) Then Return New List(Of DL54_DisciplinaComNome)
            ' An offer of the class counts only if at least one of its shifts includes the
            ' enrolment; Distinct keeps each discipline id once even when several offers share it.
            Dim idsDisciplina = d.OfertasCurriculares.Where(Function(o) o.IdTurma = m.IdTurma AndAlso
                d.OfertasTurno.Any(Function(t) t.IdOfertaCurricular = o.Id AndAlso t.IncluiMatricula(m.Id))).Select(Function(o) o.IdDisciplina).Distinct
            ' Each id is turned into a DL54_Disciplina by Disciplina, with group and type taken
            ' from the catalogue, and ComNome then adds its Sigla.
            Return ComNome(idsDisciplina.Select(AddressOf Disciplina))
        End Function

        ''' <summary>The given disciplines with their names, once each.</summary>
        Public Shared Function GetDisciplinasComNome(app As AppItem, disciplinas As List(Of DL54_Disciplina)) As List(Of DL54_DisciplinaComNome)
            Dim distintas As New List(Of DL54_Disciplina)
            For Each x In disciplinas
                ' IsEqual compares Id, IdGrupo and IdTipo, so the same Id with another group or
                ' type stays as a separate entry; the first occurrence keeps its place in the
                ' list.
                If Not distintas.Any(Function(y) y.IsEqual(x)) Then distintas.Add(x)
            Next
            Return ComNome(distintas)
        End Function

        ''' <summary>The disciplines the teacher teaches in the class.</summary>
        Public Shared Function GetDisciplinasProfessorActivo(app As AppItem, idProfessor As Integer, idTurma As Integer) As List(Of DL54_Disciplina)
            Dim d = Store.Dados
            ' This is the same application check as for an enrolment, but here an offer counts
            ' when any of its shifts has IdDocente equal to idProfessor.
            If Not d.Turmas.Any(Function(t) t.Id = idTurma AndAlso t.App = app) Then Return New List(Of DL54_Disciplina)
            Return d.OfertasCurriculares.Where(Function(o) o.IdTurma = idTurma AndAlso
                d.OfertasTurno.Any(Function(t) t.IdOfertaCurricular = o.Id AndAlso t.IdDocente = idProfessor)).
                Select(Function(o) o.IdDisciplina).Distinct.Select(AddressOf Disciplina).ToList
        End Function

        Private Shared Function Disciplina(id As Integer) As DL54_Disciplina
            ' First throws when the id has no catalogue entry, whereas ComNome's lookup falls back
            ' to an empty Sigla.
            Dim c = Store.Dados.Disciplinas.First(Function(x) x.Id = id)
            Return New DL54_Disciplina With {.Id = c.Id, .IdGrupo = c.IdGrupo, .IdTipo = c.IdTipo}
        End Function

        Private Shared Function ComNome(disciplinas As IEnumerable(Of DL54_Disciplina)) As List(Of DL54_DisciplinaComNome)
            Return disciplinas.Select(Function(x)
                                          ' A discipline missing from the catalogue gets Sigla ""
                                          ' instead of failing; the DL54_Disciplina passed in is
                                          ' kept as the Disciplina.
                                          Dim c = Store.Dados.Disciplinas.FirstOrDefault(Function(y) y.Id = x.Id)
                                          Return New DL54_DisciplinaComNome With {.Disciplina = x, .Sigla = If(c Is Nothing, "", c.Sigla)}
                                      End Function).ToList
        End Function

    End Class

End Namespace
