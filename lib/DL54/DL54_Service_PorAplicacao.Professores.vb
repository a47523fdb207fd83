Imports InovarDal
Imports InovarMais.Core.Shared

Namespace DL54

    Partial Public Class DL54_Service_PorAplicacao

        ''' <summary>The class director (user id, name); (0, "") when there is none.</summary>
        Public Shared Function GetIdNomeProfessorDT(app As AppItem, idTurma As Integer) As Tuple(Of Integer, String)
            Dim d = Store.Dados
            ' The class must match both the id and the application; otherwise t is Nothing and the
            ' director lookup below is skipped.
            Dim t = d.Turmas.FirstOrDefault(Function(x) x.Id = idTurma AndAlso x.App = app)
            ' IdDiretorTurma is matched against Docente.Id, but the result carries the teacher's
            ' IdUtilizador.
            Dim docente = If(t Is Nothing, Nothing, d.Docentes.FirstOrDefault(Function(x) x.Id = t.IdDiretorTurma))
            ' A missing class and a missing teacher both give (0, "").
            If docente Is Nothing Then Return Tuple.Create(0, "")
            Return Tuple.Create(docente.IdUtilizador, EnsinoBasico.UserNameCache.GetUserFullName(docente.IdUtilizador))
        End Function

        ''' <summary>The teachers of the enrolment (of a shift of its class's disciplines that includes it), user id → name, by name.</summary>
        Public Shared Function GetProfessoresMatricula(app As AppItem, idMatricula As Integer) As Dictionary(Of Integer, String)
            Dim d = Store.Dados
            Dim m = d.Matriculas.FirstOrDefault(Function(x) x.Id = idMatricula)
            If m Is Nothing OrElse Not d.Turmas.Any(Function(t) t.Id = m.IdTurma AndAlso t.App = app) Then Return New Dictionary(Of Integer, String)
            ' The class's offer ids go into a HashSet so that each shift below is checked with one
            ' lookup.
            Dim ofertas = New HashSet(Of Integer)(d.OfertasCurriculares.Where(Function(o) o.IdTurma = m.IdTurma).Select(Function(o) o.Id))
            ' These are the teachers of the shifts of those offers that include the enrolment; the
            ' set drops repeats when one teacher has several such shifts.
            Dim idsDocente = New HashSet(Of Integer)(d.OfertasTurno.Where(Function(t) ofertas.Contains(t.IdOfertaCurricular) AndAlso t.IncluiMatricula(m.Id)).Select(Function(t) t.IdDocente))
            ' Distinct on the user id is needed because ToDictionary throws on a repeated key, for
            ' example when two Docente rows share one user; the rows are ordered by full name
            ' before the dictionary is built.
            Return d.Docentes.Where(Function(x) idsDocente.Contains(x.Id)).Select(Function(x) x.IdUtilizador).Distinct.
                Select(Function(id) Tuple.Create(id, EnsinoBasico.UserNameCache.GetUserFullName(id))).OrderBy(Function(x) x.Item2).
                ToDictionary(Function(x) x.Item1, Function(x) x.Item2)
        End Function

    End Class

End Namespace
