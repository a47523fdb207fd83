Imports DL54
Imports EnsinoBasico
Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace Relatorios.Alunos

    ''' <summary>The parts of the DL 54 documents of a process (EB209a, e–i), written into a <see cref="RelatorioHtml"/>.</summary>
    Friend Module DL54Documentos

        ''' <summary>The process whole, with its referral; Nothing when there is none with the Id.</summary>
        Friend Function Processo(idProcesso As Integer) As DL54_ProcessoCompleto
            ' The process is looked up in the store first, so an unknown id returns Nothing and
            ' never reaches the service. The referral passed along is the one named by the
            ' process's own IdSinalizacao.
            Dim p = Store.Dados.ProcessosDL54.FirstOrDefault(Function(x) x.Id = idProcesso)
            If p Is Nothing Then Return Nothing
            Return DL54_Service.GetProcessoCompletoById(p.Id, DL54_Service.GetSinalizacao(p.IdSinalizacao))
        End Function

        ''' <summary>The active process of the student's referral of the year; Nothing when the student is not flagged.</summary>
        Friend Function ProcessoDoAluno(idAluno As Integer, anoLetivo As Integer) As DL54_ProcessoCompleto
            ' This takes the first referral matching both the student and the year.
            ' GetProcessoCompletoAtivo then chooses which of that referral's processes is
            ' returned.
            Dim s = Store.Dados.SinalizacoesDL54.FirstOrDefault(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = anoLetivo)
            If s Is Nothing Then Return Nothing
            Return DL54_Service.GetProcessoCompletoAtivo(DL54_Service.GetSinalizacao(s.Id))
        End Function

        ''' <summary>
        ''' Writes one document per process (Nothing left out), each with the student's heading,
        ''' what escrever writes and the signature, and sends the file: named after the report and
        ''' the student's process number for one student (umAluno), after the time for many.
        ''' </summary>
        Friend Sub Enviar(codigo As String, titulo As String, processos As IEnumerable(Of DL54_ProcessoCompleto), umAluno As Boolean, escrever As Action(Of RelatorioHtml, DL54_ProcessoCompleto))
            Dim doc As New RelatorioHtml(titulo)
            ' Nothing entries are dropped here, so callers can pass the results of Processo or
            ' ProcessoDoAluno straight in. Only the filtered list decides the page breaks and the
            ' file name.
            Dim lista = processos.Where(Function(x) x IsNot Nothing).ToList
            For i = 0 To lista.Count - 1
                ' A page break goes between documents only, so the first document starts on the
                ' current page.
                If i > 0 Then doc.NovaPagina()
                Cabecalho(doc, lista(i))
                escrever(doc, lista(i))
                Assinatura(doc, lista(i))
            Next
            ' Example: codigo "EB209a" with one student whose process number is 123 gives
            ' "EB209a_123". Several processes give the time instead, as in
            ' "EB209a_20250101_093000". A list left empty by the filter also takes the time, and
            ' the loop writes nothing into the document.
            doc.Enviar(codigo & "_" & If(umAluno AndAlso lista.Count = 1, CStr(lista(0).Sinalizacao.NumeroProcesso), Now.ToString("yyyyMMdd_HHmmss")))
        End Sub

        ''' <summary>The student (name, process number, class, school year) and the revision.</summary>
        Private Sub Cabecalho(doc As RelatorioHtml, processo As DL54_ProcessoCompleto)
            Dim s = processo.Sinalizacao
            ' AnoLetivo is matched against the Id of the school years. When no year matches, the
            ' bare number is shown instead of the designation.
            Dim ano = Store.Dados.AnosEscolares.FirstOrDefault(Function(x) x.Id = s.AnoLetivo)
            doc.Seccao(s.AlunoNome)
            doc.Campo("N.º de processo", s.NumeroProcesso)
            doc.Campo("Turma", s.DadosTurma.NomeTurmaComAno)
            doc.Campo("Ano letivo", If(ano Is Nothing, CStr(s.AnoLetivo), ano.Designacao))
            ' The revision text is built from the store's own record of the process, not from the
            ' completed object passed in.
            doc.Campo("Registo", DL54_Service.DescricaoRevisao(Store.Dados.ProcessosDL54.First(Function(x) x.Id = processo.Id)))
        End Sub

        ''' <summary>The referral: its date and who made it; with propostas, the measures proposed and the reasons.</summary>
        Friend Sub Sinalizacao(doc As RelatorioHtml, processo As DL54_ProcessoCompleto, propostas As Boolean)
            Dim s = processo.Sinalizacao
            ' The check for a value above zero keeps a zero id from matching a teacher. With no
            ' teacher found, the name comes from IdUtilizadorProposta; otherwise it comes from the
            ' teacher's user id.
            Dim docente = Store.Dados.Docentes.FirstOrDefault(Function(x) s.IdProfessorProposta > 0 AndAlso x.Id = s.IdProfessorProposta)
            doc.Campo("Data da sinalização", s.DataSinalizacao.ToString("dd-MM-yyyy"))
            doc.Campo("Sinalizado por", UserNameCache.GetUserFullName(If(docente Is Nothing, s.IdUtilizadorProposta, docente.IdUtilizador)))
            ' Without propostas, the referral shows only its date and author.
            If Not propostas Then Return
            doc.Seccao("Medidas propostas")
            ' Only the measures flagged Proposta are listed, without the validation columns. The
            ' reasons are shown without the insufficiency text.
            TabelaMedidas(doc, processo.Medidas.Where(Function(x) x.Proposta), False)
            Textos(doc, processo, False)
        End Sub

        ''' <summary>The measures of the process, proposed and validated by the EMAEI, and the reasons.</summary>
        Friend Sub Medidas(doc As RelatorioHtml, processo As DL54_ProcessoCompleto)
            doc.Seccao("Medidas de suporte à aprendizagem e à inclusão")
            ' All measures are listed, with their proposal and validation columns, and the
            ' insufficiency text may follow.
            TabelaMedidas(doc, processo.Medidas, True)
            Textos(doc, processo, True)
        End Sub

        ''' <summary>The RTP, PEI or PIT: its date, the questionnaire's answers and its lists.</summary>
        Friend Sub Documento(doc As RelatorioHtml, processo As DL54_ProcessoCompleto, tipo As DL54_TipoQuestionario)
            Dim respostas = DL54_Service.Relatorio(processo, tipo)
            ' Any tipo other than RTP or PEI gets the PIT questionnaire.
            Dim q = If(tipo = DL54_TipoQuestionario.RTP, DL54_QuestionarioService.GetQuestionarioRTP(processo),
                       If(tipo = DL54_TipoQuestionario.PEI, DL54_QuestionarioService.GetQuestionarioPEI(processo), DL54_QuestionarioService.GetQuestionarioPIT(processo, True)))
            ' respostas is used without a check; the callers in EB209_RTP_PEI_PIT only pass
            ' processes for which DL54_Service.Relatorio is not Nothing.
            doc.Campo("Data da elaboração", Data(respostas.Data))
            For Each s In q.Seccoes
                doc.Seccao(s.Nome)
                For Each p In s.Perguntas
                    doc.Campo(p.Texto, p.Resposta)
                Next
            Next
            ' Only RTP adds the implementers and the special education teacher, and only PIT adds
            ' its own list. PEI ends with the questionnaire.
            If tipo = DL54_TipoQuestionario.RTP Then
                Responsaveis(doc, "Responsáveis pela implementação das medidas", processo.ResponsaveisImplementacaoMedidas)
                doc.Seccao("Docente de educação especial")
                ' A process with no special education user shows a dash.
                doc.Paragrafo(If(processo.IdUtilizadorEducacaoEspecial.HasValue, UserNameCache.GetUserFullName(processo.IdUtilizadorEducacaoEspecial.Value), "—"))
            ElseIf tipo = DL54_TipoQuestionario.PIT Then
                Responsaveis(doc, "Responsáveis pela elaboração do PIT", processo.ResponsaveisPIT)
            End If
        End Sub

        ''' <summary>The guardian's opinion of the RTP, the homologation and the publication.</summary>
        Friend Sub Decisao(doc As RelatorioHtml, processo As DL54_ProcessoCompleto)
            doc.Seccao("Parecer e decisão")
            ' With no RTPAprovadoPorEE value, the field reads "Sem parecer". Otherwise
            ' IsAprovadoEE chooses the word and the date is appended, for example "Favorável
            ' (05-03-2025)".
            doc.Campo("Parecer do encarregado de educação sobre o RTP",
                      If(Not processo.RTPAprovadoPorEE.HasValue, "Sem parecer", If(processo.IsAprovadoEE, "Favorável", "Desfavorável") & " (" & Data(processo.RTPAprovadoPorEEData) & ")"))
            doc.Campo("Homologação", Data(processo.Homologacao))
            ' The order stays RTP, PEI, PIT. For example, RTP and PIT published give "RTP, PIT",
            ' and none published gives a dash.
            Dim publicados = {Tuple.Create("RTP", processo.RTP_Publicado), Tuple.Create("PEI", processo.PEI_Publicado), Tuple.Create("PIT", processo.PIT_Publicado)}.
                Where(Function(x) x.Item2).Select(Function(x) x.Item1).ToList
            doc.Campo("Disponibilizado ao encarregado de educação", If(publicados.Any, String.Join(", ", publicados), "—"))
        End Sub

        ''' <summary>The signature set for the year's documents, when there is one.</summary>
        Private Sub Assinatura(doc As RelatorioHtml, processo As DL54_ProcessoCompleto)
            Dim a = DL54_ConfigService.AssinaturasGet(processo.Sinalizacao.AnoLetivo)
            ' The signature is left out only when both cargo and name are empty. If just one is
            ' set, the block still prints with the other part blank.
            If a.Cargo = "" AndAlso a.Nome = "" Then Return
            ' The line breaks give the cargo, a blank line, the line to sign on, then the name.
            doc.Paragrafo(a.Cargo & vbLf & vbLf & "______________________________" & vbLf & a.Nome)
        End Sub

        Private Sub TabelaMedidas(doc As RelatorioHtml, medidas As IEnumerable(Of DL54_ProcessoMedidas), comValidacao As Boolean)
            ' Rows are sorted by category id and then by description, so the measures of one
            ' category sit together.
            Dim linhas = medidas.OrderBy(Function(x) x.IdCategoria).ThenBy(Function(x) x.Descricao).ToList
            ' An empty list gives "Sem medidas." rather than a table holding only its header.
            If Not linhas.Any Then
                doc.Paragrafo("Sem medidas.")
            ElseIf comValidacao Then
                doc.Tabela({"Categoria", "Medida", "Proposta", "Validada pela EMAEI", "Data de validação"},
                           linhas.Select(Function(x) New Object() {Categoria(x.IdCategoria), x.Descricao, SimNao(x.Proposta), SimNao(x.Decidida), Data(x.DataValidacao)}))
            Else
                doc.Tabela({"Categoria", "Medida"}, linhas.Select(Function(x) New Object() {Categoria(x.IdCategoria), x.Descricao}))
            End If
        End Sub

        Private Sub Textos(doc As RelatorioHtml, processo As DL54_ProcessoCompleto, comInsuficiencia As Boolean)
            doc.Campo("Razões que levaram à necessidade de medidas de suporte à aprendizagem e à inclusão", processo.Fundamentacao)
            doc.Campo("Estratégias utilizadas para ultrapassar as dificuldades apresentadas", processo.EstrategiasDificuldades)
            ' The insufficiency reasons appear only for Medidas and only when the text is not
            ' empty. In Visual Basic a Nothing string also equals "", so it is skipped too.
            If comInsuficiencia AndAlso processo.IneficienciaMedidas <> "" Then
                doc.Campo("Razões que determinaram a insuficiência das medidas universais e seletivas", processo.IneficienciaMedidas)
            End If
        End Sub

        Private Sub Responsaveis(doc As RelatorioHtml, titulo As String, lista As List(Of InovarServices.DALDTOs.DTOElemento))
            doc.Seccao(titulo)
            ' An empty list shows a dash. The "Função" column takes NomeDisciplina.
            If lista.Any Then
                doc.Tabela({"Nome", "Função"}, lista.Select(Function(x) New Object() {x.NomeElemento, x.NomeDisciplina}))
            Else
                doc.Paragrafo("—")
            End If
        End Sub

        Private Function Categoria(idCategoria As Integer) As String
            ' The category id is turned into its description through DL54_Medida_Categoria.FromID.
            Return DL54_Medida_Categoria.FromID(idCategoria).Descricao
        End Function

        Private Function SimNao(valor As Boolean) As String
            ' Booleans print as "Sim" or "Não" in the validation table.
            Return If(valor, "Sim", "Não")
        End Function

        Private Function Data(valor As Date?) As String
            ' A missing date prints as a dash. Dates use the same dd-MM-yyyy format as the
            ' referral date.
            Return If(valor.HasValue, valor.Value.ToString("dd-MM-yyyy"), "—")
        End Function

    End Module

End Namespace
