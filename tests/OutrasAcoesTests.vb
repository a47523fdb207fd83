Imports System.Threading
Imports SWF = System.Windows.Forms

''' <summary>The list's "Outras ações": import of last year's records, mass printing, special-education teacher, publishing, change log.</summary>
Public Class OutrasAcoesTests

#Region "Helpers"

    ''' <summary>Signs in on the data copy, imports last year's records of the students given and opens "DL 54".</summary>
    Private Shared Function AbrirComImportados(data As TestData, login As String, ParamArray nomes As String()) As DL54_Menu
        ' Sign-in comes first, then the import, and only then is the DL 54 entry opened. That way
        ' the list loads with the imported records already in place.
        Dim w = Entrar(data, login)
        Importar(nomes)
        Return CType(Entrada(w, "DL 54"), DL54_Menu)
    End Function

    ''' <summary>Imports (everything of) the 2025 records of the students given.</summary>
    Private Shared Function Importar(ParamArray nomes As String()) As DL54_ImportService.DL54_ImportResult
        ' Candidates are gathered under both filters, because each filter returns only its own
        ' group: Goncalo appears only under AlunosSemRTP. An empty ignore list is passed, and the
        ' candidates are then narrowed to the names given.
        Dim regs = {ProcessoTipoFiltroEnum.AlunosRTP, ProcessoTipoFiltroEnum.AlunosSemRTP}.
            SelectMany(Function(f) DL54_ImportService.GetAlunosParaImportar(Ano - 1, Ano, f, New List(Of Integer))).Where(Function(x) nomes.Contains(x.NomeAluno)).ToList
        For Each r In regs
            ' Every import flag is set, so reports, PIT data and sub-measures are all copied.
            r.ImportarRTP = True : r.ImportarPEI = True : r.ImportarPIT = True : r.ImportarSubMedidas = True
        Next
        Return DL54_ImportService.Importar(Ano - 1, Ano, regs, 12, 3, "Teste", "127.0.0.1")
    End Function

    ''' <summary>Chooses the action in the "Outras ações" combo and returns the dialog it opens.</summary>
    Private Shared Function Acao(Of T As SWF.Form)(menu As DL54_Menu, texto As String) As T
        Dim cmb = Ctl(Of SWF.ComboBox)(menu, "cbxAccoes")
        ' The combo items are KeyValuePair entries, and the action is picked by the key of the
        ' item whose text matches. Single throws if the text is missing or appears twice. The
        ' dialog is looked up only after the selection changes.
        cmb.SelectedValue = cmb.Items.Cast(Of KeyValuePair(Of Integer, String)).Single(Function(x) x.Value = texto).Key
        Return Ui.Opened(Of T)()
    End Function

    ''' <summary>Lets the screen's background work end (at most 10 s).</summary>
    Private Shared Sub Esperar(condicao As Func(Of Boolean))
        ' Polls every 50 ms and pumps UI messages so that results from background work can reach
        ' the form. It stops after 10 seconds, and the final assertion fails the test if the
        ' condition still does not hold.
        Dim limite = Now.AddSeconds(10)
        While Not condicao() AndAlso Now < limite
            Thread.Sleep(50)
            Ui.Pump()
        End While
        Assert.True(condicao())
    End Sub

#End Region

    <Fact>
    Public Sub ImportsLastYearsRecords()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "emaei")
                       ' The import dialog fills its grid in the background, hence the waits.
                       Dim dlg = Acao(Of DL54_JImportarProcessos)(menu, "Importar registos do ano anterior")
                       Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       Esperar(Function() dg.Rows.Count = 4)
                       ' The default filter lists four students. Diogo's row (index 1) is marked
                       ' NaoAprovadoAnoTransato in column 7, and its name cell turns pink while
                       ' Afonso's does not.
                       Assert.Equal({Afonso, Diogo, Carolina, Guilherme}, Coluna(dg, 2))
                       Assert.Equal("NaoAprovadoAnoTransato", CStr(dg.Rows(1).Cells(7).Value))
                       Assert.Equal(ColorTranslator.FromHtml("#fdcaca"), dg.Rows(1).Cells(2).Style.BackColor)
                       Assert.NotEqual(ColorTranslator.FromHtml("#fdcaca"), dg.Rows(0).Cells(2).Style.BackColor)

                       Dim filtro = Ctl(Of SWF.ComboBox)(dlg, "cmbFiltro")
                       Assert.Equal("Alunos com RTP", filtro.Text)
                       ' Switching to AlunosSemRTP reloads the grid with only Goncalo. Switching
                       ' back restores the four rows.
                       filtro.SelectedValue = CInt(ProcessoTipoFiltroEnum.AlunosSemRTP)
                       Esperar(Function() dg.Rows.Count = 1)
                       Assert.Equal({Goncalo}, Coluna(dg, 2))
                       filtro.SelectedValue = CInt(ProcessoTipoFiltroEnum.AlunosRTP)
                       Esperar(Function() dg.Rows.Count = 4)

                       ' Saving with nothing ticked only shows a message. With two students
                       ' ticked, the confirmation prompt states the count.
                       Clicar(dlg, "btnSave")
                       Responder("Não selecionou qualquer registo.")
                       Marcar(dg, 2, Afonso, Guilherme)
                       Clicar(dlg, "btnSave")
                       Responder("Pretende importar os registos dos 2 alunos selecionados?", "Sim")
                       ' The import runs in the background, so the test waits for its result form.
                       Esperar(Function() Ui.Opened(Of MyMsgForm)() IsNot Nothing)
                       Responder("Foram importados os registos de 2 alunos: " & Afonso & ", " & Guilherme & ".")
                       ' The open menu lists both imported students without a refresh. The three
                       ' sub-measures copied for the year carry IdProfessor −1 and enrolment 2601.
                       Assert.Equal({Afonso, Guilherme}, Alunos(menu))
                       Assert.True(Store.Dados.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = Ano).All(Function(x) x.IdProfessor = -1 AndAlso x.IdMatricula = 2601))
                       Assert.Equal(3, Store.Dados.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = Ano).Count)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub MassPrintingWritesTheDocumentOfEachChosenProcess()
        Using data As New TestData()
            Ui.Run(Sub()
                       ' Goncalo is imported as well, but he comes from the group without RTP. The
                       ' grid of the chosen report shows only Afonso and Guilherme.
                       Dim menu = AbrirComImportados(data, "emaei", Afonso, Goncalo, Guilherme)
                       Dim dlg = Acao(Of DL54_JReports)(menu, "Imprimir relatórios em massa")
                       Clicar(dlg, "btnSave")
                       Responder("Não selecionou o relatório.")
                       Dim cmb = Ctl(Of SWF.ComboBox)(dlg, "cmbReport")
                       cmb.SelectedIndex = cmb.FindString("EB209f")
                       Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       Assert.Equal({Afonso, Guilherme}, Coluna(dg, 2))
                       Clicar(dlg, "btnSave")
                       Responder("Não selecionou nenhum aluno.")
                       ' chkAll ticks every listed student. Printing writes a single EB209f_* file
                       ' beside the data file, holding both names and not Goncalo's.
                       Ctl(Of SWF.CheckBox)(dlg, "chkAll").Checked = True
                       Clicar(dlg, "btnSave")
                       Responder("Pretende imprimir para os 2 alunos selecionados?", "Sim")
                       Dim html = File.ReadAllText(Directory.GetFiles(data.File & ".downloads", "EB209f_*.htm*").Single)
                       Assert.True(html.Contains(Afonso) AndAlso html.Contains(Guilherme) AndAlso Not html.Contains(Goncalo))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SpecialEducationTeacherIsAssignedAndRemoved()
        Using data As New TestData()
            Ui.Run(Sub()
                       ' The import gives Afonso a special-education teacher (6), so by default
                       ' the dialog offers only Carolina and Guilherme, who lack one.
                       Dim menu = AbrirComImportados(data, "emaei", Afonso, Carolina, Guilherme)
                       Dim dlg = Acao(Of DL54_JUserEducEspecialAlunos)(menu, "Atribuir docente de educação especial a aluno com RTP")
                       Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       Assert.Equal({Carolina, Guilherme}, Coluna(dg, 2))
                       ' Searching "TIG" leaves Guilherme. The empty search that follows restores
                       ' both rows before saving.
                       Ctl(Of SWF.TextBox)(Ctl(Of ucPesquisa)(dlg)).Text = "TIG"
                       Ctl(Of SWF.Button)(Ctl(Of ucPesquisa)(dlg)).PerformClick()
                       Assert.Equal({Guilherme}, Coluna(dg, 2))
                       Ctl(Of SWF.TextBox)(Ctl(Of ucPesquisa)(dlg)).Text = ""
                       Ctl(Of SWF.Button)(Ctl(Of ucPesquisa)(dlg)).PerformClick()
                       Clicar(dlg, "btnSave")
                       ' Saving with neither students nor a teacher chosen reports both problems
                       ' in one message, on two lines.
                       Responder("Não selecionou qualquer aluno." & Environment.NewLine & "Não selecionou o docente.")
                       Ctl(Of SWF.ComboBox)(dlg, "cbmUserEducEspecial").SelectedValue = 6
                       Marcar(dg, 2, Carolina, Guilherme)
                       Clicar(dlg, "btnSave")
                       Responder("Pretende atribuir o docente ao(s) 2 aluno(s) selecionado(s)?", "Sim")
                       Responder("Dados gravados com sucesso.")

                       ' Reopened, the grid is empty because every student now has a teacher.
                       ' chkTodosAlunos lists all three, with the same teacher in column 3.
                       dlg = Acao(Of DL54_JUserEducEspecialAlunos)(menu, "Atribuir docente de educação especial a aluno com RTP")
                       dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       Assert.Empty(dg.Rows)
                       Ctl(Of SWF.CheckBox)(dlg, "chkTodosAlunos").Checked = True
                       Assert.Equal({"Carla Sousa Pinto", "Carla Sousa Pinto", "Carla Sousa Pinto"}, Coluna(dg, 3))
                       Marcar(dg, 2, Afonso)
                       ' Removing the teacher from Afonso sets his id to 0. Carolina's process
                       ' records a log entry naming her assigned teacher.
                       Clicar(dlg, "btnRemove")
                       Responder("Pretende remover o docente ao(s) 1 aluno(s) selecionado(s)?", "Sim")
                       Responder("Dados gravados com sucesso.")
                       Assert.Equal(0, Processo(Afonso).IdUtilizadorEducacaoEspecial)
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.IdProcesso = Processo(Carolina).Id AndAlso x.Descricao = "Docente de educação especial: Carla Sousa Pinto.")
                   End Sub)
            ' As ee, the list opens with chkEducEspecialAlunos ticked and shows only the students
            ' still assigned to that teacher.
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "ee")
                       Assert.True(Ctl(Of SWF.CheckBox)(menu, "chkEducEspecialAlunos").Checked)
                       Assert.Equal({Carolina, Guilherme}, Alunos(menu))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub HomologatedRtpIsPublishedToTheGuardian()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = AbrirComImportados(data, "emaei", Afonso, Carolina)
                       ' Carolina's process is marked approved by the guardian and homologated,
                       ' then saved through the service. Afonso, not homologated, is never offered
                       ' for publishing.
                       Dim c = DL54_Service.GetProcessoCompletoAtivo(DL54_Service.GetAlunosPropostos_V2(Ano, Nothing, True).Single(Function(x) x.AlunoNome = Carolina))
                       c.RTPAprovadoPorEE = True : c.RTPAprovadoPorEEData = Today : c.Homologacao = Today
                       DL54_Service.SaveProcessoCompleto(c, "Teste", "127.0.0.1", 3)
                       Clicar(menu, "btnRefresh")
                       Dim dlg = Acao(Of DL54_JPublicarRTPs)(menu, "Disponibilizar documentos ao encarregado de educação")
                       Ctl(Of SWF.ComboBox)(dlg, "cmbTipo").SelectedValue = DL54_TipoQuestionario.RTP
                       Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       Assert.Equal({Carolina}, Coluna(dg, 2))
                       Ctl(Of SWF.TextBox)(Ctl(Of ucPesquisa)(dlg)).Text = "8.º B"
                       Ctl(Of SWF.Button)(Ctl(Of ucPesquisa)(dlg)).PerformClick()
                       Assert.Equal({Carolina}, Coluna(dg, 2))
                       Clicar(dlg, "btnSave")
                       Responder("Não selecionou qualquer aluno.")
                       Marcar(dg, 2, Carolina)
                       Clicar(dlg, "btnSave")
                       Responder("Pretende disponibilizar o RTP ao encarregado de educação do aluno selecionado?", "Sim")
                       Responder("Dados gravados com sucesso.")
                       ' After publishing, RTP_Publicado is set. Reopening the dialog for RTP
                       ' shows the "nothing left to publish" label.
                       Assert.True(Processo(Carolina).RTP_Publicado)

                       dlg = Acao(Of DL54_JPublicarRTPs)(menu, "Disponibilizar documentos ao encarregado de educação")
                       Ctl(Of SWF.ComboBox)(dlg, "cmbTipo").SelectedValue = DL54_TipoQuestionario.RTP
                       Assert.Equal("Não há alunos com RTP homologado e por publicar no inovar consulta", Ctl(Of SWF.Label)(dlg, "lblSemDados").Text)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ChangeLogShowsStudentsAlsoAfterTheirFlagIsDeleted()
        Using data As New TestData()
            Ui.Run(Sub()
                       ' Goncalo is imported and Beatriz (1002) is flagged through the service, so
                       ' both students have log entries.
                       Dim menu = AbrirComImportados(data, "admin", Goncalo)
                       Dim s = DL54_Service.AddSinalizacaoEProcesso(Ano, 1002, 0, 1, "Helena Marques Duarte", "")
                       Clicar(menu, "btnRefresh")
                       Dim dlg = Acao(Of DL54_JLogAlunoViewer)(menu, "Registo de alterações")
                       ' pnlOpcoes stays hidden while no deleted flag has logs. Goncalo's log
                       ' shows the import entry.
                       Assert.False(Ctl(Of SWF.Panel)(dlg, "pnlOpcoes").Visible)
                       Dim cmb = Ctl(Of SWF.ComboBox)(dlg, "cmbAluno")
                       Assert.Equal({"4102 - " & Beatriz, "4107 - " & Goncalo}, cmb.Items.Cast(Of DL54_Aluno).Select(Function(x) x.Descricao))
                       cmb.SelectedIndex = 1
                       Assert.Contains("Registo importado do ano letivo 2025/26.", Coluna(Ctl(Of SWF.DataGridView)(dlg, "dg"), 2))
                       dlg.Close()

                       ' After Beatriz's flag is deleted, pnlOpcoes appears. rbSemSinalizacao then
                       ' lists only students whose flag is gone.
                       DL54_Service.DeleteSinalizacao(s.Id, "Helena Marques Duarte", "")
                       Clicar(menu, "btnRefresh")

                       dlg = Acao(Of DL54_JLogAlunoViewer)(menu, "Registo de alterações")
                       Assert.True(Ctl(Of SWF.Panel)(dlg, "pnlOpcoes").Visible)
                       Ctl(Of SWF.RadioButton)(dlg, "rbSemSinalizacao").Checked = True
                       Assert.Equal({"4102 - " & Beatriz}, Ctl(Of SWF.ComboBox)(dlg, "cmbAluno").Items.Cast(Of DL54_Aluno).Select(Function(x) x.Descricao))
                       ' Her log is shown newest first: the deletion, then the original flagging.
                       Assert.Equal({"Eliminado o registo do aluno (sinalização, processo e submedidas).", "Aluno sinalizado para medidas de suporte à aprendizagem e à inclusão."},
                                    Coluna(Ctl(Of SWF.DataGridView)(dlg, "dg"), 2))
                       ClicarNaJanela(dlg, "btnExcel")
                       ' The exported file name ends with the student's number, 4102.
                       Assert.EndsWith("_HistóricoAlterações_4102.xls", InovarMais.Core.Web.FileDownloads.LastPath)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_ImportCandidatesAndWhatIsCopied()
        Using data As New TestData()
            ' Runs without the UI: the data is opened as emaei and configured before the import
            ' service is called.
            AbrirDados(data, "emaei")
            Configurar()
            Dim candidatos = Function(f As ProcessoTipoFiltroEnum, ignorar As Integer()) DL54_ImportService.GetAlunosParaImportar(Ano - 1, Ano, f, ignorar.ToList)
            Dim rtp = candidatos(ProcessoTipoFiltroEnum.AlunosRTP, {})
            ' Four RTP candidates are found, and only Afonso and Carolina have sub-measures.
            ' Passing 1001 in the ignore list drops Afonso.
            Assert.Equal({Afonso, Diogo, Carolina, Guilherme}, rtp.Select(Function(x) x.NomeAluno))
            Assert.Equal({True, False, True, False}, rtp.Select(Function(x) x.TemSubMedidas))
            Assert.Equal({Goncalo}, candidatos(ProcessoTipoFiltroEnum.AlunosSemRTP, {}).Select(Function(x) x.NomeAluno))
            Assert.DoesNotContain(Afonso, candidatos(ProcessoTipoFiltroEnum.AlunosRTP, {1001}).Select(Function(x) x.NomeAluno))
            ' Guilherme (1011), once flagged this year, no longer appears as a candidate. The rtp
            ' list gathered earlier still holds him.
            DL54_Service.AddSinalizacaoEProcesso(Ano, 1011, 0, 1, "Teste", "")
            Assert.DoesNotContain(Guilherme, candidatos(ProcessoTipoFiltroEnum.AlunosRTP, {}).Select(Function(x) x.NomeAluno))

            For Each r In rtp
                ' Sub-measures are requested only for Afonso, and Diogo is filtered out before
                ' importing. So Guilherme is reported as already flagged, and Carolina (1006) gets
                ' no sub-measures.
                r.ImportarRTP = True : r.ImportarPIT = True : r.ImportarSubMedidas = r.NomeAluno = Afonso
            Next
            Dim res = DL54_ImportService.Importar(Ano - 1, Ano, rtp.Where(Function(x) x.NomeAluno <> Diogo).ToList, 12, 3, "Teste", "127.0.0.1")
            Assert.Equal("Foram importados os registos de 2 alunos: " & Afonso & ", " & Carolina & "." & Environment.NewLine &
                         "Relatórios importados (RTP, PEI, PIT): 2." & Environment.NewLine &
                         "Submedidas importadas: 3. Cada docente deverá revê-las e guardar." & Environment.NewLine &
                         "Não foram importados, por já estarem sinalizados neste ano letivo: " & Guilherme & ".", res.GetAsString)

            ' Imported measures are mapped to this year's measure rows by official code. The
            ' special-education teacher (6) and two responsibles are copied, while homologation
            ' and publishing are not.
            Dim p = Processo(Afonso)
            Dim codigos = Store.Dados.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = p.Id).
                Select(Function(x) Store.Dados.MedidasDL54.Single(Function(m) m.Id = x.IdMedida)).ToList
            Assert.True(codigos.All(Function(m) m.AnoLetivo = Ano))
            Assert.Equal({"S_APOIO_TUTORIAL", "U_ACOMODACOES_CURRICULARES", "U_DIFERENCIACAO_PEDAGOGICA"}, codigos.Select(Function(m) m.CodigoOficial).OrderBy(Function(x) x))
            Assert.Equal({6, 2}, {p.IdUtilizadorEducacaoEspecial, Store.Dados.ResponsaveisDL54.Where(Function(x) x.IdProcesso = p.Id).Count})
            Assert.False(p.Homologacao.HasValue OrElse p.RTP_Publicado)
            Dim subs = Store.Dados.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = Ano).ToList
            ' Every copied sub-measure points at a measure row of this year. Its sub-measure
            ' records for enrolment 2601 fall in groups MAT and PT.
            Assert.True(subs.All(Function(x) x.IdProfessor = -1 AndAlso x.IdMatricula = 2601 AndAlso Store.Dados.MedidasDL54.Single(Function(m) m.Id = x.IdSubMedida).AnoLetivo = Ano))
            Assert.Equal({"MAT", "PT"}, Store.Dados.RegistosSubMedidasDL54.Where(Function(x) x.IdMatricula = 2601).Select(Function(x) x.GrupoReduzido).OrderBy(Function(x) x))
            Assert.Empty(Store.Dados.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = Ano AndAlso x.IdAluno = 1006))
        End Using
    End Sub

    <Fact>
    Public Sub Rules_ImportMapsTheSchoolsOwnMeasuresAndPitWithItsPlacements()
        Using data As New TestData()
            AbrirDados(data, "emaei")
            Configurar()
            Importar(Guilherme)
            Dim p = Processo(Guilherme)
            ' Guilherme's school-specific measure is mapped to a row with the same description but
            ' an id other than 30. His RTP and PIT reports, placement location and NSE value are
            ' copied too.
            Assert.Contains(Store.Dados.ProcessoMedidasDL54, Function(x) x.IdProcesso = p.Id AndAlso Store.Dados.MedidasDL54.Single(Function(m) m.Id = x.IdMedida).Descricao = "Apoio ao estudo em sala de estudo" AndAlso x.IdMedida <> 30)
            Assert.Equal({"RTP", "PIT"}, Store.Dados.RelatoriosDL54.Where(Function(x) x.IdProcesso = p.Id).Select(Function(x) x.Tipo.ToString))
            Assert.Equal("Oficina Informática, Lda.", Store.Dados.EstagiosDL54.Single(Function(x) x.IdProcesso = p.Id).Local)
            Assert.True(p.NSE)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_StudentsWithLogsIncludeDeletedFlags()
        Using data As New TestData()
            AbrirDados(data, "emaei")
            ' Seven students have logs in the previous year.
            Assert.Equal(7, DL54_ProcessoLogService.GetAlunosComLogs(Ano - 1).Count)
            ' Student 1008's flag belongs to the previous year. After it is deleted, the student
            ' is still listed with number, name and class.
            DL54_Service.DeleteSinalizacao(Store.Dados.SinalizacoesDL54.Single(Function(x) x.IdAluno = 1008).Id, "Helena", "::1")
            Dim leonor = DL54_ProcessoLogService.GetAlunosComLogs(Ano - 1).Single(Function(x) x.Id = 1008)
            Assert.Equal({"4108 - Leonor Dias Fonseca", "7.º B"}, {leonor.Descricao, leonor.DadosTurma.NomeTurmaComAno})
            ' The removal is logged under that year, before the two insertion entries, and the
            ' current year has no students with logs.
            Assert.Equal({"Remoção", "Inserção", "Inserção"}, DL54_ProcessoLogService.GetLogsAluno(Ano - 1, 1008).Select(Function(x) x.Tipo))
            Assert.Empty(DL54_ProcessoLogService.GetAlunosComLogs(Ano))
        End Using
    End Sub

End Class
