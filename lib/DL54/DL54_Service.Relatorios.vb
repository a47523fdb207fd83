Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_Service

        ''' <summary>Creates the process's RTP, PEI or PIT, empty; nothing when it already has it.</summary>
        Public Shared Sub AssociarReport(idProcesso As Integer, tipo As DL54_TipoQuestionario, user As String, ip As String)
            Dim d = Store.Dados
            Dim p = d.ProcessosDL54.First(Function(x) x.Id = idProcesso)
            If d.RelatoriosDL54.Any(Function(x) x.IdProcesso = p.Id AndAlso x.Tipo = tipo) Then Return
            d.RelatoriosDL54.Add(New RelatorioDL54 With {.Id = Store.NextId(d.RelatoriosDL54, Function(x) x.Id), .IdProcesso = p.Id, .Tipo = tipo})
            DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoRelatorios, DL54_ProcessoLogService.TipoInsercao, "Criado o " & tipo.ToString & ".", user, 0, ip)
        End Sub

        ''' <summary>
        ''' Makes a copy of the active process the new active revision, keeping the old one as history:
        ''' measures, texts, documents, people responsible, work placements and special-education
        ''' teacher are copied; the guardian's opinion, the homologation and the publication are not,
        ''' so that the revision can be edited.
        ''' </summary>
        Public Shared Sub AddRevisao(idSinalizacao As Integer, user As String, ip As String)
            Dim d = Store.Dados
            Dim processos = d.ProcessosDL54.Where(Function(x) x.IdSinalizacao = idSinalizacao).ToList
            Dim antigo = processos.First(Function(x) x.Ativo)
            antigo.Ativo = False
            Dim p = CriarProcesso(idSinalizacao, processos.Max(Function(x) x.Revisao) + 1)
            p.Fundamentacao = antigo.Fundamentacao
            p.EstrategiasDificuldades = antigo.EstrategiasDificuldades
            p.IneficienciaMedidas = antigo.IneficienciaMedidas
            p.NSE = antigo.NSE
            p.RTP_ReduzTurma = antigo.RTP_ReduzTurma
            p.IdUtilizadorEducacaoEspecial = antigo.IdUtilizadorEducacaoEspecial

            For Each m In d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = antigo.Id).ToList
                d.ProcessoMedidasDL54.Add(New ProcessoMedidaDL54 With {.Id = Store.NextId(d.ProcessoMedidasDL54, Function(x) x.Id), .IdProcesso = p.Id,
                    .IdMedida = m.IdMedida, .IdCategoria = m.IdCategoria, .Proposta = m.Proposta, .Decidida = m.Decidida, .DataValidacao = m.DataValidacao})
            Next
            Copiar(d.RelatoriosDL54.Where(Function(x) x.IdProcesso = antigo.Id), p.Id)
            Copiar(d.ResponsaveisDL54.Where(Function(x) x.IdProcesso = antigo.Id), p.Id)
            Copiar(d.EstagiosDL54.Where(Function(x) x.IdProcesso = antigo.Id), p.Id)
            DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoRevisoes, DL54_ProcessoLogService.TipoInsercao,
                                             "Criada a revisão " & p.Revisao & ", cópia de """ & DescricaoRevisao(antigo) & """.", user, 0, ip)
        End Sub

        ''' <summary>Adds copies of the documents (with their answers) to the process.</summary>
        Friend Shared Sub Copiar(relatorios As IEnumerable(Of RelatorioDL54), idProcesso As Integer)
            Dim d = Store.Dados
            For Each r In relatorios.ToList
                d.RelatoriosDL54.Add(New RelatorioDL54 With {.Id = Store.NextId(d.RelatoriosDL54, Function(x) x.Id), .IdProcesso = idProcesso, .Tipo = r.Tipo, .Data = r.Data,
                    .Respostas = r.Respostas.Select(Function(x) New RespostaRelatorioDL54 With {.IdPergunta = x.IdPergunta, .Texto = x.Texto,
                        .IdUtilizador = x.IdUtilizador, .Utilizador = x.Utilizador, .Data = x.Data}).ToList})
            Next
        End Sub

        ''' <summary>Adds copies of the people responsible to the process.</summary>
        Friend Shared Sub Copiar(responsaveis As IEnumerable(Of ResponsavelDL54), idProcesso As Integer)
            Dim d = Store.Dados
            For Each r In responsaveis.ToList
                d.ResponsaveisDL54.Add(New ResponsavelDL54 With {.Id = Store.NextId(d.ResponsaveisDL54, Function(x) x.Id), .IdProcesso = idProcesso, .Lista = r.Lista,
                    .Ordem = r.Ordem, .IdUtilizador = r.IdUtilizador, .Nome = r.Nome, .Funcao = r.Funcao, .Livre = r.Livre})
            Next
        End Sub

        ''' <summary>Adds copies of the work placements to the process.</summary>
        Friend Shared Sub Copiar(estagios As IEnumerable(Of EstagioDL54), idProcesso As Integer)
            Dim d = Store.Dados
            For Each e In estagios.ToList
                d.EstagiosDL54.Add(New EstagioDL54 With {.Id = Store.NextId(d.EstagiosDL54, Function(x) x.Id), .IdProcesso = idProcesso, .Local = e.Local,
                    .Atividades = e.Atividades, .Competencias = e.Competencias, .Calendarizacao = e.Calendarizacao, .Responsavel = e.Responsavel})
            Next
        End Sub

        ''' <summary>
        ''' Deletes the revision with its measures, documents, people responsible and work placements;
        ''' when it was the active one, the latest of the others becomes active again. A referral's
        ''' only process is not deleted.
        ''' </summary>
        Public Shared Sub DeleteRevisao(idSinalizacao As Integer, idRevisao As Integer, user As String, ip As String)
            Dim d = Store.Dados
            Dim processos = d.ProcessosDL54.Where(Function(x) x.IdSinalizacao = idSinalizacao).ToList
            Dim p = processos.FirstOrDefault(Function(x) x.Id = idRevisao)
            If p Is Nothing OrElse processos.Count < 2 Then Return
            d.ProcessoMedidasDL54.RemoveAll(Function(x) x.IdProcesso = p.Id)
            d.RelatoriosDL54.RemoveAll(Function(x) x.IdProcesso = p.Id)
            d.ResponsaveisDL54.RemoveAll(Function(x) x.IdProcesso = p.Id)
            d.EstagiosDL54.RemoveAll(Function(x) x.IdProcesso = p.Id)
            d.ProcessosDL54.Remove(p)
            processos.Remove(p)
            Dim ativo = processos.FirstOrDefault(Function(x) x.Ativo)
            If ativo Is Nothing Then
                ativo = processos.OrderByDescending(Function(x) x.Revisao).First
                ativo.Ativo = True
            End If
            DL54_ProcessoLogService.Registar(ativo, DL54_ProcessoLogService.GrupoRevisoes, DL54_ProcessoLogService.TipoRemocao,
                                             "Eliminada a revisão """ & DescricaoRevisao(p) & """; o registo ativo é """ & DescricaoRevisao(ativo) & """.", user, 0, ip)
        End Sub

        ''' <summary>One process (revision) of the referral, whole; Nothing when there is none with the Id.</summary>
        Public Shared Function GetProcessoCompletoById(idProcesso As Integer, sinalizacao As DL54_Sinalizacao) As DL54_ProcessoCompleto
            Dim p = Store.Dados.ProcessosDL54.FirstOrDefault(Function(x) x.Id = idProcesso AndAlso x.IdSinalizacao = sinalizacao.Id)
            Return If(p Is Nothing, Nothing, ToProcessoCompleto(p, sinalizacao))
        End Function

        ''' <summary>Stores the EMAEI validation dates of the measures (Nothing clears one).</summary>
        Public Shared Sub SaveDataValidacaoMedidas(medidas As List(Of DL54_ProcessoMedidas), user As String, ip As String)
            Dim d = Store.Dados
            For Each m In medidas
                Dim g = d.ProcessoMedidasDL54.FirstOrDefault(Function(x) x.Id = m.Id)
                If g Is Nothing OrElse Nullable.Equals(g.DataValidacao, m.DataValidacao) Then Continue For
                g.DataValidacao = m.DataValidacao
                DL54_ProcessoLogService.Registar(d.ProcessosDL54.First(Function(x) x.Id = g.IdProcesso), DL54_ProcessoLogService.GrupoMedidas, DL54_ProcessoLogService.TipoAlteracao,
                                                 "Data de validação pela EMAEI da medida " & NomeMedida(g.IdMedida) & ": " &
                                                 If(g.DataValidacao.HasValue, g.DataValidacao.Value.ToString("dd-MM-yyyy"), "sem data") & ".", user, 0, ip, False)
            Next
            Store.Save()
        End Sub

    End Class

End Namespace
