Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarMais.Core.Shared
Imports InovarServices.DALDTOs

Namespace InovarServices.GLOBAL_

    ''' <summary>Classes, their students and their teachers.</summary>
    Public Class TurmaService

        ''' <summary>Every enrolment of the class (whatever its situation), by number.</summary>
        Public Shared Function GetAlunosMatriculadosTurma(app As AppItem, idTurma As Integer) As List(Of DTOAlunosDaDisciplinaDoProfessor)
            ' The filter accepts every enrolment, so the situation is never checked.
            Return GetAlunos(app, idTurma, Function(m) True)
        End Function

        ''' <summary>
        ''' The enrolments of the class that attend the teacher's shifts: the shifts given in
        ''' idsOfertaTurnoProfessor, or else idOfertaTurno, or else every shift the teacher has in the
        ''' class; only shifts of idDisciplina when it is given.
        ''' </summary>
        Public Shared Function GetAlunosMatriculadosTurmaProfessor(app As AppItem, idTurma As Integer, idProfessor As Integer, idDisciplina As Integer, idOfertaTurno As Integer, idsOfertaTurnoProfessor As List(Of Integer)) As List(Of DTOAlunosDaDisciplinaDoProfessor)
            Dim d = Store.Dados
            ' These are the offers of the class; an idDisciplina of 0 or below means every
            ' discipline.
            Dim ofertas = d.OfertasCurriculares.Where(Function(o) o.IdTurma = idTurma AndAlso (idDisciplina <= 0 OrElse o.IdDisciplina = idDisciplina)).Select(Function(o) o.Id).ToList
            ' Only shifts taught by idProfessor are taken. The filters after this only narrow the
            ' set, so a shift id that belongs to another teacher yields no students.
            Dim turnos = d.OfertasTurno.Where(Function(t) ofertas.Contains(t.IdOfertaCurricular) AndAlso t.IdDocente = idProfessor)
            ' A non-empty list takes priority over idOfertaTurno; an empty list or Nothing falls
            ' through to it.
            If idsOfertaTurnoProfessor IsNot Nothing AndAlso idsOfertaTurnoProfessor.Any Then
                turnos = turnos.Where(Function(t) idsOfertaTurnoProfessor.Contains(t.Id))
            ElseIf idOfertaTurno > 0 Then
                turnos = turnos.Where(Function(t) t.Id = idOfertaTurno)
            End If
            ' The shifts are materialised once, so the query is not run again for each enrolment.
            Dim lTurnos = turnos.ToList
            ' An enrolment is kept when any chosen shift includes it, so with no shifts the result
            ' is empty.
            Return GetAlunos(app, idTurma, Function(m) lTurnos.Any(Function(t) t.IncluiMatricula(m.Id)))
        End Function

        ''' <summary>The classes of a school year that the teacher directs or teaches in.</summary>
        Public Shared Function GetTurmasProfessor(anoLetivo As Integer, idProfessor As Integer) As List(Of DTOTurmas)
            Dim d = Store.Dados
            ' These are the class ids where the teacher has any shift in any school year; the year
            ' filter comes later. Repeated ids do not matter to Contains.
            Dim idsTurmaAulas = d.OfertasTurno.Where(Function(t) t.IdDocente = idProfessor).
                Join(d.OfertasCurriculares, Function(t) t.IdOfertaCurricular, Function(o) o.Id, Function(t, o) o.IdTurma).ToList
            ' An idProfessor of 0 or below gives an empty list, so a class whose IdDiretorTurma is
            ' 0 never matches an unset teacher.
            Return d.Turmas.
                Where(Function(t) t.AnoLetivo = anoLetivo AndAlso idProfessor > 0 AndAlso (t.IdDiretorTurma = idProfessor OrElse idsTurmaAulas.Contains(t.Id))).
                OrderBy(Function(t) t.App).ThenBy(Function(t) t.IdAnoCurricular).ThenBy(Function(t) t.Nome).
                Select(Function(t) NomesTurmas.DTOTurma(t)).ToList
        End Function

        ''' <summary>The disciplines the teacher teaches in the class, with the teacher's shifts of each.</summary>
        Public Shared Function GetDisciplinasProfessor(app As AppItem, idTurma As Integer, idProfessor As Integer) As List(Of DTODisciplinaDoProfessor)
            Dim d = Store.Dados
            Dim res As New List(Of DTODisciplinaDoProfessor)
            ' A class id of another application gives an empty list, not an error.
            If Not d.Turmas.Any(Function(t) t.Id = idTurma AndAlso t.App = app) Then Return res
            For Each o In d.OfertasCurriculares.Where(Function(x) x.IdTurma = idTurma)
                Dim idsTurno = d.OfertasTurno.Where(Function(t) t.IdOfertaCurricular = o.Id AndAlso t.IdDocente = idProfessor).Select(Function(t) t.Id).ToList
                ' Offers in which the teacher has no shift are skipped.
                If Not idsTurno.Any Then Continue For
                ' First throws when an offer refers to a discipline that is missing from the data.
                Dim disc = d.Disciplinas.First(Function(x) x.Id = o.IdDisciplina)
                res.Add(New DTODisciplinaDoProfessor With {
                    .IdDisciplina = disc.Id,
                    .IdGrupo = disc.IdGrupo,
                    .IdTipo = disc.IdTipo,
                    .Nome = disc.Nome,
                    .IdOfertaCurricular = o.Id,
                    .IdOfertaTurno = idsTurno.First,
                    .IDsOfertaTurno = idsTurno})
            Next
            ' The result is sorted by discipline name, not by the order of the offers.
            Return res.OrderBy(Function(x) x.Nome).ToList
        End Function

        ''' <summary>
        ''' Both enrolment lists share this method, and incluir decides which enrolments are kept.
        ''' </summary>
        Private Shared Function GetAlunos(app As AppItem, idTurma As Integer, incluir As Func(Of Matricula, Boolean)) As List(Of DTOAlunosDaDisciplinaDoProfessor)
            Dim d = Store.Dados
            ' The class must belong to app, so the same id under another application returns an
            ' empty list.
            Dim turma = d.Turmas.FirstOrDefault(Function(t) t.Id = idTurma AndAlso t.App = app)
            If turma Is Nothing Then Return New List(Of DTOAlunosDaDisciplinaDoProfessor)
            ' This is an inner join, so an enrolment whose student is missing from Alunos is
            ' dropped.
            Return d.Matriculas.Where(Function(m) m.IdTurma = idTurma AndAlso incluir(m)).
                Join(d.Alunos, Function(m) m.IdAluno, Function(a) a.Id, Function(m, a) New DTOAlunosDaDisciplinaDoProfessor With {
                    .IDMatricula = m.Id,
                    .FK_Aluno = a.Id,
                    .FK_Turma = turma.Id,
                    .FK_Ano = turma.IdAnoCurricular,
                    .AplicacaoOrigem = turma.App,
                    .NumOrdem = m.Numero,
                    .NomeAluno = a.Nome,
                    .Idade = Idade(a.DataNascimento, Date.Today),
                    .Situacao = m.Situacao,
                    .Processo = a.Processo}).
                OrderBy(Function(x) x.NumOrdem).ToList
        End Function

        ''' <summary>
        ''' The age is in completed years. For example, if the birthday falls later in the year than
        ''' today, a year difference of 16 becomes 15, and on the birthday itself it stays 16. For a
        ''' birth on 29 February, AddYears gives 28 February in common years, so the age goes up on
        ''' that day.
        ''' </summary>
        Private Shared Function Idade(nascimento As Date, hoje As Date) As Integer
            Dim anos = hoje.Year - nascimento.Year
            If hoje < nascimento.AddYears(anos) Then anos -= 1
            Return anos
        End Function

    End Class

End Namespace
