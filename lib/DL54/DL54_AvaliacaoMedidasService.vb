Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarMais.Core.Shared
Imports InovarServices
Imports InovarServices.InstrumentosDeAvaliacao
Imports InovarServices.Semestres

Namespace DL54

    ''' <summary>
    ''' The evaluation of the effectiveness of the DL 54 measures: at each evaluation moment the
    ''' teacher of a discipline rates, for each student of his whose measures the EMAEI validated,
    ''' how effective they were. While no rating is saved, the student's grade proposals suggest one.
    ''' </summary>
    Public Class DL54_AvaliacaoMedidasService

        Private Const GrupoLog As String = "Avaliação das medidas"

        ''' <summary>Whether the class has students with measures validated by the EMAEI in the year.</summary>
        Public Shared Function VerificaTurmaTemDL54(anoLetivo As Integer, app As AppItem, idTurma As Integer) As Boolean
            Return MatriculasComMedidas(anoLetivo, app, idTurma).Any
        End Function

        ''' <summary>
        ''' The disciplines offered to the class, by name, each with all its shifts. The module
        ''' always passes excluirDisciplinasTecnologicas False, so every discipline is listed.
        ''' </summary>
        Public Shared Function GetDisciplinasParaAvaliar(app As AppItem, idTurma As Integer, excluirDisciplinasTecnologicas As Boolean) As List(Of OfertasDaTurma)
            Dim d = Store.Dados
            If Not d.Turmas.Any(Function(t) t.Id = idTurma AndAlso t.App = app) Then Return New List(Of OfertasDaTurma)
            Return d.OfertasCurriculares.Where(Function(o) o.IdTurma = idTurma).
                Join(d.Disciplinas, Function(o) o.IdDisciplina, Function(x) x.Id, Function(o, disc) New OfertasDaTurma With {
                    .IdOfertaCurricular = o.Id, .Disciplina = disc.Nome, .IDDisciplina = disc.Id, .IDMatrizCurricular = o.IdMatrizCurricular,
                    .IDGrupoOpcaoDisciplinar = disc.IdGrupo, .IdTipo = disc.IdTipo,
                    .IDsOfertaTurno = d.OfertasTurno.Where(Function(t) t.IdOfertaCurricular = o.Id).Select(Function(t) t.Id).ToArray}).
                OrderBy(Function(x) x.Disciplina).ToList
        End Function

        ''' <summary>
        ''' The shifts the teacher teaches of the class's offer of the discipline in the matrix row.
        ''' </summary>
        Public Shared Function GetIdsOfertaTurnoProfessor(app As AppItem, idProfessor As Integer, idTurma As Integer, idDisciplina As Integer, idMatrizCurricular As Integer) As List(Of Integer)
            Dim d = Store.Dados
            If Not d.Turmas.Any(Function(t) t.Id = idTurma AndAlso t.App = app) Then Return New List(Of Integer)
            Dim ofertas = d.OfertasCurriculares.Where(Function(o) o.IdTurma = idTurma AndAlso o.IdMatrizCurricular = idMatrizCurricular AndAlso
                                                          o.IdDisciplina = idDisciplina).Select(Function(o) o.Id).ToList
            Return d.OfertasTurno.Where(Function(t) t.IdDocente = idProfessor AndAlso ofertas.Contains(t.IdOfertaCurricular)).Select(Function(t) t.Id).ToList
        End Function

        ''' <summary>Whether the teacher teaches a shift of the class's offer of the discipline.</summary>
        Public Shared Function IsProfessorDisciplina(app As AppItem, idProfessor As Integer, idTurma As Integer, idDisciplina As Integer, idOfertaCurricular As Integer) As Boolean
            Dim d = Store.Dados
            Dim oferta = d.OfertasCurriculares.FirstOrDefault(Function(o) o.Id = idOfertaCurricular AndAlso o.IdTurma = idTurma AndAlso o.IdDisciplina = idDisciplina)
            If oferta Is Nothing OrElse idProfessor <= 0 OrElse Not d.Turmas.Any(Function(t) t.Id = idTurma AndAlso t.App = app) Then Return False
            Return d.OfertasTurno.Any(Function(t) t.IdOfertaCurricular = oferta.Id AndAlso t.IdDocente = idProfessor)
        End Function

        ''' <summary>
        ''' The class's students with validated measures who attend the shifts given (all of the
        ''' discipline's when none is given), by number, with their rating at each moment, in the
        ''' moments' order. At the active moment, a student without a saved rating gets the one his
        ''' grade proposals suggest. The school has no option groups, and its years are organised in
        ''' terms, so idGrupoOpcaoDisciplinar, idTipo and isSemestres change nothing.
        ''' </summary>
        Public Shared Function GetAvaliacoesPorDisciplina(app As AppItem, anoLetivo As Integer, idTurma As Integer, idDisciplina As Integer, idsOfertaTurno As List(Of Integer),
                                                          idGrupoOpcaoDisciplinar As Integer, idTipo As Integer, idMatrizCurricular As Integer,
                                                          momentos As IEnumerable(Of MomentoAvaliacao), momentoAtivo As MomentoAvaliacao, isSemestres As Boolean) As List(Of DL54_AvaliacaoAlunoDisciplina)
            Dim d = Store.Dados
            Dim oferta = d.OfertasCurriculares.FirstOrDefault(Function(o) o.IdTurma = idTurma AndAlso o.IdDisciplina = idDisciplina AndAlso o.IdMatrizCurricular = idMatrizCurricular)
            Dim turnos = d.OfertasTurno.Where(Function(t) idsOfertaTurno IsNot Nothing AndAlso idsOfertaTurno.Contains(t.Id)).ToList
            Dim todos = MomentosDeAvaliacaoHelper.TodosOsMomentos()
            Dim res As New List(Of DL54_AvaliacaoAlunoDisciplina)
            For Each m In MatriculasComMedidas(anoLetivo, app, idTurma).Where(Function(x) Not turnos.Any OrElse turnos.Any(Function(t) t.IncluiMatricula(x.Id))).OrderBy(Function(x) x.Numero)
                Dim aluno = d.Alunos.First(Function(a) a.Id = m.IdAluno)
                Dim r As New DL54_AvaliacaoAlunoDisciplina With {
                    .Aluno = New DL54_AlunoAvaliacao With {.Id = aluno.Id, .IdMatricula = m.Id, .Processo = aluno.Processo, .NumeroOrdem = m.Numero, .Nome = aluno.Nome},
                    .Situacao = If(m.Situacao, ""), .IsMatriculado = DL54_Service.IsMatriculado(m),
                    .IdTurma = idTurma, .IdDisciplina = idDisciplina, .IdOfertaCurricular = If(oferta Is Nothing, 0, oferta.Id)}
                For Each mo In momentos
                    Dim idMomento = mo.Id
                    Dim guardada = d.AvaliacoesMedidasDL54.FirstOrDefault(Function(x) x.IdMatricula = m.Id AndAlso x.IdDisciplina = idDisciplina AndAlso x.IdMomento = idMomento)
                    Dim i = todos.FindIndex(Function(x) x.Id = idMomento)
                    Dim atual = Proposta(aluno.Id, idDisciplina, idMomento)
                    Dim anterior = If(i > 0, Proposta(aluno.Id, idDisciplina, todos(i - 1).Id), Nothing)
                    r.Avaliacoes.Add(New DL54_AvaliacaoMedidasMomento With {
                        .IdMomento = idMomento,
                        .EficaciaMedidas = If(guardada Is Nothing, Nothing, DL54_AvaliacaoMedidas.FromId(guardada.IdEficacia)),
                        .Obs = If(guardada Is Nothing, Nothing, guardada.Obs),
                        .IdProfessor = If(guardada Is Nothing, 0, guardada.IdProfessor),
                        .PropostaAnterior = If(anterior.HasValue, anterior.Value.ToString, ""),
                        .PropostaAtual = If(atual.HasValue, atual.Value.ToString, ""),
                        .Sugestao = If(guardada Is Nothing AndAlso momentoAtivo IsNot Nothing AndAlso idMomento = momentoAtivo.Id, Sugerir(anterior, atual), Nothing)})
                Next
                res.Add(r)
            Next
            Return res
        End Function

        ''' <summary>
        ''' The rating the grade proposals suggest: a higher current proposal than the previous one
        ''' means effective measures, the same one little effective, a lower one not effective;
        ''' Nothing without both proposals.
        ''' </summary>
        Public Shared Function Sugerir(propostaAnterior As Integer?, propostaAtual As Integer?) As DL54_AvaliacaoMedidas
            If Not propostaAnterior.HasValue OrElse Not propostaAtual.HasValue Then Return Nothing
            If propostaAtual.Value > propostaAnterior.Value Then Return DL54_AvaliacaoMedidas.Eficazes
            If propostaAtual.Value = propostaAnterior.Value Then Return DL54_AvaliacaoMedidas.PoucoEficazes
            Return DL54_AvaliacaoMedidas.NadaEficazes
        End Function

        ''' <summary>
        ''' Saves the ratings of the moment, one per student and discipline: a rating is added or
        ''' changed, a row without one (NaoAvaliado) has its saved rating deleted. Every change is
        ''' written to the student's process log. Nothing is saved when an observation has no rating
        ''' or a student no longer has validated measures in the class.
        ''' </summary>
        Public Shared Function SaveAvaliacoesMedidas(app As AppItem, anoLetivo As Integer, alunos As List(Of DL54_AvaliacaoAlunoDisciplinaMomento), user As String, ip As String) As ValidationResult
            Dim d = Store.Dados
            Dim nomes = Function(l As IEnumerable(Of DL54_AvaliacaoAlunoDisciplinaMomento)) String.Join(Environment.NewLine, l.Select(Function(a) a.Aluno.NumeroOrdem & " - " & a.Aluno.Nome))

            Dim obsSemAvaliacao = alunos.Where(Function(a) a.TemObsSemAvaliacao).ToList
            If obsSemAvaliacao.Any Then
                Return ValidationResult.NotValidResult("Só se podem registar observações com a avaliação das medidas:" & Environment.NewLine & nomes(obsSemAvaliacao))
            End If
            Dim semMedidas = alunos.Where(Function(a) Not MatriculasComMedidas(anoLetivo, app, a.IdTurma).Any(Function(m) m.Id = a.Aluno.IdMatricula)).ToList
            If semMedidas.Any Then
                Return ValidationResult.NotValidResult("Os alunos seguintes já não têm medidas validadas pela equipa EMAEI:" & Environment.NewLine & nomes(semMedidas))
            End If

            For Each a In alunos
                Dim guardada = d.AvaliacoesMedidasDL54.FirstOrDefault(Function(x) x.IdMatricula = a.Aluno.IdMatricula AndAlso x.IdDisciplina = a.IdDisciplina AndAlso x.IdMomento = a.IdMomento)
                Dim eficacia = a.Avaliacao.EficaciaMedidas
                Dim avaliado = eficacia IsNot Nothing AndAlso DL54_AvaliacaoMedidas.IsAvaliacao(eficacia.Id)
                Dim contexto = DL54_AcomodacoesAlunoService.NomeDisciplina(a.IdDisciplina) & ", " & NomeMomento(a.IdMomento) & ": "
                If Not avaliado Then
                    If guardada Is Nothing Then Continue For
                    d.AvaliacoesMedidasDL54.Remove(guardada)
                    Registar(anoLetivo, a.Aluno.Id, DL54_ProcessoLogService.TipoRemocao, contexto & "retirada a avaliação """ & DL54_AvaliacaoMedidas.FromId(guardada.IdEficacia).Descricao & """.", user, ip)
                ElseIf guardada Is Nothing Then
                    d.AvaliacoesMedidasDL54.Add(New AvaliacaoMedidasDL54 With {
                        .Id = Store.NextId(d.AvaliacoesMedidasDL54, Function(x) x.Id), .AnoLetivo = anoLetivo, .App = app, .IdTurma = a.IdTurma,
                        .IdMatricula = a.Aluno.IdMatricula, .IdAluno = a.Aluno.Id, .IdDisciplina = a.IdDisciplina, .IdOfertaCurricular = a.IdOfertaCurricular,
                        .IdMomento = a.IdMomento, .IdEficacia = eficacia.Id, .Obs = a.Avaliacao.Obs, .IdProfessor = a.Avaliacao.IdProfessor, .Data = Now})
                    Registar(anoLetivo, a.Aluno.Id, DL54_ProcessoLogService.TipoInsercao, contexto & Descricao(eficacia, a.Avaliacao.Obs), user, ip)
                ElseIf guardada.IdEficacia <> eficacia.Id OrElse If(guardada.Obs, "") <> If(a.Avaliacao.Obs, "") Then
                    guardada.IdEficacia = eficacia.Id
                    guardada.Obs = a.Avaliacao.Obs
                    guardada.IdProfessor = a.Avaliacao.IdProfessor
                    guardada.Data = Now
                    Registar(anoLetivo, a.Aluno.Id, DL54_ProcessoLogService.TipoAlteracao, contexto & Descricao(eficacia, a.Avaliacao.Obs), user, ip)
                End If
            Next
            Store.Save()
            Return ValidationResult.ValidResult()
        End Function

        ''' <summary>
        ''' One table per discipline offer (named after the discipline): the students (number, or
        ''' process when showProcesso), their situation and, per moment, the saved rating and its
        ''' observations.
        ''' </summary>
        Public Shared Function GetAsDataTables(app As AppItem, anoLetivo As Integer, idTurma As Integer, ofertas As List(Of OfertasDaTurma), momentos As IEnumerable(Of MomentoAvaliacao),
                                               momentoAtivo As MomentoAvaliacao, isSemestres As Boolean, showProcesso As Boolean) As List(Of DataTable)
            Dim res As New List(Of DataTable)
            For Each o In ofertas
                Dim dt As New DataTable(o.Disciplina)
                dt.Columns.Add(If(showProcesso, "Processo", "N.º"))
                dt.Columns.Add("Nome")
                dt.Columns.Add("Situação")
                dt.Columns.Add("Data da situação")
                For Each mo In momentos
                    dt.Columns.Add(mo.Designacao)
                    dt.Columns.Add("Observações " & mo.Designacao)
                Next
                For Each a In GetAvaliacoesPorDisciplina(app, anoLetivo, idTurma, o.IDDisciplina, If(o.IDsOfertaTurno, {}).ToList, o.IDGrupoOpcaoDisciplinar, o.IdTipo, o.IDMatrizCurricular, momentos, momentoAtivo, isSemestres)
                    Dim valores As New List(Of Object) From {If(showProcesso, a.Aluno.Processo, a.Aluno.NumeroOrdem), a.Aluno.Nome, a.Situacao,
                                                             If(a.DataSituacao.HasValue, a.DataSituacao.Value.ToString("dd-MM-yyyy"), "")}
                    For Each v In a.Avaliacoes
                        valores.Add(If(v.EficaciaMedidas Is Nothing, "", v.EficaciaMedidas.Descricao))
                        valores.Add(If(v.Obs, ""))
                    Next
                    dt.Rows.Add(valores.ToArray)
                Next
                res.Add(dt)
            Next
            Return res
        End Function

        ''' <summary>The enrolments in the class of the students with measures validated by the EMAEI in the year (in their active process).</summary>
        Friend Shared Function MatriculasComMedidas(anoLetivo As Integer, app As AppItem, idTurma As Integer) As List(Of Matricula)
            Dim d = Store.Dados
            If Not d.Turmas.Any(Function(t) t.Id = idTurma AndAlso t.App = app AndAlso t.AnoLetivo = anoLetivo) Then Return New List(Of Matricula)
            Dim processos = New HashSet(Of Integer)(d.ProcessoMedidasDL54.Where(Function(x) x.Decidida).Select(Function(x) x.IdProcesso))
            Dim sinalizacoes = New HashSet(Of Integer)(d.ProcessosDL54.Where(Function(p) p.Ativo AndAlso processos.Contains(p.Id)).Select(Function(p) p.IdSinalizacao))
            Dim alunos = New HashSet(Of Integer)(d.SinalizacoesDL54.Where(Function(s) s.AnoLetivo = anoLetivo AndAlso sinalizacoes.Contains(s.Id)).Select(Function(s) s.IdAluno))
            Return d.Matriculas.Where(Function(m) m.IdTurma = idTurma AndAlso alunos.Contains(m.IdAluno)).ToList
        End Function

        Private Shared Function Proposta(idAluno As Integer, idDisciplina As Integer, idMomento As Integer) As Integer?
            Dim p = Store.Dados.PropostasNota.FirstOrDefault(Function(x) x.IdAluno = idAluno AndAlso x.IdDisciplina = idDisciplina AndAlso x.IdMomento = idMomento)
            Return If(p Is Nothing, CType(Nothing, Integer?), p.Nota)
        End Function

        Private Shared Sub Registar(anoLetivo As Integer, idAluno As Integer, tipo As String, descricao As String, user As String, ip As String)
            Dim d = Store.Dados
            Dim s = d.SinalizacoesDL54.First(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = anoLetivo)
            Dim p = d.ProcessosDL54.First(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
            DL54_ProcessoLogService.Registar(p, GrupoLog, tipo, descricao, user, 0, ip, False)
        End Sub

        Private Shared Function Descricao(eficacia As DL54_AvaliacaoMedidas, obs As String) As String
            Return """" & eficacia.Descricao & """" & If(String.IsNullOrWhiteSpace(obs), "", " (" & obs & ")") & "."
        End Function

        Private Shared Function NomeMomento(idMomento As Integer) As String
            Dim periodo = Store.Dados.PeriodosAvaliacao.FirstOrDefault(Function(x) x.Id = idMomento)
            Return If(periodo Is Nothing, "", periodo.Designacao)
        End Function

    End Class

End Namespace
