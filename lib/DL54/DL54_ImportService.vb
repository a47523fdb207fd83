Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>
    ''' Brings last year's processes into this year: a new referral and process, proposed by who
    ''' imports, with the measures validated by the EMAEI (this year's rows of the same official
    ''' code, or of the same description), the texts, the chosen documents, and the sub-measures of
    ''' those measures, which each teacher is then to confirm.
    ''' </summary>
    Public Class DL54_ImportService

        ''' <summary>What an import did.</summary>
        Public Class DL54_ImportResult
            ''' <summary>The students whose records were imported.</summary>
            Public Property Importados As New List(Of String)
            ''' <summary>The students left out because they are already flagged this year.</summary>
            Public Property JaSinalizados As New List(Of String)
            ''' <summary>"student: measure" for each measure this year has no row for.</summary>
            Public Property MedidasSemCorrespondencia As New List(Of String)
            Public Property Documentos As Integer
            Public Property SubMedidas As Integer

            ''' <summary>The summary shown to the user.</summary>
            Public Function GetAsString() As String
                Dim l As New List(Of String)
                If Importados.Count = 0 Then
                    l.Add("Não foi importado nenhum registo.")
                ElseIf Importados.Count = 1 Then
                    l.Add("Foi importado o registo do aluno " & Importados(0) & ".")
                Else
                    l.Add("Foram importados os registos de " & Importados.Count & " alunos: " & String.Join(", ", Importados) & ".")
                End If
                If Documentos > 0 Then l.Add("Relatórios importados (RTP, PEI, PIT): " & Documentos & ".")
                If SubMedidas > 0 Then l.Add("Submedidas importadas: " & SubMedidas & ". Cada docente deverá revê-las e guardar.")
                If JaSinalizados.Any Then l.Add("Não foram importados, por já estarem sinalizados neste ano letivo: " & String.Join(", ", JaSinalizados) & ".")
                If MedidasSemCorrespondencia.Any Then
                    l.Add("Medidas sem correspondência neste ano letivo, não importadas:" & Environment.NewLine & String.Join(Environment.NewLine, MedidasSemCorrespondencia))
                End If
                Return String.Join(Environment.NewLine, l)
            End Function
        End Class

        ''' <summary>
        ''' The processes of anoOrigem of students enrolled in anoDestino that may be imported (see
        ''' DL54_Service.GetProcessosComTurma for the filter), leaving out the students to ignore and
        ''' those already flagged in anoDestino.
        ''' </summary>
        Public Shared Function GetAlunosParaImportar(anoOrigem As Integer, anoDestino As Integer, filtro As ProcessoTipoFiltroEnum, idsAlunoIgnorar As List(Of Integer)) As List(Of DL54_ProcessoParaImportar)
            Dim d = Store.Dados
            Dim res As New List(Of DL54_ProcessoParaImportar)
            For Each registo In DL54_Service.GetProcessosComTurma(anoOrigem, anoDestino, filtro)
                Dim idAluno = registo.Processo.IdAluno
                If idsAlunoIgnorar.Contains(idAluno) OrElse DL54_Service.ExisteSinalizacao(idAluno, anoDestino) OrElse
                   Not DL54_Service.IsMatriculado(DL54_Service.MatriculaDoAno(idAluno, anoDestino)) Then Continue For
                Dim p = d.ProcessosDL54.First(Function(o) o.Id = registo.Processo.Id)
                res.Add(New DL54_ProcessoParaImportar With {.Processo = registo.Processo, .DadosTurma = registo.DadosTurma, .NomeAluno = registo.NomeAluno,
                    .Estado = If(Not p.RTPAprovadoPorEE.HasValue, DL54_ProcessoEstado.SemParecerAnoTransato,
                                 If(p.RTPAprovadoPorEE.Value, DL54_ProcessoEstado.AprovadoAnoTransato, DL54_ProcessoEstado.NaoAprovadoAnoTransato)),
                    .TemSubMedidas = SubMedidasValidadas(p, idAluno, anoOrigem).Any})
            Next
            Return res
        End Function

        ''' <summary>
        ''' Creates this year's referrals and processes from the chosen ones of last year (a student
        ''' already flagged this year is left out), with what each record says to import. Imported
        ''' sub-measures have no teacher (IdProfessor -1) until one confirms them.
        ''' </summary>
        Public Shared Function Importar(anoOrigem As Integer, anoDestino As Integer, registos As List(Of DL54_ProcessoParaImportar), idProfessor As Integer, idUtilizador As Integer, user As String, ip As String) As DL54_ImportResult
            Dim d = Store.Dados
            Dim res As New DL54_ImportResult
            Dim doAno = " do ano letivo " & DL54_ConfigLogService.NomeAno(anoOrigem)
            For Each reg In registos
                Dim idAluno = reg.Processo.IdAluno
                If DL54_Service.ExisteSinalizacao(idAluno, anoDestino) Then
                    res.JaSinalizados.Add(reg.NomeAluno)
                    Continue For
                End If
                Dim origem = d.ProcessosDL54.First(Function(x) x.Id = reg.Processo.Id)
                Dim s = DL54_Service.CriarSinalizacao(anoDestino, idAluno, idProfessor, idUtilizador)
                Dim p = DL54_Service.CriarProcesso(s.Id, 0)
                Dim log = Sub(grupo As String, tipo As String, descricao As String) DL54_ProcessoLogService.Registar(s, p.Id, grupo, tipo, descricao, user, idUtilizador, ip, False)
                log(DL54_ProcessoLogService.GrupoSinalizacao, DL54_ProcessoLogService.TipoInsercao, "Registo importado" & doAno & ".")

                For Each om In d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = origem.Id AndAlso x.Decidida).ToList
                    Dim o = d.MedidasDL54.First(Function(x) x.Id = om.IdMedida)
                    Dim m = Correspondente(o, anoDestino, 0)
                    If m Is Nothing Then
                        res.MedidasSemCorrespondencia.Add(reg.NomeAluno & ": " & o.Descricao)
                        Continue For
                    End If
                    d.ProcessoMedidasDL54.Add(New ProcessoMedidaDL54 With {.Id = Store.NextId(d.ProcessoMedidasDL54, Function(x) x.Id), .IdProcesso = p.Id,
                        .IdMedida = m.Id, .IdCategoria = m.IdCategoria, .Proposta = om.Proposta, .Decidida = True, .DataValidacao = om.DataValidacao})
                    log(DL54_ProcessoLogService.GrupoMedidas, DL54_ProcessoLogService.TipoInsercao,
                        "Medida """ & m.Descricao & """ (" & DL54_Medida_Categoria.FromID(m.IdCategoria).Descricao.ToLower & "): validada pela EMAEI" & doAno & ".")
                Next

                p.Fundamentacao = DL54_Service.Texto(origem.Fundamentacao)
                p.EstrategiasDificuldades = DL54_Service.Texto(origem.EstrategiasDificuldades)
                p.IneficienciaMedidas = DL54_Service.Texto(origem.IneficienciaMedidas)
                p.NSE = origem.NSE
                If {p.Fundamentacao, p.EstrategiasDificuldades, p.IneficienciaMedidas}.Any(Function(x) x <> "") Then
                    log(DL54_ProcessoLogService.GrupoFundamentacao, DL54_ProcessoLogService.TipoInsercao, "Importados os textos de fundamentação" & doAno & ".")
                End If

                For Each tipo In {DL54_TipoQuestionario.RTP, DL54_TipoQuestionario.PEI, DL54_TipoQuestionario.PIT}
                    Dim incluir = If(tipo = DL54_TipoQuestionario.RTP, reg.ImportarRTP, If(tipo = DL54_TipoQuestionario.PEI, reg.ImportarPEI, reg.ImportarPIT))
                    Dim r = d.RelatoriosDL54.FirstOrDefault(Function(x) x.IdProcesso = origem.Id AndAlso x.Tipo = tipo)
                    If Not incluir OrElse r Is Nothing Then Continue For
                    DL54_Service.Copiar({r}, p.Id)
                    DL54_Service.Copiar(d.ResponsaveisDL54.Where(Function(o) o.IdProcesso = origem.Id AndAlso o.Lista = tipo.ToString), p.Id)
                    If tipo = DL54_TipoQuestionario.RTP Then
                        p.RTP_ReduzTurma = origem.RTP_ReduzTurma
                        p.IdUtilizadorEducacaoEspecial = origem.IdUtilizadorEducacaoEspecial
                    ElseIf tipo = DL54_TipoQuestionario.PIT Then
                        DL54_Service.Copiar(d.EstagiosDL54.Where(Function(o) o.IdProcesso = origem.Id), p.Id)
                    End If
                    log(DL54_ProcessoLogService.GrupoRelatorios, DL54_ProcessoLogService.TipoInsercao, "Importado o " & tipo.ToString & doAno & ".")
                    res.Documentos += 1
                Next

                If reg.ImportarSubMedidas Then
                    Dim n = ImportarSubMedidas(origem, idAluno, anoOrigem, anoDestino, user, ip)
                    If n > 0 Then log(DL54_ProcessoLogService.GrupoMedidas, DL54_ProcessoLogService.TipoInsercao, If(n = 1, "Importada 1 submedida", "Importadas " & n & " submedidas") & doAno & ", a rever pelos docentes.")
                    res.SubMedidas += n
                End If
                res.Importados.Add(reg.NomeAluno)
            Next
            Store.Save()
            Return res
        End Function

        ''' <summary>
        ''' Copies the student's sub-measures of the measures validated in the origin process into
        ''' the enrolment of the destination year, in the disciplines its class has, with no teacher
        ''' (-1), and logs them per discipline. Returns how many were copied.
        ''' </summary>
        Private Shared Function ImportarSubMedidas(origem As ProcessoDL54, idAluno As Integer, anoOrigem As Integer, anoDestino As Integer, user As String, ip As String) As Integer
            Dim d = Store.Dados
            Dim m = DL54_Service.MatriculaDoAno(idAluno, anoDestino)
            Dim turma = DL54_Service.TurmaDe(m)
            Dim disciplinas = d.OfertasCurriculares.Where(Function(x) x.IdTurma = turma.Id).Select(Function(x) x.IdDisciplina).ToList
            Dim total = 0
            For Each g In SubMedidasValidadas(origem, idAluno, anoOrigem).Where(Function(x) disciplinas.Contains(x.IdDisciplina)).
                GroupBy(Function(x) Tuple.Create(x.IdDisciplina, x.IdGrupo, x.IdTipo))
                Dim nomes As New List(Of String)
                For Each os In g
                    Dim o = d.MedidasDL54.First(Function(x) x.Id = os.IdSubMedida)
                    Dim pai = Correspondente(d.MedidasDL54.First(Function(x) x.Id = o.IdMedidaParent), anoDestino, 0)
                    Dim nova = If(pai Is Nothing, Nothing, Correspondente(o, anoDestino, pai.Id))
                    If nova Is Nothing OrElse d.SubMedidasAlunoDL54.Any(Function(x) x.IdMatricula = m.Id AndAlso x.IdDisciplina = os.IdDisciplina AndAlso
                                                                           x.IdGrupo = os.IdGrupo AndAlso x.IdTipo = os.IdTipo AndAlso x.IdSubMedida = nova.Id) Then Continue For
                    d.SubMedidasAlunoDL54.Add(New SubMedidaAlunoDL54 With {.Id = Store.NextId(d.SubMedidasAlunoDL54, Function(x) x.Id), .AnoLetivo = anoDestino,
                        .IdAluno = idAluno, .App = turma.App, .IdMatricula = m.Id, .IdTurma = turma.Id, .IdDisciplina = os.IdDisciplina, .IdGrupo = os.IdGrupo,
                        .IdTipo = os.IdTipo, .IdSubMedida = nova.Id, .IdProfessor = -1, .Data = Now})
                    nomes.Add(nova.Descricao)
                Next
                If Not nomes.Any Then Continue For
                DL54_AcomodacoesAlunoLogService.Registar(turma.App, m.Id, New DL54_Disciplina With {.Id = g.Key.Item1, .IdGrupo = g.Key.Item2, .IdTipo = g.Key.Item3},
                    DL54_AcomodacoesAlunoLogService.TipoInsercao, "Importadas do ano letivo " & DL54_ConfigLogService.NomeAno(anoOrigem) & ", a rever pelo docente: " & String.Join("; ", nomes) & ".", user, ip)
                total += nomes.Count
            Next
            Return total
        End Function

        ''' <summary>The student's sub-measures of the origin year whose measure the origin process has validated.</summary>
        Private Shared Function SubMedidasValidadas(origem As ProcessoDL54, idAluno As Integer, anoOrigem As Integer) As List(Of SubMedidaAlunoDL54)
            Dim d = Store.Dados
            Dim validadas = d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = origem.Id AndAlso x.Decidida).Select(Function(x) x.IdMedida).ToList
            Return d.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = anoOrigem AndAlso x.IdAluno = idAluno AndAlso
                d.MedidasDL54.Any(Function(m) m.Id = x.IdSubMedida AndAlso validadas.Contains(m.IdMedidaParent))).ToList
        End Function

        ''' <summary>
        ''' The year's measure (idParent 0, same category) or sub-measure (of the measure idParent)
        ''' matching o: an official one by its code, the school's by its description.
        ''' </summary>
        Private Shared Function Correspondente(o As MedidaDL54, anoLetivo As Integer, idParent As Integer) As MedidaDL54
            Return Store.Dados.MedidasDL54.FirstOrDefault(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdMedidaParent = idParent AndAlso
                (idParent > 0 OrElse x.IdCategoria = o.IdCategoria) AndAlso
                If(o.Oficial, x.CodigoOficial = o.CodigoOficial, Not x.Oficial AndAlso DL54_MedidasService.MesmaDescricao(x.Descricao, o.Descricao)))
        End Function

    End Class

End Namespace
