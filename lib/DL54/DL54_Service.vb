Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarServices
Imports InovarServices.DALDTOs

Namespace DL54

    ''' <summary>
    ''' The students' DL 54 referrals and their processes: flagging, the list, the active process and
    ''' its revisions, saving the process. Every change leaves rows in the process log
    ''' (DL54_ProcessoLogService) and writes the data file.
    ''' </summary>
    Partial Public Class DL54_Service

        ''' <summary>Enrolment situations of a student who no longer attends the class.</summary>
        Friend Shared ReadOnly SituacoesNaoMatriculado As String() = {"AM", "TR", "MT", "F", "EF"}

#Region "Referrals"

        ''' <summary>
        ''' The referrals of the year, with their students, classes and active processes. With
        ''' idProfessor, only those the teacher made or of students of classes the teacher directs.
        ''' apenasMatriculados leaves out students no longer enrolled.
        ''' </summary>
        Public Shared Function GetAlunosPropostos_V2(anoLetivo As Integer, idProfessor As Integer?, apenasMatriculados As Boolean) As List(Of DL54_Sinalizacao)
            Dim res As New List(Of DL54_Sinalizacao)
            For Each s In Store.Dados.SinalizacoesDL54.Where(Function(x) x.AnoLetivo = anoLetivo)
                ' MatriculaDoAno prefers an enrolment the student still attends and otherwise
                ' takes the latest one, so m can describe a class the student has left. It is
                ' Nothing when the student has no enrolment in any class of the year, and
                ' IsMatriculado(Nothing) is False, so with apenasMatriculados those students drop
                ' out too.
                Dim m = MatriculaDoAno(s.IdAluno, anoLetivo)
                If apenasMatriculados AndAlso Not IsMatriculado(m) Then Continue For
                ' A referral passes the teacher filter when the teacher made it or directs the
                ' class of the enrolment MatriculaDoAno chose. Example: idProfessor 7, a referral
                ' made by teacher 3 whose class has director 7, is kept. Without an enrolment,
                ' only authorship can admit it.
                If idProfessor.HasValue AndAlso s.IdProfessorProposta <> idProfessor.Value AndAlso
                   Not (m IsNot Nothing AndAlso TurmaDe(m).IdDiretorTurma = idProfessor.Value) Then Continue For
                ' ToDto runs MatriculaDoAno again on its own, so the DTO's class is the same one
                ' the filter above judged.
                res.Add(ToDto(s))
            Next
            Return res
        End Function

        ''' <summary>The referral with its student, class and active process; Nothing when there is none.</summary>
        Public Shared Function GetSinalizacao(idSinalizacao As Integer) As DL54_Sinalizacao
            Dim s = Store.Dados.SinalizacoesDL54.FirstOrDefault(Function(x) x.Id = idSinalizacao)
            ' A missing referral yields Nothing rather than an error, so callers must test the
            ' result.
            Return If(s Is Nothing, Nothing, ToDto(s))
        End Function

        ''' <summary>Whether the student is flagged in the year.</summary>
        Public Shared Function ExisteSinalizacao(idAluno As Integer, anoLetivo As Integer) As Boolean
            Return Store.Dados.SinalizacoesDL54.Any(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = anoLetivo)
        End Function

        ''' <summary>Flags the student in the year, today, with a first (active) process without measures.</summary>
        Public Shared Function AddSinalizacaoEProcesso(anoLetivo As Integer, idAluno As Integer, idProfessor As Integer, idUtilizador As Integer, user As String, ip As String) As DL54_Sinalizacao
            ' The referral is created first because the process needs its Id. Revision 0 is what
            ' DescricaoRevisao shows as "Registo inicial".
            Dim s = CriarSinalizacao(anoLetivo, idAluno, idProfessor, idUtilizador)
            Dim p = CriarProcesso(s.Id, 0)
            DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoSinalizacao, DL54_ProcessoLogService.TipoInsercao,
                                             "Aluno sinalizado para medidas de suporte à aprendizagem e à inclusão.", user, idUtilizador, ip)
            Return ToDto(s)
        End Function

        ''' <summary>
        ''' Whether the referral may be deleted. Without management rights (the teacher who made
        ''' it) only while it is a proposal: no measure validated by the EMAEI, no RTP, PEI or PIT,
        ''' no revision.
        ''' </summary>
        Public Shared Function CanDeleteSinalizacao(idSinalizacao As Integer, temPermissaoGestao As Boolean) As ValidationResult
            Dim d = Store.Dados
            ' A referral that is already gone is reported as not deletable, even for users with
            ' management rights, because this test comes before the rights check.
            If Not d.SinalizacoesDL54.Any(Function(x) x.Id = idSinalizacao) Then Return ValidationResult.NotValidResult("O registo já não existe.")
            ' Management rights skip every further condition.
            If temPermissaoGestao Then Return ValidationResult.ValidResult()

            ' These are all processes of the referral: the active one and any older revisions.
            Dim idsProcesso = d.ProcessosDL54.Where(Function(x) x.IdSinalizacao = idSinalizacao).Select(Function(x) x.Id).ToList
            Dim erros As New List(Of String)
            ' Conditions are gathered rather than returned at the first hit, so the message lists
            ' every reason, one per line. Example: a referral with two processes and one validated
            ' measure returns two lines.
            If d.ProcessoMedidasDL54.Any(Function(x) x.Decidida AndAlso idsProcesso.Contains(x.IdProcesso)) Then erros.Add("Já existem medidas validadas pela equipa EMAEI.")
            If d.RelatoriosDL54.Any(Function(x) idsProcesso.Contains(x.IdProcesso)) Then erros.Add("Já existem relatórios (RTP, PEI ou PIT) associados.")
            ' A referral starts with exactly one process (AddSinalizacaoEProcesso), so a second
            ' process row means a revision exists.
            If idsProcesso.Count > 1 Then erros.Add("O processo já tem revisões.")
            If erros.Any Then Return ValidationResult.NotValidResult(String.Join(Environment.NewLine, erros))
            Return ValidationResult.ValidResult()
        End Function

        ''' <summary>
        ''' Deletes the referral with everything of it: its processes and their measures, documents,
        ''' people responsible and work placements, and the student's sub-measures and teachers'
        ''' reasons of the year. The process log keeps its rows and gets one more.
        ''' </summary>
        Public Shared Sub DeleteSinalizacao(idSinalizacao As Integer, user As String, ip As String)
            Dim d = Store.Dados
            Dim s = d.SinalizacoesDL54.FirstOrDefault(Function(x) x.Id = idSinalizacao)
            If s Is Nothing Then Return
            ' The process ids are gathered into a set before anything is removed, so each child
            ' table below can be filtered by them.
            Dim idsProcesso = New HashSet(Of Integer)(d.ProcessosDL54.Where(Function(x) x.IdSinalizacao = s.Id).Select(Function(x) x.Id))
            d.ProcessoMedidasDL54.RemoveAll(Function(x) idsProcesso.Contains(x.IdProcesso))
            d.RelatoriosDL54.RemoveAll(Function(x) idsProcesso.Contains(x.IdProcesso))
            d.ResponsaveisDL54.RemoveAll(Function(x) idsProcesso.Contains(x.IdProcesso))
            d.EstagiosDL54.RemoveAll(Function(x) idsProcesso.Contains(x.IdProcesso))
            d.ProcessosDL54.RemoveAll(Function(x) idsProcesso.Contains(x.Id))
            ' Sub-measures and teachers' reasons are keyed by student and year, not by process, so
            ' they are removed by the referral's student and year.
            d.SubMedidasAlunoDL54.RemoveAll(Function(x) x.IdAluno = s.IdAluno AndAlso x.AnoLetivo = s.AnoLetivo)
            d.FundamentacoesProfessorDL54.RemoveAll(Function(x) x.IdAluno = s.IdAluno AndAlso x.AnoLetivo = s.AnoLetivo)
            d.SinalizacoesDL54.Remove(s)
            ' The row is logged against the removed referral itself, since none of its processes
            ' remain to hold it.
            DL54_ProcessoLogService.Registar(s, 0, DL54_ProcessoLogService.GrupoSinalizacao, DL54_ProcessoLogService.TipoRemocao,
                                             "Eliminado o registo do aluno (sinalização, processo e submedidas).", user, 0, ip)
        End Sub

#End Region

#Region "Process"

        ''' <summary>The referral's active process, whole; Nothing when it has none. Its Sinalizacao is the one given.</summary>
        Public Shared Function GetProcessoCompletoAtivo(sinalizacao As DL54_Sinalizacao) As DL54_ProcessoCompleto
            ' Only the active process is returned. The DTO reuses the caller's referral object
            ' rather than reading it again.
            Dim p = Store.Dados.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = sinalizacao.Id AndAlso x.Ativo)
            Return If(p Is Nothing, Nothing, ToProcessoCompleto(p, sinalizacao))
        End Function

        ''' <summary>The referral's processes: the active one first, then the older revisions, newest first.</summary>
        Public Shared Function GetListaRevisoesDaSinalizacao(idSinalizacao As Integer) As List(Of DL54_RevisaoProcesso)
            ' Ordering a Boolean descending puts True (active) first. Then revisions run from
            ' highest to lowest. Example: revisions 0, 1 and 2 with 2 active give 2, 1, 0.
            Return Store.Dados.ProcessosDL54.Where(Function(x) x.IdSinalizacao = idSinalizacao).
                OrderByDescending(Function(x) x.Ativo).ThenByDescending(Function(x) x.Revisao).
                Select(Function(x) New DL54_RevisaoProcesso With {.Id = x.Id, .Descricao = DescricaoRevisao(x)}).ToList
        End Function

        ''' <summary>
        ''' Saves the process as the record left it: its measures (the list replaces the stored one;
        ''' a measure validated by the EMAEI gets today's validation date), texts, documents, people
        ''' responsible, work placements, special-education teacher, the guardian's opinion, the
        ''' homologation and publication. A document the measures no longer require is deleted.
        ''' </summary>
        Public Shared Sub SaveProcessoCompleto(processo As DL54_ProcessoCompleto, user As String, ip As String, idUtilizador As Integer)
            Dim d = Store.Dados
            ' First throws when the Id is not stored, so saving a deleted process fails before any
            ' change is made.
            Dim p = d.ProcessosDL54.First(Function(x) x.Id = processo.Id)
            ' Every log row of this save shares the same process, user, user id and address; only
            ' group, type and text vary.
            Dim log = Sub(grupo As String, tipo As String, descricao As String) DL54_ProcessoLogService.Registar(p, grupo, tipo, descricao, user, idUtilizador, ip, False)

            ' Measures are saved first because the document requirements computed below are read
            ' from the stored measure rows. GuardarMedidas also writes the stored Ids and dates
            ' back into processo.Medidas.
            GuardarMedidas(p, processo.Medidas, log)

            ' Texto turns Nothing into "", so a Nothing-versus-empty difference is neither logged
            ' nor treated as a change.
            If Texto(p.Fundamentacao) <> Texto(processo.Fundamentacao) Then log(DL54_ProcessoLogService.GrupoFundamentacao, DL54_ProcessoLogService.TipoAlteracao, "Razões que levaram à necessidade de medidas: " & Texto(processo.Fundamentacao))
            If Texto(p.EstrategiasDificuldades) <> Texto(processo.EstrategiasDificuldades) Then log(DL54_ProcessoLogService.GrupoFundamentacao, DL54_ProcessoLogService.TipoAlteracao, "Estratégias utilizadas: " & Texto(processo.EstrategiasDificuldades))
            If Texto(p.IneficienciaMedidas) <> Texto(processo.IneficienciaMedidas) Then log(DL54_ProcessoLogService.GrupoFundamentacao, DL54_ProcessoLogService.TipoAlteracao, "Razões da insuficiência das medidas universais e seletivas: " & Texto(processo.IneficienciaMedidas))
            p.Fundamentacao = Texto(processo.Fundamentacao)
            p.EstrategiasDificuldades = Texto(processo.EstrategiasDificuldades)
            p.IneficienciaMedidas = Texto(processo.IneficienciaMedidas)

            ' The state is computed from the rows GuardarMedidas just wrote, not from the DTO, so
            ' it reflects the new validations.
            Dim estado = VerificaEstadoProcessoMedidas(processo.Sinalizacao.AnoLetivo, d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = p.Id).Select(AddressOf ToDto).ToList)
            For Each tipo In {DL54_TipoQuestionario.RTP, DL54_TipoQuestionario.PEI, DL54_TipoQuestionario.PIT}
                Dim r = d.RelatoriosDL54.FirstOrDefault(Function(x) x.IdProcesso = p.Id AndAlso x.Tipo = tipo)
                ' Only documents already stored are handled here. A document that is required but
                ' absent is not created by this loop.
                If r Is Nothing Then Continue For
                ' Example: taking away the last validated selective or additional measure makes
                ' estado.RTP False, so the stored RTP is deleted along with its "RTP" list of
                ' people responsible.
                If Not Exige(estado, tipo) Then
                    d.RelatoriosDL54.Remove(r)
                    ' tipo.ToString gives "RTP" or "PIT", matching the Lista strings
                    ' GuardarResponsaveis uses. The PEI has no list of its own, so nothing is
                    ' removed for it.
                    If tipo <> DL54_TipoQuestionario.PEI Then d.ResponsaveisDL54.RemoveAll(Function(x) x.IdProcesso = p.Id AndAlso x.Lista = tipo.ToString)
                    If tipo = DL54_TipoQuestionario.PIT Then d.EstagiosDL54.RemoveAll(Function(x) x.IdProcesso = p.Id)
                    log(DL54_ProcessoLogService.GrupoRelatorios, DL54_ProcessoLogService.TipoRemocao, "Eliminado o " & tipo.ToString & ", que as medidas deixaram de exigir.")
                Else
                    ' GuardarRelatorio returns at once when the DTO does not carry that document,
                    ' leaving the stored one unchanged.
                    GuardarRelatorio(r, Relatorio(processo, tipo), log)
                End If
            Next
            ' This check runs after the loop, so the people of a document deleted just above are
            ' not written back.
            If d.RelatoriosDL54.Any(Function(x) x.IdProcesso = p.Id AndAlso x.Tipo = DL54_TipoQuestionario.RTP) Then
                GuardarResponsaveis(p.Id, "RTP", processo.ResponsaveisImplementacaoMedidas, log)
            End If
            If d.RelatoriosDL54.Any(Function(x) x.IdProcesso = p.Id AndAlso x.Tipo = DL54_TipoQuestionario.PIT) Then
                GuardarResponsaveis(p.Id, "PIT", processo.ResponsaveisPIT, log)
                GuardarEstagios(p.Id, processo.Estagios, log)
            End If
            ' The decision data goes last. A single Store.Save then writes the whole save at once.
            GuardarDecisao(p, processo, log)
            Store.Save()
        End Sub

        ''' <summary>
        ''' The documents the measures validated by the EMAEI require (Decreto-Lei 54/2018): an RTP
        ''' for any selective or additional measure (art. 21.º), a PEI for significant curricular
        ''' adaptations (art. 24.º), a PIT for the individual transition plan (art. 25.º).
        ''' </summary>
        Public Shared Function VerificaEstadoProcessoMedidas(anoLetivo As Integer, medidas As List(Of DL54_ProcessoMedidas)) As DL54_EstadoMedidas
            ' Only measures validated by the EMAEI count. A measure that is only proposed requires
            ' no document.
            Dim decididas = medidas.Where(Function(x) x.Decidida).ToList
            ' Official codes come from the measure catalogue, and measure ids missing from it are
            ' dropped. The RTP test below uses each row's own category instead.
            Dim codigos = decididas.Select(Function(x) Store.Dados.MedidasDL54.FirstOrDefault(Function(m) m.Id = x.IdMedida)).
                Where(Function(m) m IsNot Nothing).Select(Function(m) m.CodigoOficial).ToList
            Return New DL54_EstadoMedidas With {
                .RTP = decididas.Any(Function(x) x.IdCategoria = DL54_Medida_Categoria.Seletivas.Id OrElse x.IdCategoria = DL54_Medida_Categoria.Adicionais.Id),
                .PEI = codigos.Contains(DL54_MedidasOficiais.AdaptacoesSignificativas),
                .PIT = codigos.Contains(DL54_MedidasOficiais.PlanoIndividualTransicao)}
        End Function

#End Region

#Region "Helpers shared by the DL 54 services"

        ''' <summary>The student's enrolment in the year: the one attended, or else the latest.</summary>
        Friend Shared Function MatriculaDoAno(idAluno As Integer, anoLetivo As Integer) As Matricula
            Dim d = Store.Dados
            ' Enrolments carry a class rather than a year, so the year's classes are collected
            ' first and enrolments are matched against them.
            Dim idsTurma = New HashSet(Of Integer)(d.Turmas.Where(Function(t) t.AnoLetivo = anoLetivo).Select(Function(t) t.Id))
            ' Ordering IsMatriculado descending puts attended enrolments first, and the higher Id
            ' breaks ties. Example: enrolment 10 attended and enrolment 15 with situation "TR"
            ' give 10; if both have left, 15.
            Return d.Matriculas.Where(Function(m) m.IdAluno = idAluno AndAlso idsTurma.Contains(m.IdTurma)).
                OrderByDescending(AddressOf IsMatriculado).ThenByDescending(Function(m) m.Id).FirstOrDefault
        End Function

        Friend Shared Function IsMatriculado(m As Matricula) As Boolean
            ' A blank situation counts as enrolled. The situation is upper-cased, so "tr" matches
            ' "TR". Nothing counts as not enrolled.
            Return m IsNot Nothing AndAlso (String.IsNullOrWhiteSpace(m.Situacao) OrElse Not SituacoesNaoMatriculado.Contains(m.Situacao.ToUpper))
        End Function

        Friend Shared Function TurmaDe(m As Matricula) As TurmaEscolar
            ' First throws when the class is missing. Enrolments from MatriculaDoAno always have
            ' their class among the year's Turmas.
            Return Store.Dados.Turmas.First(Function(t) t.Id = m.IdTurma)
        End Function

        Friend Shared Function ToDL54Turma(t As TurmaEscolar) As DL54_Turma
            Dim ano = Store.Dados.AnosCurriculares.FirstOrDefault(Function(a) a.Id = t.IdAnoCurricular)
            ' A class whose curricular year is not stored gets an empty abbreviation.
            Dim sigla = If(ano Is Nothing, "", ano.Sigla)
            Return New DL54_Turma(t.App, t.IdAnoCurricular, sigla, t.Id, t.Nome, InovarServices.NomesTurmas.NomeTurma(t, True, " "))
        End Function

        ''' <summary>The referral with its student, class (never Nothing) and active process.</summary>
        Friend Shared Function ToDto(s As SinalizacaoDL54) As DL54_Sinalizacao
            Dim d = Store.Dados
            ' A missing student yields an empty name and process number 0 rather than an error.
            Dim aluno = d.Alunos.FirstOrDefault(Function(a) a.Id = s.IdAluno)
            Dim m = MatriculaDoAno(s.IdAluno, s.AnoLetivo)
            Dim p = d.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
            Return New DL54_Sinalizacao With {
                .Id = s.Id, .AnoLetivo = s.AnoLetivo, .IdAluno = s.IdAluno, .DataSinalizacao = s.Data,
                .IdProfessorProposta = s.IdProfessorProposta, .IdUtilizadorProposta = s.IdUtilizadorProposta,
                .AlunoNome = If(aluno Is Nothing, "", aluno.Nome), .NumeroProcesso = If(aluno Is Nothing, 0, aluno.Processo),
                .IdMatricula = If(m Is Nothing, 0, m.Id),
                .DadosTurma = If(m Is Nothing, New DL54_Turma(0, 0, "", 0, "", ""), ToDL54Turma(TurmaDe(m))),
                .ProcessoAtivo = If(p Is Nothing, Nothing, ToProcessoSimples(p, s.IdAluno))}
        End Function

        Friend Shared Function ToProcessoSimples(p As ProcessoDL54, idAluno As Integer) As DL54_ProcessoSimples
            ' The three document flags only report whether a stored row of each type exists.
            Dim tipos = Store.Dados.RelatoriosDL54.Where(Function(x) x.IdProcesso = p.Id).Select(Function(x) x.Tipo).ToList
            Return New DL54_ProcessoSimples With {
                .Id = p.Id, .IdAluno = idAluno,
                .RTP = tipos.Contains(DL54_TipoQuestionario.RTP), .PEI = tipos.Contains(DL54_TipoQuestionario.PEI), .PIT = tipos.Contains(DL54_TipoQuestionario.PIT),
                .RTP_ReduzTurma = p.RTP_ReduzTurma, .Homologacao = p.Homologacao,
                .RTP_Publicado = p.RTP_Publicado, .PEI_Publicado = p.PEI_Publicado, .PIT_Publicado = p.PIT_Publicado,
                .IdUtilizadorEducacaoEspecial = If(p.IdUtilizadorEducacaoEspecial > 0, p.IdUtilizadorEducacaoEspecial, CType(Nothing, Integer?))}
        End Function

        ''' <summary>The process whole, for the referral given.</summary>
        Friend Shared Function ToProcessoCompleto(p As ProcessoDL54, sinalizacao As DL54_Sinalizacao) As DL54_ProcessoCompleto
            Dim d = Store.Dados
            Dim medidas = d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = p.Id).Select(AddressOf ToDto).ToList
            ' Each document's answers are copied into new DTOs, so editing the result does not
            ' touch the stored rows. A missing document gives Nothing.
            Dim relatorio = Function(tipo As DL54_TipoQuestionario)
                                Dim r = d.RelatoriosDL54.FirstOrDefault(Function(x) x.IdProcesso = p.Id AndAlso x.Tipo = tipo)
                                If r Is Nothing Then Return Nothing
                                Return New DL54_QuestionarioRespostas With {.Tipo = tipo, .Data = r.Data,
                                    .Respostas = r.Respostas.Select(Function(x) New DL54_Resposta With {.IdPergunta = x.IdPergunta, .Texto = x.Texto,
                                        .IdUtilizador = x.IdUtilizador, .Utilizador = x.Utilizador, .Data = x.Data}).ToList}
                            End Function
            ' People are returned in Ordem, which GuardarResponsaveis numbers from 1 when it
            ' writes the list.
            Dim responsaveis = Function(lista As String) d.ResponsaveisDL54.Where(Function(x) x.IdProcesso = p.Id AndAlso x.Lista = lista).
                OrderBy(Function(x) x.Ordem).Select(Function(x) New DTOElemento(x.IdUtilizador, x.Nome, x.Funcao) With {.ElementoLivre = x.Livre}).ToList
            Dim c As New DL54_ProcessoCompleto With {
                .Id = p.Id, .Ativo = p.Ativo, .Sinalizacao = sinalizacao, .Medidas = medidas,
                .Fundamentacao = Texto(p.Fundamentacao), .EstrategiasDificuldades = Texto(p.EstrategiasDificuldades), .IneficienciaMedidas = Texto(p.IneficienciaMedidas),
                .EstadoMedidas = VerificaEstadoProcessoMedidas(sinalizacao.AnoLetivo, medidas),
                .RTP = relatorio(DL54_TipoQuestionario.RTP), .PEI = relatorio(DL54_TipoQuestionario.PEI), .PIT = relatorio(DL54_TipoQuestionario.PIT),
                .ResponsaveisImplementacaoMedidas = responsaveis("RTP"), .ResponsaveisPIT = responsaveis("PIT"),
                .Estagios = d.EstagiosDL54.Where(Function(x) x.IdProcesso = p.Id).Select(Function(x) New DL54_Estagio With {
                    .Id = x.Id, .Local = x.Local, .Atividades = x.Atividades, .Competencias = x.Competencias,
                    .Calendarizacao = x.Calendarizacao, .Responsavel = x.Responsavel}).ToList,
                .IdUtilizadorEducacaoEspecial = If(p.IdUtilizadorEducacaoEspecial > 0, p.IdUtilizadorEducacaoEspecial, CType(Nothing, Integer?)),
                .TemNSE = p.NSE, .RTP_ReduzTurma = p.RTP_ReduzTurma,
                .RTPAprovadoPorEE = p.RTPAprovadoPorEE, .RTPAprovadoPorEEData = p.RTPAprovadoPorEEData, .Homologacao = p.Homologacao,
                .RTP_Publicado = p.RTP_Publicado, .PEI_Publicado = p.PEI_Publicado, .PIT_Publicado = p.PIT_Publicado}
            ' The Tem flags are set after construction because they depend on the document DTOs
            ' built just above.
            c.TemRTP = c.RTP IsNot Nothing
            c.TemPEI = c.PEI IsNot Nothing
            c.TemPIT = c.PIT IsNot Nothing
            Return c
        End Function

        Friend Shared Function ToDto(m As ProcessoMedidaDL54) As DL54_ProcessoMedidas
            Dim medida = Store.Dados.MedidasDL54.FirstOrDefault(Function(x) x.Id = m.IdMedida)
            ' A measure missing from the catalogue gets an empty description instead of failing.
            Return New DL54_ProcessoMedidas With {.Id = m.Id, .IdProcesso = m.IdProcesso, .IdMedida = m.IdMedida, .IdCategoria = m.IdCategoria,
                .Proposta = m.Proposta, .Decidida = m.Decidida, .DataValidacao = m.DataValidacao, .Descricao = If(medida Is Nothing, "", medida.Descricao)}
        End Function

        Friend Shared Function CriarSinalizacao(anoLetivo As Integer, idAluno As Integer, idProfessor As Integer, idUtilizador As Integer) As SinalizacaoDL54
            Dim d = Store.Dados
            ' Negative teacher or user ids are clamped to 0. The referral is dated today.
            Dim s As New SinalizacaoDL54 With {.Id = Store.NextId(d.SinalizacoesDL54, Function(x) x.Id), .AnoLetivo = anoLetivo, .IdAluno = idAluno,
                .Data = Today, .IdProfessorProposta = Math.Max(idProfessor, 0), .IdUtilizadorProposta = Math.Max(idUtilizador, 0)}
            d.SinalizacoesDL54.Add(s)
            Return s
        End Function

        ''' <summary>A new active process of the referral (the revision number given).</summary>
        Friend Shared Function CriarProcesso(idSinalizacao As Integer, revisao As Integer) As ProcessoDL54
            Dim d = Store.Dados
            ' The new process starts active with empty texts, so Texto comparisons on it see ""
            ' rather than Nothing.
            Dim p As New ProcessoDL54 With {.Id = Store.NextId(d.ProcessosDL54, Function(x) x.Id), .IdSinalizacao = idSinalizacao,
                .Revisao = revisao, .Ativo = True, .DataCriacao = Now, .Fundamentacao = "", .EstrategiasDificuldades = "", .IneficienciaMedidas = ""}
            d.ProcessosDL54.Add(p)
            Return p
        End Function

        Friend Shared Function DescricaoRevisao(p As ProcessoDL54) As String
            ' Revision 0 reads "Registo inicial" and revision 2 reads "Revisão 2", each followed
            ' by " - " and the creation date in dd-MM-yyyy form.
            Return If(p.Revisao = 0, "Registo inicial", "Revisão " & p.Revisao) & " - " & p.DataCriacao.ToString("dd-MM-yyyy")
        End Function

        Friend Shared Function Texto(s As String) As String
            ' Nothing is mapped to "" so stored and submitted texts compare and save uniformly.
            Return If(s, "")
        End Function

#End Region

#Region "Saving a process"

        Private Shared Sub GuardarMedidas(p As ProcessoDL54, medidas As List(Of DL54_ProcessoMedidas), log As Action(Of String, String, String))
            Dim d = Store.Dados
            ' A Nothing list is treated as empty, which removes every stored measure of the
            ' process.
            Dim novas = If(medidas, New List(Of DL54_ProcessoMedidas))
            Dim guardadas = d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = p.Id).ToList
            ' A stored row whose Id is absent from the submitted list is removed. guardadas is a
            ' separate list, so removing from the store does not disturb this loop.
            For Each g In guardadas.Where(Function(x) Not novas.Any(Function(n) n.Id = x.Id))
                d.ProcessoMedidasDL54.Remove(g)
                log(DL54_ProcessoLogService.GrupoMedidas, DL54_ProcessoLogService.TipoRemocao, "Retirada a medida " & NomeMedida(g.IdMedida) & ".")
            Next
            For Each n In novas
                ' A submitted measure with Id 0, or with an Id not among this process's rows,
                ' matches nothing and becomes a new row.
                Dim g = guardadas.FirstOrDefault(Function(x) n.Id > 0 AndAlso x.Id = n.Id)
                If g Is Nothing Then
                    g = New ProcessoMedidaDL54 With {.Id = Store.NextId(d.ProcessoMedidasDL54, Function(x) x.Id), .IdProcesso = p.Id,
                        .IdMedida = n.IdMedida, .IdCategoria = n.IdCategoria, .Proposta = n.Proposta, .Decidida = n.Decidida,
                        .DataValidacao = If(n.Decidida, Today, CType(Nothing, Date?))}
                    d.ProcessoMedidasDL54.Add(g)
                    log(DL54_ProcessoLogService.GrupoMedidas, DL54_ProcessoLogService.TipoInsercao, "Medida " & NomeMedida(g.IdMedida) & ": " & EstadoMedida(g) & ".")
                ElseIf g.Proposta <> n.Proposta OrElse g.Decidida <> n.Decidida Then
                    Dim antes = EstadoMedida(g)
                    ' The validation date is set only when a measure becomes validated and is
                    ' cleared when it stops being so. Example: a measure already validated
                    ' yesterday keeps yesterday's date.
                    If n.Decidida AndAlso Not g.Decidida Then g.DataValidacao = Today
                    If Not n.Decidida Then g.DataValidacao = Nothing
                    g.Proposta = n.Proposta
                    g.Decidida = n.Decidida
                    log(DL54_ProcessoLogService.GrupoMedidas, DL54_ProcessoLogService.TipoAlteracao, "Medida " & NomeMedida(g.IdMedida) & ": de " & antes & " para " & EstadoMedida(g) & ".")
                End If
                ' Stored values are written back so the caller's DTO carries the real Id, process
                ' and validation date after saving.
                n.Id = g.Id
                n.IdProcesso = p.Id
                n.DataValidacao = g.DataValidacao
            Next
        End Sub

        Private Shared Function NomeMedida(idMedida As Integer) As String
            Dim m = Store.Dados.MedidasDL54.FirstOrDefault(Function(x) x.Id = idMedida)
            ' An unknown id shows as the id in brackets, for example "(42)". A known one shows its
            ' quoted description with its category in lower case.
            Return If(m Is Nothing, "(" & idMedida & ")", """" & m.Descricao & """ (" & DL54_Medida_Categoria.FromID(m.IdCategoria).Descricao.ToLower & ")")
        End Function

        Private Shared Function EstadoMedida(m As ProcessoMedidaDL54) As String
            ' Both flags are tested first, because either single test would otherwise catch that
            ' case.
            If m.Proposta AndAlso m.Decidida Then Return "proposta e validada pela EMAEI"
            If m.Decidida Then Return "validada pela EMAEI"
            If m.Proposta Then Return "proposta"
            Return "sem proposta nem validação"
        End Function

        Private Shared Function Exige(estado As DL54_EstadoMedidas, tipo As DL54_TipoQuestionario) As Boolean
            Select Case tipo
                ' Any type other than RTP or PEI is answered as the PIT.
                Case DL54_TipoQuestionario.RTP : Return estado.RTP
                Case DL54_TipoQuestionario.PEI : Return estado.PEI
                Case Else : Return estado.PIT
            End Select
        End Function

        ''' <summary>The process's RTP, PEI or PIT (Nothing when it has not got it).</summary>
        Friend Shared Function Relatorio(processo As DL54_ProcessoCompleto, tipo As DL54_TipoQuestionario) As DL54_QuestionarioRespostas
            Select Case tipo
                ' The Else branch maps every other type to the PIT, as Exige does.
                Case DL54_TipoQuestionario.RTP : Return processo.RTP
                Case DL54_TipoQuestionario.PEI : Return processo.PEI
                Case Else : Return processo.PIT
            End Select
        End Function

        Private Shared Sub GuardarRelatorio(r As RelatorioDL54, dto As DL54_QuestionarioRespostas, log As Action(Of String, String, String))
            ' A missing DTO leaves the stored document untouched, including its date and answers.
            If dto Is Nothing Then Return
            ' An answer counts as changed when its text differs from the stored answer with the
            ' same question id. A new question with non-empty text counts as changed, while a
            ' dropped answer is not counted. Example: two edited answers log "Alteradas 2
            ' respostas".
            Dim alteradas = dto.Respostas.Where(Function(n) Texto(n.Texto) <> Texto(r.Respostas.Where(Function(x) x.IdPergunta = n.IdPergunta).Select(Function(x) x.Texto).FirstOrDefault)).ToList
            ' Nullable.Equals treats two empty dates as equal, so only a real change of date is
            ' logged.
            If Not Nullable.Equals(r.Data, dto.Data) Then
                log(DL54_ProcessoLogService.GrupoRelatorios, DL54_ProcessoLogService.TipoAlteracao, "Data de elaboração do " & r.Tipo.ToString & ": " & If(dto.Data.HasValue, dto.Data.Value.ToString("dd-MM-yyyy"), "sem data") & ".")
            End If
            If alteradas.Any Then
                log(DL54_ProcessoLogService.GrupoRelatorios, DL54_ProcessoLogService.TipoAlteracao, "Alteradas " & alteradas.Count & " respostas do " & r.Tipo.ToString & ".")
            End If
            ' The date and answers are replaced from the DTO even when nothing was logged.
            r.Data = dto.Data
            r.Respostas = dto.Respostas.Select(Function(x) New RespostaRelatorioDL54 With {.IdPergunta = x.IdPergunta, .Texto = x.Texto,
                .IdUtilizador = x.IdUtilizador, .Utilizador = x.Utilizador, .Data = x.Data}).ToList
        End Sub

        Private Shared Sub GuardarResponsaveis(idProcesso As Integer, lista As String, responsaveis As List(Of DTOElemento), log As Action(Of String, String, String))
            Dim d = Store.Dados
            Dim novos = If(responsaveis, New List(Of DTOElemento))
            Dim texto = Function(l As IEnumerable(Of String)) String.Join("; ", l)
            ' Both lists are rendered as "Nome (Funcao)" joined by "; ", so reordering counts as a
            ' change. A difference outside names, roles and order is not stored.
            Dim antes = texto(d.ResponsaveisDL54.Where(Function(x) x.IdProcesso = idProcesso AndAlso x.Lista = lista).OrderBy(Function(x) x.Ordem).Select(Function(x) x.Nome & " (" & x.Funcao & ")"))
            Dim depois = texto(novos.Select(Function(x) x.NomeElemento & " (" & x.NomeDisciplina & ")"))
            If antes = depois Then Return
            ' The whole list is replaced, renumbering Ordem from 1 in the submitted order.
            d.ResponsaveisDL54.RemoveAll(Function(x) x.IdProcesso = idProcesso AndAlso x.Lista = lista)
            For i = 0 To novos.Count - 1
                d.ResponsaveisDL54.Add(New ResponsavelDL54 With {.Id = Store.NextId(d.ResponsaveisDL54, Function(x) x.Id), .IdProcesso = idProcesso, .Lista = lista,
                    .Ordem = i + 1, .IdUtilizador = novos(i).FK_Utilizador, .Nome = novos(i).NomeElemento, .Funcao = novos(i).NomeDisciplina, .Livre = novos(i).ElementoLivre})
            Next
            ' An empty list is logged as "nenhum".
            log(DL54_ProcessoLogService.GrupoRelatorios, DL54_ProcessoLogService.TipoAlteracao,
                If(lista = "RTP", "Responsáveis pela implementação das medidas: ", "Responsáveis pela elaboração do PIT: ") & If(depois = "", "nenhum", depois) & ".")
        End Sub

        Private Shared Sub GuardarEstagios(idProcesso As Integer, estagios As List(Of DL54_Estagio), log As Action(Of String, String, String))
            Dim d = Store.Dados
            Dim novos = If(estagios, New List(Of DL54_Estagio))
            Dim texto = Function(l As IEnumerable(Of String)) String.Join("; ", l)
            Dim guardados = d.EstagiosDL54.Where(Function(x) x.IdProcesso = idProcesso).ToList
            ' Placements are compared by their five text fields joined with "|", in stored order.
            ' Ids take no part in the comparison.
            Dim antes = texto(guardados.Select(Function(x) String.Join("|", x.Local, x.Atividades, x.Competencias, x.Calendarizacao, x.Responsavel)))
            Dim depois = texto(novos.Select(Function(x) String.Join("|", x.Local, x.Atividades, x.Competencias, x.Calendarizacao, x.Responsavel)))
            If antes = depois Then Return
            d.EstagiosDL54.RemoveAll(Function(x) x.IdProcesso = idProcesso)
            For Each e In novos
                ' A placement keeps its Id when it has a positive one, and new ones get the next
                ' free Id. The Id is written back to the DTO just below.
                Dim g As New EstagioDL54 With {.Id = If(e.Id > 0, e.Id, Store.NextId(d.EstagiosDL54, Function(x) x.Id)), .IdProcesso = idProcesso,
                    .Local = e.Local, .Atividades = e.Atividades, .Competencias = e.Competencias, .Calendarizacao = e.Calendarizacao, .Responsavel = e.Responsavel}
                d.EstagiosDL54.Add(g)
                e.Id = g.Id
            Next
            ' The log lists each placement as its place with its schedule in brackets, or
            ' "nenhuma" when none is left.
            log(DL54_ProcessoLogService.GrupoRelatorios, DL54_ProcessoLogService.TipoAlteracao,
                "Experiências em contexto laboral do PIT: " & If(novos.Any, String.Join("; ", novos.Select(Function(x) x.Local & " (" & x.Calendarizacao & ")")), "nenhuma") & ".")
        End Sub

        Private Shared Sub GuardarDecisao(p As ProcessoDL54, processo As DL54_ProcessoCompleto, log As Action(Of String, String, String))
            Dim grupo = DL54_ProcessoLogService.GrupoDecisao, alteracao = DL54_ProcessoLogService.TipoAlteracao
            Dim data = Function(x As Date?) If(x.HasValue, x.Value.ToString("dd-MM-yyyy"), "sem data")
            ' A missing teacher becomes 0, so clearing the teacher compares and stores as 0.
            Dim idEE = If(processo.IdUtilizadorEducacaoEspecial, 0)
            If p.IdUtilizadorEducacaoEspecial <> idEE Then
                ' The teacher's full name is looked up in the user name cache only for the log
                ' text.
                log(grupo, alteracao, "Docente de educação especial: " & If(idEE > 0, EnsinoBasico.UserNameCache.GetUserFullName(idEE), "nenhum") & ".")
                p.IdUtilizadorEducacaoEspecial = idEE
            End If
            ' The opinion and its date are logged and stored together when either one changes.
            If Not Nullable.Equals(p.RTPAprovadoPorEE, processo.RTPAprovadoPorEE) OrElse Not Nullable.Equals(p.RTPAprovadoPorEEData, processo.RTPAprovadoPorEEData) Then
                log(grupo, alteracao, "Parecer do encarregado de educação sobre o RTP: " &
                    If(Not processo.RTPAprovadoPorEE.HasValue, "sem parecer", If(processo.RTPAprovadoPorEE.Value, "favorável", "desfavorável") & ", " & data(processo.RTPAprovadoPorEEData)) & ".")
                p.RTPAprovadoPorEE = processo.RTPAprovadoPorEE
                p.RTPAprovadoPorEEData = processo.RTPAprovadoPorEEData
            End If
            If Not Nullable.Equals(p.Homologacao, processo.Homologacao) Then
                log(grupo, alteracao, "Homologação: " & data(processo.Homologacao) & ".")
                p.Homologacao = processo.Homologacao
            End If
            ' Each tuple holds the document name, the stored flag and the submitted flag. A row is
            ' logged only for a document whose flag changes.
            For Each x In {Tuple.Create("RTP", p.RTP_Publicado, processo.RTP_Publicado), Tuple.Create("PEI", p.PEI_Publicado, processo.PEI_Publicado), Tuple.Create("PIT", p.PIT_Publicado, processo.PIT_Publicado)}
                If x.Item2 <> x.Item3 Then log(grupo, alteracao, If(x.Item3, "Disponibilizado", "Deixou de estar disponível") & " o " & x.Item1 & " ao encarregado de educação.")
            Next
            ' The three flags are assigned whether or not they changed.
            p.RTP_Publicado = processo.RTP_Publicado
            p.PEI_Publicado = processo.PEI_Publicado
            p.PIT_Publicado = processo.PIT_Publicado
        End Sub

#End Region

    End Class

End Namespace
