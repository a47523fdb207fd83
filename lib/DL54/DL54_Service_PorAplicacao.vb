Imports InovarDal
Imports InovarMais.Core.Shared

Namespace DL54

    ''' <summary>What the DL 54 module asks of a school application (regular or professional classes).</summary>
    Partial Public Class DL54_Service_PorAplicacao

        ''' <summary>The given classes (per application) whose DL54EMAEI setting is valor.</summary>
        Public Shared Function GetTurmasConfigEMAEI(idsTurma As Dictionary(Of AppItem, HashSet(Of Integer)), valor As Boolean) As Dictionary(Of AppItem, HashSet(Of Integer))
            Dim res As New Dictionary(Of AppItem, HashSet(Of Integer))
            For Each kv In idsTurma
                Dim ids = Store.Dados.Turmas.Where(Function(t) t.App = kv.Key AndAlso kv.Value.Contains(t.Id) AndAlso t.DL54EMAEI = valor).Select(Function(t) t.Id)
                If ids.Any Then res(kv.Key) = New HashSet(Of Integer)(ids)
            Next
            Return res
        End Function

        ''' <summary>Whether the teacher teaches the enrolment (a shift of any of its class's disciplines that includes it).</summary>
        Public Shared Function IsProfessorMatricula(app As AppItem, idMatricula As Integer, idProfessor As Integer) As Boolean
            Dim d = Store.Dados
            Dim m = d.Matriculas.FirstOrDefault(Function(x) x.Id = idMatricula)
            If m Is Nothing OrElse idProfessor <= 0 OrElse Not d.Turmas.Any(Function(t) t.Id = m.IdTurma AndAlso t.App = app) Then Return False
            Dim ofertas = New HashSet(Of Integer)(d.OfertasCurriculares.Where(Function(o) o.IdTurma = m.IdTurma).Select(Function(o) o.Id))
            Return d.OfertasTurno.Any(Function(t) t.IdDocente = idProfessor AndAlso ofertas.Contains(t.IdOfertaCurricular) AndAlso t.IncluiMatricula(m.Id))
        End Function

    End Class

End Namespace
