Imports SWF = System.Windows.Forms

''' <summary>The list of flagged students and the student's measures, from the start's "DL 54" entry.</summary>
Public Class MenuTests

#Region "Helpers"

    ''' <summary>Flags the students (by name) through "Sinalizar aluno" and the class's list.</summary>
    Private Shared Sub Sinalizar(menu As DL54_Menu, ParamArray nomes As String())
        ' The selection dialog is only looked up after btnSinalizar is clicked, because Ui.Opened
        ' finds the form that the click opened. Marcar gets the DGSeleccaoAluno grid, column index
        ' 2 and the names. Confirming then flags every ticked student at once.
        Clicar(menu, "btnSinalizar")
        Dim dlg = Ui.Opened(Of JSelecionaAlunos)()
        Marcar(Ctl(Of SWF.DataGridView)(dlg, "DGSeleccaoAluno"), 2, nomes)
        Clicar(dlg, "btnConfirm")
    End Sub

    ''' <summary>
    ''' The measures panel is found by its type alone, with no control name. It only holds a given
    ''' student's measures after that student has been flagged or picked with Selecionar.
    ''' </summary>
    Private Shared Function Medidas(menu As DL54_Menu) As DL54_AlunoMedidas
        Return Ctl(Of DL54_AlunoMedidas)(menu)
    End Function

    ''' <summary>Ticks (or unticks) the measure's proposal (coluna 1) or EMAEI decision (coluna 2) in its category's grid.</summary>
    Private Shared Sub Assinalar(menu As DL54_Menu, grid As String, medida As String, coluna As Integer)
        ' Linha finds the row whose column 0 holds the measure's text. The click then toggles that
        ' row's checkbox, so calling this twice on the same cell undoes the first call. For
        ' example, on a measure that is already decided, column 2 clears the decision.
        Dim dg = Ctl(Of SWF.DataGridView)(Medidas(menu), grid)
        ClicarCelula(dg, coluna, Linha(dg, 0, medida))
    End Sub

    ''' <summary>
    ''' Reads the stored rows directly rather than the grids, so it only sees what a save has
    ''' written. The query covers the measure rows of every process; matching on the student's
    ''' process id keeps only that student's rows.
    ''' </summary>
    Private Shared Function MedidasGuardadas(nomeAluno As String) As List(Of ProcessoMedidaDL54)
        Dim id = Processo(nomeAluno).Id
        Return Store.Dados.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = id).ToList
    End Function

    ''' <summary>
    ''' Text of the measure row in dgAdicionais. Deciding it is what makes the EMAEI save ask for
    ''' the insufficiency text, and the document-rules test shows it requires both an RTP and a PEI.
    ''' </summary>
    Private Const Significativas As String = "As adaptações curriculares significativas"

    ''' <summary>As dt, flags Afonso and Beatriz and proposes a universal and a selective measure for Afonso, with reasons.</summary>
    Private Shared Function SinalizarEPropor(data As TestData) As DL54_Menu
        ' Every step runs in one session as dt. The returned menu still has Afonso selected, so
        ' callers can go on editing or saving his record.
        Dim menu = Abrir(data, "dt")
        Sinalizar(menu, Afonso, Beatriz)
        Selecionar(menu, Afonso)
        Assinalar(menu, "dgUniversais", Diferenciacao, 1)
        Assinalar(menu, "dgSeletivas", ApoioTutorial, 1)
        ' The reasons text is filled in before saving because the validator refuses proposed
        ' measures whose reasons text is blank, as the validator rules test shows.
        Ctl(Of SWF.TextBox)(Medidas(menu), "txtFundamentacao").Text = "Dificuldades na leitura."
        Clicar(menu, "btnSave")
        Return menu
    End Function

#End Region

    ''' <summary>
    ''' Both sessions use the same data copy. The first opens with configurar:=False, so no measures
    ''' exist: the note explains why and the flag button is hidden.
    ''' </summary>
    <Fact>
    Public Sub ListOpensOnlyWithMeasuresConfigured()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "admin", configurar:=False)
                       Assert.Contains("não haver medidas configuradas", Ctl(Of SWF.Label)(menu, "lblSemDados").Text)
                       Assert.False(Ctl(Of SWF.Button)(menu, "btnSinalizar").Visible)
                   End Sub)
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "admin")
                       ' With measures configured, lblSemDados can still exist, but it must not
                       ' carry the missing-configuration text. It is reused for the empty-list
                       ' message checked just below.
                       Assert.Empty(menu.Controls.Find("lblSemDados", True).Where(Function(c) c.Text.Contains("medidas configuradas")))
                       Assert.Empty(Alunos(menu))
                       Assert.True(Ctl(Of SWF.Label)(menu, "lblSemDados").Visible)
                       Assert.Equal("Não há alunos sinalizados", Ctl(Of SWF.Label)(menu, "lblSemDados").Text)
                       ' The flags are added through the service rather than the screen, so the
                       ' open list only shows them after btnRefresh. The assertion that follows
                       ' shows that ids 1001 and 1006 are Afonso and Carolina.
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1001, 0, 1, "Teste", "")
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1006, 0, 1, "Teste", "")
                       Clicar(menu, "btnRefresh")
                       Assert.Equal({Afonso, Carolina}, Alunos(menu))
                       Assert.Equal("Alunos: 2", Ctl(Of SWF.Label)(menu, "lblTotal").Text)
                       ' Once students are listed, the label is removed from the control tree
                       ' altogether, not just hidden.
                       Assert.Empty(menu.Controls.Find("lblSemDados", True))
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' As dt, the selection dialog offers five students. Confirming with none ticked only shows a
    ''' message and leaves the dialog open, so the test closes it by hand.
    ''' </summary>
    <Fact>
    Public Sub DtFlagsStudentsOfTheHeaderClass()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "dt")
                       Clicar(menu, "btnSinalizar")
                       Dim dlg = Ui.Opened(Of JSelecionaAlunos)()
                       Assert.Equal(5, Ctl(Of SWF.DataGridView)(dlg, "DGSeleccaoAluno").Rows.Count)
                       Clicar(dlg, "btnConfirm")
                       Responder("Não selecionou nenhum aluno.")
                       dlg.Close()

                       ' Diogo (1003) is flagged beforehand by another user. Flagging him again is
                       ' refused and named in the "already flagged" message, while Afonso and
                       ' Beatriz are still flagged in the same confirm.
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1003, 12, 3, "Outro utilizador", "")
                       Sinalizar(menu, Afonso, Beatriz, Diogo)
                       Responder("Os alunos seguintes já estão sinalizados:" & Environment.NewLine & Diogo)
                       ' The list shows Beatriz before Afonso, which is not the order in which
                       ' they were ticked.
                       Assert.Equal({Beatriz, Afonso}, Alunos(menu))
                       ' The new flag stores the signed-in dt's ids (13 and 4), not ids passed by
                       ' the caller. Flagging also creates an active process and writes a log
                       ' entry in group "Sinalização".
                       Dim s = Store.Dados.SinalizacoesDL54.Single(Function(x) x.IdAluno = 1001 AndAlso x.AnoLetivo = Ano)
                       Assert.Equal({13, 4}, {s.IdProfessorProposta, s.IdUtilizadorProposta})
                       Assert.True(Store.Dados.ProcessosDL54.Single(Function(x) x.IdSinalizacao = s.Id).Ativo)
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.IdSinalizacao = s.Id AndAlso x.Grupo = "Sinalização")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The emaei role sees the flags of all three students. Only Afonso gets an RTP report row, so
    ''' the RTP filters below can single him out.
    ''' </summary>
    <Fact>
    Public Sub SearchAndFiltersNarrowTheList()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "emaei")
                       For Each id In {1001, 1002, 1006}
                           DL54_Service.AddSinalizacaoEProcesso(Ano, id, 12, 3, "Teste", "")
                       Next
                       Dim p = Processo(Afonso)
                       Store.Dados.RelatoriosDL54.Add(New RelatorioDL54 With {.Id = 1, .IdProcesso = p.Id, .Tipo = DL54_TipoQuestionario.RTP})
                       Clicar(menu, "btnRefresh")
                       Assert.Equal(3, Alunos(menu).Count)

                       Dim pesquisa = Ctl(Of ucPesquisa)(menu, "crtPesquisa")
                       ' Each term must narrow the list to exactly one student: name words in
                       ' another order and case, a class text, and a number. The last term leaves
                       ' Afonso.
                       For Each t In {"lopes beatriz", "8.º b", "4101"}
                           Ctl(Of SWF.TextBox)(pesquisa).Text = t
                           Ctl(Of SWF.Button)(pesquisa).PerformClick()
                           Assert.Single(Alunos(menu))
                       Next
                       Assert.Equal(Afonso, Alunos(menu).Single)
                       Ctl(Of SWF.TextBox)(pesquisa).Text = ""

                       Dim chkRTP = Ctl(Of SWF.CheckBox)(menu, "chkRTP")
                       ' Ticking chkRTP leaves only Afonso, the one student with an RTP report.
                       ' cmbFiltroRTP index 1 keeps him and index 2 empties the list.
                       Clicar(chkRTP)
                       Assert.True(chkRTP.Checked)
                       Assert.Equal({Afonso}, Alunos(menu))
                       Dim filtro = Ctl(Of SWF.ComboBox)(menu, "cmbFiltroRTP")
                       filtro.SelectedIndex = 1
                       Assert.Equal({Afonso}, Alunos(menu))
                       filtro.SelectedIndex = 2
                       Assert.Empty(Alunos(menu))
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' An unsaved reasons text is left on Afonso's record. The refresh must ask whether to save it
    ''' first.
    ''' </summary>
    <Fact>
    Public Sub RefreshAsksToSavePendingEdits()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "dt")
                       Sinalizar(menu, Afonso)
                       Ctl(Of SWF.TextBox)(Medidas(menu), "txtFundamentacao").Text = "Por gravar"
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1002, 12, 3, "Outro utilizador", "")
                       Clicar(menu, "btnRefresh")
                       ' Answering Não discards the edit, yet the refresh still runs. It picks up
                       ' Beatriz's flag added by another user, and Afonso's stored reasons stay
                       ' empty.
                       Responder("Pretende gravar as alterações?", "Não")
                       Assert.Equal({Afonso, Beatriz}, Alunos(menu))
                       Assert.Equal("", Processo(Afonso).Fundamentacao)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Two kinds of deletion. dt deletes Beatriz's flag, which has no measures, after a
    ''' single-record prompt. admin then deletes Afonso's flag, which has proposed measures, after
    ''' an "all records" prompt.
    ''' </summary>
    <Fact>
    Public Sub FlagsAreDeletedWithConfirmation()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = SinalizarEPropor(data)
                       Dim dg = Ctl(Of SWF.DataGridView)(menu, "dgAlunos")
                       ' The row is found by the student's name in column 1, and the delete action
                       ' sits in column 3 of dgAlunos.
                       ClicarCelula(dg, 3, Linha(dg, 1, Beatriz))
                       Responder("Eliminar o registo relativo a medidas de suporte à aprendizagem e à inclusão, do aluno " & Beatriz & "?", "Sim")
                       Assert.Equal({Afonso}, Alunos(menu))
                       Assert.False(DL54_Service.ExisteSinalizacao(1002, Ano))
                   End Sub)
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "admin")
                       Dim dg = Ctl(Of SWF.DataGridView)(menu, "dgAlunos")
                       ClicarCelula(dg, 3, Linha(dg, 1, Afonso))
                       Responder("Deseja eliminar todos os registos relativos a medidas de suporte à aprendizagem e à inclusão, do aluno " & Afonso & "?", "Sim")
                       Assert.Empty(Alunos(menu))
                       Assert.True(Ctl(Of SWF.Label)(menu, "lblSemDados").Visible)
                       ' After admin's deletion, no flag of the year is left and no measure row
                       ' points at a missing process. A "Remoção" log entry for student 1001 is
                       ' kept even so.
                       Assert.Empty(Store.Dados.SinalizacoesDL54.Where(Function(x) x.AnoLetivo = Ano))
                       Assert.Empty(Store.Dados.ProcessoMedidasDL54.Where(Function(x) Not Store.Dados.ProcessosDL54.Any(Function(p) p.Id = x.IdProcesso)))
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.IdAluno = 1001 AndAlso x.Tipo = "Remoção" AndAlso x.Grupo = "Sinalização")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Messages published on the bus for the menu's SessionId update the open list without
    ''' btnRefresh. Criada adds Guilherme (1011), with his class in column 0, and Apagada removes
    ''' him.
    ''' </summary>
    <Fact>
    Public Sub BusMessagesKeepTheListInStep()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "emaei")
                       Dim s = DL54_Service.AddSinalizacaoEProcesso(Ano, 1011, 14, 5, "Professor", "")
                       InovarMais.Core.Web.WebSession.Bus.Publish(New SinalizacaoAlteradaMessage(menu.SessionId, s.Id, SinalizacaoAlteradaMessage.TipoAlteracaoEnum.Criada))
                       Assert.Equal({"Guilherme Castro Vieira"}, Alunos(menu))
                       Assert.Equal("11.º TIG", CStr(Ctl(Of SWF.DataGridView)(menu, "dgAlunos").Rows(0).Cells(0).Value))
                       InovarMais.Core.Web.WebSession.Bus.Publish(New SinalizacaoAlteradaMessage(menu.SessionId, s.Id, SinalizacaoAlteradaMessage.TipoAlteracaoEnum.Apagada))
                       Assert.Empty(Alunos(menu))
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Each role gets different tabs and buttons. dt sees five tabs including the decision tab, the
    ''' four editing buttons, no revision button and seven print entries. prof sees four tabs and
    ''' only the save button.
    ''' </summary>
    <Fact>
    Public Sub RecordShowsTabsAndButtonsByRole()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "dt")
                       Sinalizar(menu, Afonso)
                       Dim aluno = Ctl(Of DL54_MenuAluno)(menu, "menuAluno")
                       Assert.Equal({"Medidas", "RTP", "PEI", "PIT", "Parecer e decisão"}, Ctl(Of SWF.TabControl)(aluno, "tabControlMain").TabPages.Cast(Of SWF.TabPage).Select(Function(t) t.Text))
                       Assert.True({"btnSave", "btnSubMedidas", "btnDatasValidacao", "btnLogs"}.All(Function(b) Ctl(Of SWF.Button)(aluno, b).Visible))
                       Assert.False(Ctl(Of SWF.Button)(aluno, "btnAddRevisao").Visible)
                       Assert.Equal({"EB209a", "EB209e", "EB209i", "EB209f", "EB209g", "EB209h", "EB209L"},
                                    Ctl(Of SWF.Panel)(aluno, "pnlImpressao").Controls(0).Controls.Cast(Of SWF.Control).Select(Function(c) c.Text))
                   End Sub)
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "prof")
                       Sinalizar(menu, Diogo)
                       Dim aluno = Ctl(Of DL54_MenuAluno)(menu, "menuAluno")
                       Assert.Equal({"Medidas", "RTP", "PEI", "PIT"}, Ctl(Of SWF.TabControl)(aluno, "tabControlMain").TabPages.Cast(Of SWF.TabPage).Select(Function(t) t.Text))
                       Assert.Equal({True, False, False}, {"btnSave", "btnSubMedidas", "btnDatasValidacao"}.Select(Function(b) Ctl(Of SWF.Button)(aluno, b).Visible))
                   End Sub)
            ' ee sees no students until the process names it (user 6) as special-education
            ' teacher. After that the record is read-only.
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "ee")
                       Assert.Empty(Alunos(menu))
                       Processo(Afonso).IdUtilizadorEducacaoEspecial = 6
                       Store.Save()
                       ' The menu is opened again because the first one loaded its list before the
                       ' assignment was saved.
                       menu = Abrir(data, "ee")
                       Assert.Equal({Afonso}, Alunos(menu))
                       Assert.False(Ctl(Of SWF.Button)(Ctl(Of DL54_MenuAluno)(menu, "menuAluno"), "btnSave").Visible)
                       Assert.True(Medidas(menu).IsReadOnly)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Three sessions: dt proposes, EMAEI decides, and a third session reopens the record to check
    ''' that the decisions were stored.
    ''' </summary>
    <Fact>
    Public Sub DtProposesAndEmaeiDecidesTheMeasures()
        Using data As New TestData()
            Ui.Run(Sub()
                       SinalizarEPropor(data)
                       ' Each stored row is reduced to "category:proposed:decided". The two
                       ' proposals sit in categories 1 and 2, and neither is decided yet.
                       Assert.Equal({"1:True:False", "2:True:False"}, MedidasGuardadas(Afonso).Select(Function(x) x.IdCategoria & ":" & x.Proposta & ":" & x.Decidida).OrderBy(Function(x) x))
                       Assert.Equal("Dificuldades na leitura.", Processo(Afonso).Fundamentacao)
                   End Sub)
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "emaei")
                       Selecionar(menu, Afonso)
                       Assinalar(menu, "dgUniversais", Diferenciacao, 2)
                       Assinalar(menu, "dgSeletivas", ApoioTutorial, 2)
                       ' Deciding an additional (category 3) measure makes the insufficiency text
                       ' required. The first save is refused with that message, and no row becomes
                       ' decided.
                       Assinalar(menu, "dgAdicionais", Significativas, 2)
                       Clicar(menu, "btnSave")
                       Responder("É necessário preencher ""Razões que determinaram a insuficiência das medidas universais e seletivas"".")
                       Assert.False(MedidasGuardadas(Afonso).Any(Function(x) x.Decidida))
                       Ctl(Of SWF.TextBox)(Medidas(menu), "txtInsuficienciaMedidas").Text = "As medidas seletivas não bastaram."
                       Clicar(menu, "btnSave")
                       ' The second save, with the text filled in, leaves no message form open.
                       Assert.Null(Ui.Opened(Of MyMsgForm)())
                   End Sub)
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "emaei")
                       Selecionar(menu, Afonso)
                       Dim dg = Ctl(Of SWF.DataGridView)(Medidas(menu), "dgAdicionais")
                       Assert.Equal(True, dg.Rows(Linha(dg, 0, Significativas)).Cells(2).Value)
                       ' Three rows end up decided and dated today: the two proposals plus the
                       ' significant adaptations.
                       Assert.Equal(3, MedidasGuardadas(Afonso).Where(Function(x) x.Decidida AndAlso x.DataValidacao = Today).Count)
                       Assert.Equal("As medidas seletivas não bastaram.", Processo(Afonso).IneficienciaMedidas)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The first session marks both proposed measures decided and adds an RTP report. Together
    ''' these lock dt's editing in the next session.
    ''' </summary>
    <Fact>
    Public Sub EditingLockedByDocumentsIsUnlockedOnRequest()
        Using data As New TestData()
            Ui.Run(Sub()
                       SinalizarEPropor(data)
                       MedidasGuardadas(Afonso).Where(Function(x) x.IdMedida = Medida(Diferenciacao).Id OrElse x.IdMedida = Medida(ApoioTutorial).Id).ToList.ForEach(Sub(x) x.Decidida = True)
                       Store.Dados.RelatoriosDL54.Add(New RelatorioDL54 With {.Id = 1, .IdProcesso = Processo(Afonso).Id, .Tipo = DL54_TipoQuestionario.RTP})
                       Store.Save()
                   End Sub)
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "dt")
                       Selecionar(menu, Afonso)
                       Assert.True(Medidas(menu).IsReadOnly)
                       Assert.True(Ctl(Of SWF.Panel)(Medidas(menu), "pnlUnblock").Visible)
                       ' Unlocking needs a confirmation. Clicking column 2 on ApoioTutorial then
                       ' clears its decision, and the save warns that the RTP will be lost.
                       Clicar(Medidas(menu), "btnUnblock")
                       Responder("Prosseguir com a edição?", "Sim")
                       Assert.False(Medidas(menu).IsReadOnly)
                       Assinalar(menu, "dgSeletivas", ApoioTutorial, 2)
                       Clicar(menu, "btnSave")
                       ' Answering Não keeps the report, but the grid edit stays on screen. The
                       ' next save therefore carries both changes.
                       Responder("A alteração das medidas vai resultar na perda permanente dos seguintes relatórios: RTP.", "Não")
                       Assert.Single(Store.Dados.RelatoriosDL54.Where(Function(x) x.IdProcesso = Processo(Afonso).Id))
                       Assinalar(menu, "dgUniversais", "O enriquecimento curricular", 2)
                       Clicar(menu, "btnSave")
                       Responder("A alteração das medidas vai resultar na perda permanente dos seguintes relatórios: RTP.", "Sim")
                       Assert.Empty(Store.Dados.RelatoriosDL54.Where(Function(x) x.IdProcesso = Processo(Afonso).Id))
                       ' Two decided rows remain: ApoioTutorial was undone and the enrichment
                       ' measure was added, so 2 − 1 + 1 = 2.
                       Assert.Equal(2, MedidasGuardadas(Afonso).Where(Function(x) x.Decidida).Count)
                       Assert.False(Medidas(menu).IsReadOnly)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Teachers' reasons texts are offered only when some exist. Three texts are added for student
    ''' 1001, one of them empty.
    ''' </summary>
    <Fact>
    Public Sub TeachersTextsAreInsertedIntoTheReasons()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "dt")
                       Sinalizar(menu, Beatriz, Afonso)
                       Dim fund = Ctl(Of DL54_FundamentacaoControl)(Medidas(menu))
                       Assert.False(Ctl(Of SWF.Button)(fund, "btnPropostasFundamentacao").Visible)
                       For Each x In {Tuple.Create(1, "Não lê com fluência."), Tuple.Create(2, "Não resolve problemas."), Tuple.Create(3, "")}
                           Store.Dados.FundamentacoesProfessorDL54.Add(New FundamentacaoProfessorDL54 With {.Id = x.Item1, .AnoLetivo = Ano, .IdAluno = 1001,
                               .App = InovarMais.Core.Shared.AppItem.EMAEI, .IdMatricula = 2601, .IdTurma = 4, .IdDisciplina = x.Item1, .IdProfessor = 13, .Fundamentacao = x.Item2})
                       Next
                       ' Selecting Afonso again reloads the measures panel. The control is looked
                       ' up anew so the test reads the button state after the new texts are
                       ' present.
                       Selecionar(menu, Afonso)
                       fund = Ctl(Of DL54_FundamentacaoControl)(Medidas(menu))
                       Assert.True(Ctl(Of SWF.Button)(fund, "btnPropostasFundamentacao").Visible)
                       Assert.False(Ctl(Of SWF.Button)(fund, "btnPropostasEstrategias").Visible)
                       Clicar(fund, "btnPropostasFundamentacao")
                       Dim dlg = Ui.Opened(Of DL54_JPropostasFundamentacao)()
                       Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       ' Only two disciplines are listed, so the text added with an empty value is
                       ' left out. Clicking row 1 picks the second text.
                       Assert.Equal({"Português", "Matemática"}, Coluna(dg, 1))
                       ClicarCelula(dg, 0, 1)
                       Clicar(dlg, "btnSelecionar")
                       Assert.Equal("Não resolve problemas.", Ctl(Of SWF.TextBox)(fund, "txtFundamentacao").Text)
                       ' Copying a text into the reasons puts the record into edit mode, just as
                       ' typing would.
                       Assert.True(Ctl(Of DL54_MenuAluno)(menu, "menuAluno").IsInEditMode)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' A sub-measure recorded for Afonso in a discipline marks its parent row with " *" and makes
    ''' that row's proposal cell read-only.
    ''' </summary>
    <Fact>
    Public Sub MeasuresUsedByDisciplinesListThem()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "dt")
                       Sinalizar(menu, Afonso)
                       Dim acomodacoes = Medida("As acomodações curriculares")
                       Dim subMedida = Store.Dados.MedidasDL54.First(Function(x) x.IdMedidaParent = acomodacoes.Id)
                       Store.Dados.SubMedidasAlunoDL54.Add(New SubMedidaAlunoDL54 With {.Id = 1, .AnoLetivo = Ano, .IdAluno = 1001, .App = InovarMais.Core.Shared.AppItem.EMAEI,
                           .IdMatricula = 2601, .IdTurma = 4, .IdDisciplina = 1, .IdSubMedida = subMedida.Id, .IdProfessor = 13, .Data = Today})
                       Selecionar(menu, Afonso)
                       Dim dg = Ctl(Of SWF.DataGridView)(Medidas(menu), "dgUniversais")
                       Dim r = Linha(dg, 0, "As acomodações curriculares *")
                       Assert.True(dg.Rows(r).Cells(1).ReadOnly)
                       ' Double-clicking the name cell shows the disciplines that use the measure.
                       ClicarCelula(dg, 0, r, duplo:=True)
                       Dim f = Ui.Opened(Of MyMsgForm)()
                       Assert.Equal({"Disciplinas com a medida selecionada", "Português"}, {f.Text, f.Mensagem})
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Deciding a selective measure while no universal measure is decided triggers a warning.
    ''' Answering Não saves nothing, so only the two proposal rows remain.
    ''' </summary>
    <Fact>
    Public Sub SaveAsksToConfirmMissingLowerLevels()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = SinalizarEPropor(data)
                       Assinalar(menu, "dgSeletivas", "O apoio psicopedagógico", 2)
                       Clicar(menu, "btnSave")
                       Responder("ATENÇÃO: " & Environment.NewLine & "Este aluno não tem medidas de nível inferior (universais) assinaladas.", "Não")
                       Assert.Equal(2, MedidasGuardadas(Afonso).Count)
                       ' On the second save the test answers the "Prosseguir?" prompt with Sim.
                       ' The measure is then stored as decided, and the save writes a log
                       ' description naming it.
                       Clicar(menu, "btnSave")
                       Responder("Prosseguir?", "Sim")
                       Assert.True(MedidasGuardadas(Afonso).Single(Function(x) x.IdMedida = Medida("O apoio psicopedagógico").Id).Decidida)
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.Descricao = "Medida ""O apoio psicopedagógico"" (seletiva): validada pela EMAEI.")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' A teacher's list holds only the flags he made. dt's flags for Afonso and Beatriz are absent,
    ''' and Diogo, flagged by the teacher, is still listed in a fresh session.
    ''' </summary>
    <Fact>
    Public Sub TeacherSeesOnlyTheFlagsHeMade()
        Using data As New TestData()
            Ui.Run(Sub() SinalizarEPropor(data))
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "prof")
                       Assert.Empty(Alunos(menu))
                       Sinalizar(menu, Diogo)
                       Assert.Equal({Diogo}, Alunos(menu))
                   End Sub)
            Ui.Run(Sub() Assert.Equal({Diogo}, Alunos(Abrir(data, "prof"))))
        End Using
    End Sub

    <Fact>
    Public Sub Rules_ValidatorRefusesMissingTextsAndLowerLevels()
        ' m builds a row from category, proposed and decided. valida passes the reasons text
        ' labelled "F", the insufficiency text labelled "I", and prec, which switches the
        ' lower-level check on or off.
        Dim m = Function(cat As Integer, p As Boolean, d As Boolean) New DL54_ProcessoMedidas With {.IdCategoria = cat, .Proposta = p, .Decidida = d}
        Dim valida = Function(l As List(Of DL54_ProcessoMedidas), f As String, i As String, prec As Boolean) DL54_ValidadorProcessoMedidas.ValidateMedidas(Ano, l, f, "F", i, "I", prec)
        ' An empty list is valid even with both texts blank.
        Assert.True(valida(New List(Of DL54_ProcessoMedidas), "", "", True).IsValid)
        ' A text of one space counts as missing.
        Assert.Equal("É necessário preencher ""F"".", valida({m(1, True, False)}.ToList, " ", "", True).Message)
        ' Decided measures in all three categories need the insufficiency text, even when the
        ' precedence check is off.
        Assert.Equal("É necessário preencher ""I"".", valida({m(1, False, True), m(2, False, True), m(3, False, True)}.ToList, "x", "", False).Message)
        Assert.True(valida({m(3, False, True)}.ToList, "x", "y", False).IsValid)
        ' A decided additional measure on its own passes without the precedence check but is
        ' refused with it.
        Assert.Equal("Não é possível assinalar medidas adicionais sem medidas de nível inferior (universais e seletivas).", valida({m(3, False, True)}.ToList, "x", "y", True).Message)
        ' A proposed selective measure is accepted once a universal and a selective measure are
        ' decided, with no insufficiency text needed.
        Assert.True(valida({m(2, True, False), m(1, False, True), m(2, False, True)}.ToList, "x", "", True).IsValid)
        ' A proposed selective measure on its own is refused. Its message is not checked.
        Assert.False(valida({m(2, True, False)}.ToList, "x", "", True).IsValid)
        ' A decided universal plus a decided additional measure reports "Seletivas" as the missing
        ' level, while a universal measure alone reports nothing.
        Assert.Equal({"Seletivas"}, DL54_ValidadorProcessoMedidas.CheckMedidasSemPrecedencia({m(1, False, True), m(3, False, True)}.ToList).Select(Function(x) x.DescricaoPlural))
        Assert.Empty(DL54_ValidadorProcessoMedidas.CheckMedidasSemPrecedencia({m(1, False, True)}.ToList))
    End Sub

    <Fact>
    Public Sub Rules_DocumentsRequiredAndDeletionRights()
        Using data As New TestData()
            Ui.Run(Sub()
                       SinalizarEPropor(data)
                       ' Rows are built from the stored measure's id and category, so the document
                       ' check sees real measures.
                       Dim m = Function(descricao As String, decidida As Boolean) New DL54_ProcessoMedidas With {
                           .IdMedida = Medida(descricao).Id, .IdCategoria = Medida(descricao).IdCategoria, .Decidida = decidida}
                       Dim estado = Function(l As DL54_ProcessoMedidas())
                                        Dim e = DL54_Service.VerificaEstadoProcessoMedidas(Ano, l.ToList)
                                        Return e.RTP & "," & e.PEI & "," & e.PIT
                                    End Function
                       ' Only decided measures count. A decided universal measure needs no
                       ' document, even next to an undecided tutorial support.
                       Assert.Equal("False,False,False", estado({m(Diferenciacao, True), m(ApoioTutorial, False)}))
                       ' A decided selective measure needs an RTP. Significant adaptations add a
                       ' PEI, and the transition plan adds a PIT.
                       Assert.Equal("True,False,False", estado({m(ApoioTutorial, True)}))
                       Assert.Equal("True,True,False", estado({m(Significativas, True)}))
                       Assert.Equal("True,False,True", estado({m("O plano individual de transição", True)}))

                       Dim idSinal = Processo(Afonso).IdSinalizacao
                       ' A flag can be deleted while none of its measures is decided. Once one is
                       ' decided, deletion is refused unless the second argument is True. An
                       ' unknown id (999) is refused even then.
                       Assert.True(DL54_Service.CanDeleteSinalizacao(idSinal, False).IsValid)
                       MedidasGuardadas(Afonso).First.Decidida = True
                       Assert.Equal("Já existem medidas validadas pela equipa EMAEI.", DL54_Service.CanDeleteSinalizacao(idSinal, False).Message)
                       Assert.True(DL54_Service.CanDeleteSinalizacao(idSinal, True).IsValid)
                       Assert.False(DL54_Service.CanDeleteSinalizacao(999, True).IsValid)
                   End Sub)
        End Using
    End Sub

End Class
