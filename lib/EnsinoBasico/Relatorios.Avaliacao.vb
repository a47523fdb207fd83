Imports DL54
Imports InovarDal
Imports InovarServices.API.Turmas
Imports InovarServices.Semestres

Namespace EnsinoBasico

    ''' <summary>The evaluation of the measures of the class in the report context, per discipline.</summary>
    Public Class EB209k
        Inherits BotaoRelatorio

        ''' <summary>
        ''' Set once by the constructor and handed unchanged to ImprimirAvaliacaoTurma on each
        ''' click, so a button always prints with the same way of identifying students.
        ''' </summary>
        Private ReadOnly _mostrarProcesso As Boolean

        ''' <summary>mostrarProcesso: the students are identified by process number instead of class number.</summary>
        Public Sub New(mostrarProcesso As Boolean)
            ' The short name "EB209k" becomes the button's text and Name through the
            ' BotaoRelatorio constructor.
            MyBase.New("EB209k", "Avaliação das medidas da turma")
            _mostrarProcesso = mostrarProcesso
        End Sub

        Protected Overrides Sub Imprimir()
            RelatoriosAvaliacaoDL54.ImprimirAvaliacaoTurma(_mostrarProcesso)
        End Sub
    End Class

    ''' <summary>The documents of the monitoring and of the evaluation of the DL 54 measures (EB209j, EB209k, EB209L).</summary>
    Friend Module RelatoriosAvaliacaoDL54

        ''' <summary>EB209j: the students of the session's year who attend the school, with the state of their process and measures.</summary>
        Sub ImprimirMonitorizacao()
            Dim ano = SessionHelper.GetFromSession().AnoLectivo.Inteiro
            ' Sorted by the class's year, then the class, then the name, so the rows group
            ' students by class; ToList runs the query once, so the count and the table read the
            ' same rows.
            Dim regs = DL54_MonitorizacaoService.GetRegistosMonitorizacao(ano, True).
                OrderBy(Function(x) x.DadosTurma.IdAno).ThenBy(Function(x) x.DadosTurma.Turma).ThenBy(Function(x) x.Nome).ToList
            ' Turns each flag into S or N for the last four columns.
            Dim sn = Function(b As Boolean) If(b, "S", "N")
            Dim doc As New RelatorioHtml("Lista de alunos com medidas de suporte à aprendizagem e à inclusão")
            doc.Campo("Ano letivo", DesignacaoAno(ano))
            doc.Campo("Alunos", regs.Count)
            ' Each row's nine values line up by position with the nine headings, and Tabela does
            ' not check the counts, so a new heading needs a value at the same position.
            doc.Tabela({"Turma", "Processo", "Nome", "Estado", "Medidas", "NSE", "PEI", "PIT", "Redutor de turma"},
                       regs.Select(Function(r) New Object() {r.DadosTurma.NomeTurmaComAno, r.Processo, r.Nome, r.Estado, r.DescricaoTiposMedidas,
                                                             sn(r.NSE), sn(r.PEI), sn(r.PIT), sn(r.RedutorTurma)}))
            ' Enviar appends ".html", so an ano of 7 saves EB209j_7.html.
            doc.Enviar("EB209j_" & ano)
        End Sub

        ''' <summary>EB209k: for each discipline of the report context's class, its students' ratings at each moment.</summary>
        Sub ImprimirAvaliacaoTurma(mostrarProcesso As Boolean)
            Dim session = SessionHelper.GetFromSession()
            Dim app = session.Report.AppItemTurma, idTurma = session.Report.FK_Turma, ano = session.AnoLectivo.Inteiro
            ' A zero class id means the report context has no class, so the user is warned and no
            ' file is written.
            If idTurma = 0 Then
                MyMsg.W("Não há turma selecionada.")
                Return
            End If
            ' cfg supplies the moments, the active moment and whether the year runs in semesters,
            ' so the columns follow the class's own moment scheme.
            Dim cfg = MomentosDeAvaliacaoHelper.MomentoWithAtivo.CreateFromSemestresOrClassica(idTurma, app, ano, session.AnoLectivo.Periodo)
            Dim ofertas = DL54_AvaliacaoMedidasService.GetDisciplinasParaAvaliar(app, idTurma, False)
            Dim nomeTurma = TurmaRegularService.TryGetNomeTurma(app, idTurma)
            Dim doc As New RelatorioHtml("Avaliação das medidas de suporte à aprendizagem e à inclusão")
            doc.Campo("Turma", nomeTurma)
            doc.Campo("Ano letivo", DesignacaoAno(ano))
            ' Each returned DataTable becomes a section titled by its TableName and a table whose
            ' headings are its column names, with cells in column order from ItemArray.
            For Each dt In DL54_AvaliacaoMedidasService.GetAsDataTables(app, ano, idTurma, ofertas, cfg.momentos, cfg.MomentoAtivo, cfg.IsSemestres, mostrarProcesso)
                doc.Seccao(dt.TableName)
                doc.Tabela(dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName), dt.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray))
            Next
            ' Spaces are removed from the class name for the file name, so "5 A" gives
            ' EB209k_5A.html.
            doc.Enviar("EB209k_" & nomeTurma.Replace(" ", ""))
        End Sub

        ''' <summary>
        ''' EB209L: for the student of the report context (or, with turma, for each student with
        ''' measures of the context's class, one page each) the measures validated by the EMAEI and,
        ''' per discipline (curricular area when isEb1), the rating and observations of each moment.
        ''' </summary>
        Sub ImprimirAvaliacaoAlunos(isEb1 As Boolean, turma As Boolean)
            Dim d = Store.Dados
            Dim session = SessionHelper.GetFromSession()
            Dim ano = session.AnoLectivo.Inteiro
            Dim matriculas As List(Of IdentOrmModel.Matricula)
            ' With turma, the students are the enrolments with measures in the context's class,
            ' ordered by class number; otherwise only the context's own enrolment is printed.
            If turma Then
                If session.Report.FK_Turma = 0 Then
                    MyMsg.W("Não há turma selecionada.")
                    Return
                End If
                matriculas = DL54_AvaliacaoMedidasService.MatriculasComMedidas(ano, session.Report.AppItemTurma, session.Report.FK_Turma).OrderBy(Function(m) m.Numero).ToList
            Else
                matriculas = d.Matriculas.Where(Function(m) m.Id = session.Report.FK_Matricula).ToList
                ' The single-student mode stops when no enrolment matches, but an empty class list
                ' still yields a document that holds only the year.
                If Not matriculas.Any Then
                    MyMsg.W("Não há aluno selecionado.")
                    Return
                End If
            End If

            Dim doc As New RelatorioHtml("Avaliação da eficácia das medidas de suporte à aprendizagem e à inclusão")
            doc.Campo("Ano letivo", DesignacaoAno(ano))
            For Each m In matriculas
                ' A page break goes before every student but the first, so a class printout has
                ' one student per page.
                If m IsNot matriculas.First Then doc.NovaPagina()
                Dim t = d.Turmas.First(Function(x) x.Id = m.IdTurma)
                Dim aluno = d.Alunos.First(Function(a) a.Id = m.IdAluno)
                ' The moments come from the enrolment's own class.
                Dim cfg = MomentosDeAvaliacaoHelper.MomentoWithAtivo.CreateFromSemestresOrClassica(t.Id, t.App, ano, session.AnoLectivo.Periodo)
                doc.Seccao(aluno.Nome)
                doc.Campo("Processo", aluno.Processo)
                doc.Campo("Turma", TurmaRegularService.TryGetNomeTurma(t.App, t.Id) & ", n.º " & m.Numero)
                ' The validated measures are joined with line feeds, which Campo turns into <br>,
                ' giving one measure per line.
                doc.Campo("Medidas validadas pela EMAEI", String.Join(vbLf, MedidasDecididas(ano, aluno.Id)))

                ' The first column is the subject, followed by a rating and observations pair for
                ' each moment, so three moments give seven headings.
                Dim cabecalhos As New List(Of String) From {If(isEb1, "Área curricular", "Disciplina")}
                For Each mo In cfg.momentos
                    cabecalhos.Add(mo.Designacao)
                    cabecalhos.Add("Observações")
                Next
                Dim linhas As New List(Of Object())
                For Each o In DL54_AvaliacaoMedidasService.GetDisciplinasParaAvaliar(t.App, t.Id, False)
                    Dim avaliacaoAluno = DL54_AvaliacaoMedidasService.GetAvaliacoesPorDisciplina(t.App, ano, t.Id, o.IDDisciplina, o.IDsOfertaTurno.ToList, o.IDGrupoOpcaoDisciplinar, o.IdTipo,
                                                                                                o.IDMatrizCurricular, cfg.momentos, cfg.MomentoAtivo, cfg.IsSemestres).
                        FirstOrDefault(Function(x) x.Aluno.IdMatricula = m.Id)
                    ' A subject with no evaluation for this enrolment is left out of the table.
                    If avaliacaoAluno Is Nothing Then Continue For
                    Dim linha As New List(Of Object) From {o.Disciplina}
                    ' Each evaluation adds two cells, so rows match the headings only while
                    ' Avaliacoes holds one entry per moment, in the order of cfg.momentos.
                    For Each v In avaliacaoAluno.Avaliacoes
                        linha.Add(If(v.EficaciaMedidas Is Nothing, "", v.EficaciaMedidas.Descricao))
                        linha.Add(If(v.Obs, ""))
                    Next
                    linhas.Add(linha.ToArray)
                Next
                doc.Tabela(cabecalhos, linhas)
            Next
            ' In class mode the file is named after the class without spaces; otherwise it takes
            ' the student's process number, or 0 when the list is empty.
            Dim primeira = matriculas.FirstOrDefault
            doc.Enviar("EB209L_" & If(turma, TurmaRegularService.TryGetNomeTurma(session.Report.AppItemTurma, session.Report.FK_Turma).Replace(" ", ""),
                                      CStr(If(primeira Is Nothing, 0, d.Alunos.First(Function(a) a.Id = primeira.IdAluno).Processo))))
        End Sub

        ''' <summary>The descriptions of the measures the EMAEI validated in the student's active process of the year.</summary>
        Private Function MedidasDecididas(ano As Integer, idAluno As Integer) As List(Of String)
            Dim d = Store.Dados
            ' Only the first referral of the student for the year is used, and then only its
            ' active process.
            Dim s = d.SinalizacoesDL54.FirstOrDefault(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = ano)
            Dim p = If(s Is Nothing, Nothing, d.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo))
            ' With no referral or no active process, the list is empty and Campo prints an empty
            ' value.
            If p Is Nothing Then Return New List(Of String)
            ' Only the measures marked Decidida are kept, and the join maps each one to its
            ' description, dropping any id not found in MedidasDL54.
            Return d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = p.Id AndAlso x.Decidida).
                Join(d.MedidasDL54, Function(x) x.IdMedida, Function(x) x.Id, Function(pm, md) md.Descricao).ToList
        End Function

        Private Function DesignacaoAno(ano As Integer) As String
            Dim a = Store.Dados.AnosEscolares.FirstOrDefault(Function(x) x.Id = ano)
            ' Falls back to the number itself when no school year record has that Id.
            Return If(a Is Nothing, CStr(ano), a.Designacao)
        End Function

    End Module

End Namespace
