Imports InovarMais.Core.Shared
Imports SWF = System.Windows.Forms

''' <summary>
''' The student's sub-measures per discipline: from the record's "Submedidas" and from the
''' start's "Submedidas do aluno" entry; then the rules they rest on.
''' </summary>
Public Class SubMedidasTests

    ''' <summary>
    ''' These texts must match the seeded descriptions and grid cell values exactly: Nova looks them
    ''' up with Single and Assinalar compares cell values with them.
    ''' </summary>
    Private Const Tempo As String = "Tempo suplementar para a realização da prova"
    Private Const Materiais As String = "Adaptação de materiais e recursos educativos"
    ''' <summary>
    ''' The parent measure of the sub-measures above, as the expected log texts show.
    ''' </summary>
    Private Const Acomodacoes As String = "As acomodações curriculares"

#Region "Helpers"

    ''' <summary>"Submedidas do aluno" with the student picked: the control of the window it opens.</summary>
    Private Shared Function SubMedidas(w As MainWindow, aluno As String) As DL54_AcomodacoesAlunoMatricula
        ' The student must be picked in the header before the entry opens, because the screen is
        ' built for the chosen student.
        Escolher(w.CmbAluno, aluno)
        Entrada(w, "Submedidas do aluno")
        ' Opened returns the most recently opened form. Single throws unless that form holds
        ' exactly one such control directly.
        Return Ui.Opened(Of SWF.Form)().Controls.OfType(Of DL54_AcomodacoesAlunoMatricula).Single
    End Function

    ''' <summary>Clicks the sub-measure's box: the last column of a teacher's grid, or the discipline's column of the EMAEI's.</summary>
    Private Shared Sub Assinalar(dono As SWF.Control, subMedida As String, Optional sigla As String = Nothing)
        ' The first row in any grid whose cell equals the text wins. Equals compares the cell's
        ' value with the string by value, so a Nothing cell never matches.
        For Each dg In Todos(dono).OfType(Of MyDataGridViewNoFocus)
            For Each r As SWF.DataGridViewRow In dg.Rows
                If r.Cells.Cast(Of SWF.DataGridViewCell).Any(Function(c) Equals(c.Value, subMedida)) Then
                    ' With no acronym the box is at the fixed column index 2. With one, it is the
                    ' first column whose header equals it, such as "MAT". First throws if no
                    ' header matches.
                    ClicarCelula(dg, If(sigla Is Nothing, 2, dg.Columns.Cast(Of SWF.DataGridViewColumn).First(Function(c) c.HeaderText = sigla).Index), r.Index)
                    ' Only one box is clicked, since a second click on the same box would untick
                    ' it again.
                    Return
                End If
            Next
        Next
        ' Reached when no grid shows the text, so a missing row fails the test and is never
        ' silently skipped.
        Throw New InvalidOperationException(subMedida)
    End Sub

    ''' <summary>Afonso (enrolment 2601 of 8.º A) in the discipline.</summary>
    Private Shared Function DadosAfonso(idDisciplina As Integer) As DadosAlunoDisciplina
        Dim c = Store.Dados.Disciplinas.Single(Function(x) x.Id = idDisciplina)
        ' The discipline's id, group and type are copied from the store, so the context matches
        ' what the screens build for student 1001 and enrolment 2601.
        Return New DadosAlunoDisciplina(1001, Ano, 4, AppItem.EMAEI, 2601, New DL54_Disciplina With {.Id = c.Id, .IdGrupo = c.IdGrupo, .IdTipo = c.IdTipo})
    End Function

    Private Shared Function Nova(subMedida As String, idProfessor As Integer) As DL54_AlunoAcomodacoes
        ' A new, unsaved line stamped with the teacher and the current time. The sub-measure comes
        ' from the active ones of the year, and Single throws if the description is missing or
        ' appears twice.
        Return New DL54_AlunoAcomodacoes With {.IdProfessor = idProfessor, .Data = Now,
            .Acomodacao = DL54_AcomodacoesService.LoadAtivas(Ano, Nothing, Nothing).Single(Function(x) x.Descricao = subMedida)}
    End Function

    ''' <summary>A teacher's save of the discipline through the service, as the editor sends it.</summary>
    Private Shared Function Gravar(idDisciplina As Integer, idProfessor As Integer, ParamArray linhas As DL54_AlunoAcomodacoes()) As DL54_TipoResultadoGravacaoAcomodacoes
        ' The fundamentação is always "Razões", and a later test reads it back from the process.
        ' Only the result type is returned to the caller.
        Return DL54_AcomodacoesAlunoService.SaveAcomodacoesAlunoAndCheckEstadoProcesso(idProfessor, 0, DadosAfonso(idDisciplina), linhas.ToList, "Razões", "", "Teste", "", 0).TipoResultado
    End Function

    Private Shared Function Guardada(idDisciplina As Integer) As DL54_AlunoAcomodacoes
        ' Expects exactly one stored row for Afonso in the discipline. It is used to fetch a row,
        ' mark it Deleted and save it again.
        Return DL54_AcomodacoesAlunoService.GetAcomodacoesAlunoDisciplina(DadosAfonso(idDisciplina), False).Single
    End Function

    ''' <summary>The students' sub-measures of the year (the seed has last year's too).</summary>
    Private Shared Function DoAno() As List(Of SubMedidaAlunoDL54)
        ' Filtering by year lets Single and Empty in the tests count only rows written during the
        ' test year.
        Return Store.Dados.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = Ano).ToList
    End Function

    ''' <summary>The measure "As acomodações curriculares" in Afonso's active process, or Nothing.</summary>
    Private Shared Function MedidaAcomodacoes() As ProcessoMedidaDL54
        Dim idProcesso = DL54_Service.GetIdProcessoAtivo(1001, Ano)
        Dim idMedida = Medida(Acomodacoes).Id
        ' SingleOrDefault gives Nothing once the measure has left the process, which the tests use
        ' to check that a removal happened.
        Return Store.Dados.ProcessoMedidasDL54.SingleOrDefault(Function(x) x.IdProcesso = idProcesso AndAlso x.IdMedida = idMedida)
    End Function

#End Region

    <Fact>
    Public Sub EmaeiTicksSubMeasuresPerDisciplineAndTheMeasuresFollow()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Entrar(data, "emaei")
                       ' Afonso gets an active process before the DL 54 screen opens, and
                       ' MedidaAcomodacoes reads that process.
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1001, 0, 1, "Teste", "")
                       Dim aluno = Ctl(Of DL54_MenuAluno)(Entrada(w, "DL 54"), "menuAluno")
                       ' Typing the reason leaves unsaved changes, so the next click first asks
                       ' "Pretende gravar?" and the answer "Sim" follows.
                       Ctl(Of SWF.TextBox)(Ctl(Of DL54_AlunoMedidas)(aluno), "txtFundamentacao").Text = "Dificuldades na leitura."
                       Clicar(aluno, "btnSubMedidas")
                       Responder("Pretende gravar?", "Sim")
                       ' Saving and then opening must leave exactly one sub-measures window open,
                       ' not two.
                       Assert.Single(SWF.Application.OpenForms.OfType(Of DL54_JAcomodacoesAlunoDisciplinas))
                       Dim j = Ui.Opened(Of DL54_JAcomodacoesAlunoDisciplinas)()
                       ' The header grid has "Medida", then one acronym per discipline, then a
                       ' blank last column.
                       Assert.Equal({"Medida", "PT", "MAT", "ING", "CN", " "}, Ctl(Of MyDataGridViewNoFocus)(Ctl(Of SWF.Panel)(j, "pnlHeaders")).Columns.Cast(Of SWF.DataGridViewColumn).Select(Function(c) c.HeaderText))
                       Assert.Contains(Todos(j).OfType(Of SWF.Label), Function(l) l.Text = "Universal: " & Acomodacoes & " » Adaptações ao processo de avaliação")
                       Assinalar(j, Tempo, "MAT")
                       Ctl(Of SWF.TextBox)(j, "txtFundamentacao").Text = "Precisa de mais tempo."
                       Clicar(j, "btnSave")
                       ' An EMAEI save marks the measure as both proposed and decided. A teacher's
                       ' save only proposes it.
                       Assert.Equal({True, True}, {MedidaAcomodacoes().Proposta, MedidaAcomodacoes().Decidida})
                       ' The single row of the year belongs to Matemática, so the ticked column
                       ' maps to the discipline that is stored.
                       Assert.Equal("Matemática", Store.Dados.Disciplinas.Single(Function(x) x.Id = DoAno.Single.IdDisciplina).Nome)

                       Clicar(aluno, "btnSubMedidas")
                       j = Ui.Opened(Of DL54_JAcomodacoesAlunoDisciplinas)()
                       ' Clicking the same box again unticks it. Saving then removes both the row
                       ' and the measure from the process.
                       Assinalar(j, Tempo, "MAT")
                       Clicar(j, "btnSave")
                       Assert.Null(MedidaAcomodacoes())
                       Assert.Empty(DoAno)
                       ' The expected list puts the removal before the earlier tick.
                       Assert.Equal({"Retirada a submedida ""Tempo suplementar para a realização da prova"" (medida ""As acomodações curriculares"").", "Assinalada a submedida ""Tempo suplementar para a realização da prova"" (medida ""As acomodações curriculares"")."},
                                    DL54_AcomodacoesAlunoLogService.GetLogs(AppItem.EMAEI, 2601).Select(Function(x) x.Descricao))

                       ' The row is for the same student and discipline but a different enrolment
                       ' and class. Ticking MAT afresh must still store a row for enrolment 2601
                       ' next to it.
                       Store.Dados.SubMedidasAlunoDL54.Add(New SubMedidaAlunoDL54 With {.Id = 99, .AnoLetivo = Ano, .IdAluno = 1001, .App = AppItem.EMAEI, .IdMatricula = 2699, .IdTurma = 5,
                           .IdDisciplina = 2, .IdTipo = 1, .IdSubMedida = Store.Dados.MedidasDL54.Single(Function(x) x.AnoLetivo = Ano AndAlso x.Descricao = Tempo).Id, .IdProfessor = 14, .Data = Today})
                       Clicar(aluno, "btnSubMedidas")
                       j = Ui.Opened(Of DL54_JAcomodacoesAlunoDisciplinas)()
                       Assinalar(j, Tempo, "MAT")
                       Clicar(j, "btnSave")
                       Assert.Contains(DoAno, Function(x) x.IdMatricula = 2601 AndAlso x.IdDisciplina = 2)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ListsTheDisciplinesWithSubMeasures()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Entrar(data, "prof")
                       ' Teacher 13 saves Português. The logged-in teacher is 14, the one who
                       ' later owns the Inglês row.
                       Gravar(1, 13, Nova(Tempo, 13))
                       Dim ecra = SubMedidas(w, Afonso)
                       Dim dg = Ctl(Of SWF.DataGridView)(ecra, "dg")
                       ' Both date columns show today for a fresh save. The action cell's tool tip
                       ' is "Consultar" because the row belongs to another teacher.
                       Assert.Equal({"Português", Today.ToString("dd/MM/yyyy"), Today.ToString("dd/MM/yyyy"), "João Pedro Ferreira", "Consultar"},
                                    {Coluna(dg, 0).Single, Coluna(dg, 1).Single, Coluna(dg, 2).Single, Coluna(dg, 3).Single, dg.Rows(0).Cells(4).ToolTipText})
                       ' Add stays visible while the logged-in teacher's discipline has no row
                       ' yet.
                       Assert.True(Ctl(Of SWF.Button)(ecra, "btnAdd").Visible)
                       Gravar(3, 14, Nova(Tempo, 14))
                       ' The screen is opened again after the second save, and the new list is
                       ' read from that screen.
                       ecra = SubMedidas(w, Afonso)
                       dg = Ctl(Of SWF.DataGridView)(ecra, "dg")
                       ' The row the logged-in teacher saved is editable; the other teacher's row
                       ' can only be viewed. Once the teacher's own row exists, Add hides.
                       Assert.Equal({"Consultar", "Editar"}, dg.Rows.Cast(Of SWF.DataGridViewRow).Select(Function(r) r.Cells(4).ToolTipText))
                       Assert.False(Ctl(Of SWF.Button)(ecra, "btnAdd").Visible)
                   End Sub)
            Ui.Run(Sub()
                       Dim w = Entrar(data, "admin")
                       Entrada(w, "Submedidas do aluno")
                       ' An admin with no class or discipline in the header is only shown a
                       ' message, and no screen is expected.
                       Responder("escolha no cabeçalho uma turma, uma disciplina")
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TeacherMarksSubMeasuresAndTheRecordIsCreatedAndRemoved()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Entrar(data, "prof")
                       ' The DL 54 menu is opened first so that its student list can be watched
                       ' while records are created and removed.
                       Dim menu = CType(Entrada(w, "DL 54"), DL54_Menu)
                       Dim ecra = SubMedidas(w, Afonso)
                       Clicar(ecra, "btnAdd")
                       Dim j = Ui.Opened(Of DL54_JAcomodacoesAlunoDisciplina)()
                       ' The title names the discipline and the student's number and name. The
                       ' double space is part of the expected text.
                       Assert.Equal("Medidas (DL 54) - Inglês -  (4101 - Afonso Miguel Santos)", j.Text)
                       Assinalar(j, Tempo)
                       Ctl(Of SWF.TextBox)(j, "txtFundamentacao").Text = "Não termina as fichas."
                       Ctl(Of SWF.TextBox)(j, "txtEstrategias").Text = "Fichas mais curtas."
                       Clicar(j, "btnSave")
                       ' The first save for a student with no record creates one and says so, and
                       ' the student appears in the menu.
                       Responder("Foi criado um registo para este aluno em 'Área Docente » DL 54'.")
                       Assert.Equal({Afonso}, Alunos(menu))
                       ' The teacher's save proposes the measure but does not decide it.
                       Assert.Equal({True, False}, {MedidaAcomodacoes().Proposta, MedidaAcomodacoes().Decidida})
                       Dim dg = Ctl(Of SWF.DataGridView)(ecra, "dg")
                       Assert.Equal({"Inglês"}, Coluna(dg))

                       ' Column 4 of the first row is the action cell, and clicking it opens that
                       ' row for editing.
                       ClicarCelula(dg, 4, 0)
                       j = Ui.Opened(Of DL54_JAcomodacoesAlunoDisciplina)()
                       Assinalar(j, Tempo)
                       Clicar(j, "btnSave")
                       ' With every box unticked, text left in Estratégias is refused and nothing
                       ' is deleted.
                       Responder("Para preencher a secção 'Razões que levaram à necessidade de medidas de suporte à aprendizagem e à inclusão' ou 'Estratégias utilizadas para ultrapassar as dificuldades apresentadas', precisa de ter alguma medida assinalada.")
                       Assert.Single(DoAno)
                       Ctl(Of SWF.TextBox)(j, "txtEstrategias").Text = ""
                       ' With Estratégias emptied, the save passes and removes the row, the menu
                       ' entry and the signalling together.
                       Clicar(j, "btnSave")
                       Responder("Foi eliminado o registo deste aluno em 'Área Docente » DL 54'.")
                       Assert.Empty(Alunos(menu))
                       Assert.False(DL54_Service.ExisteSinalizacao(1001, Ano))
                       ' The grid captured before the edits is the one checked here, so the list
                       ' refreshes in place.
                       Assert.Empty(Coluna(dg))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub HistoryListsTheChangesPerDiscipline()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Entrar(data, "prof")
                       ' Português is saved by teacher 13 and Inglês by teacher 14, the logged-in
                       ' "prof", each with a different sub-measure.
                       Gravar(1, 13, Nova(Tempo, 13))
                       Gravar(3, 14, Nova(Materiais, 14))
                       Clicar(SubMedidas(w, Afonso), "btnLogs")
                       Dim j = Ui.Opened(Of DL54_JLogAcomodacoesAlunoViewer)()
                       ' "prof" sees only Inglês and no "Todas". The combo items are read through
                       ' their Item1 property by reflection.
                       Assert.Equal({"Inglês"}, Ctl(Of SWF.ComboBox)(j, "cmbDisciplina").Items.Cast(Of Object).Select(Function(x) CStr(x.GetType.GetProperty("Item1").GetValue(x))))
                       Assert.Equal({"Assinalada a submedida ""Adaptação de materiais e recursos educativos"" (medida ""As acomodações curriculares"")."}, Coluna(Ctl(Of SWF.DataGridView)(j, "dg"), 2))
                   End Sub)
            Ui.Run(Sub()
                       Dim w = Entrar(data, "dt")
                       Clicar(SubMedidas(w, Afonso), "btnLogs")
                       Dim j = Ui.Opened(Of DL54_JLogAcomodacoesAlunoViewer)()
                       Dim cmb = Ctl(Of SWF.ComboBox)(j, "cmbDisciplina")
                       ' The "dt" login gets "Todas" plus both disciplines, and starts on all
                       ' their entries, one per save.
                       Assert.Equal({"Todas", "Inglês", "Português"}, cmb.Items.Cast(Of Object).Select(Function(x) CStr(x.GetType.GetProperty("Item1").GetValue(x))))
                       Assert.Equal(2, Coluna(Ctl(Of SWF.DataGridView)(j, "dg")).Count)
                       cmb.SelectedIndex = 2
                       ' Pumping lets the selection change reload the grid before it is read.
                       Ui.Pump()
                       Assert.Equal({"Português"}, Coluna(Ctl(Of SWF.DataGridView)(j, "dg")))
                       ClicarNaJanela(j, "btnExcel")
                       ' The file name carries the student number 4101 and the acronym of the
                       ' chosen discipline.
                       Assert.EndsWith("_HistóricoAlterações_SubMedidas_4101_PT.xls", InovarMais.Core.Web.FileDownloads.LastPath)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_TeacherSavesFlagProposeAndKeepTouchedRecords()
        Using data As New TestData()
            Ui.Run(Sub()
                       Entrar(data, "prof")
                       ' The first save for a student with no signalling returns SENT_TO_DOCENT.
                       ' It creates the signalling with teacher 13 as proposer, a process holding
                       ' Gravar's "Razões", and a log entry naming Português.
                       Assert.Equal(DL54_TipoResultadoGravacaoAcomodacoes.SENT_TO_DOCENT, Gravar(1, 13, Nova(Tempo, 13)))
                       Dim s = Store.Dados.SinalizacoesDL54.Single(Function(x) x.AnoLetivo = Ano)
                       Assert.Equal({13, 1001}, {s.IdProfessorProposta, s.IdAluno})
                       Assert.Equal("Razões", Store.Dados.ProcessosDL54.Single(Function(x) x.IdSinalizacao = s.Id).Fundamentacao)
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.Grupo = "Sinalização" AndAlso x.Descricao.Contains("Português"))
                       ' Once the signalling exists, a further save by another teacher returns
                       ' NONE.
                       Assert.Equal(DL54_TipoResultadoGravacaoAcomodacoes.NONE, Gravar(3, 14, Nova(Materiais, 14)))
                       Dim pt = Guardada(1)
                       pt.Deleted = True
                       ' Deleting Português keeps the measure proposed, because Inglês still holds
                       ' a row.
                       Assert.Equal(DL54_TipoResultadoGravacaoAcomodacoes.NONE, Gravar(1, 13, pt))
                       Assert.True(MedidaAcomodacoes().Proposta)

                       ' The decision is set straight in the store. Deleting the last row
                       ' afterwards must keep both the signalling and the decision.
                       MedidaAcomodacoes().Decidida = True
                       Dim ing = Guardada(3)
                       ing.Deleted = True
                       Assert.Equal(DL54_TipoResultadoGravacaoAcomodacoes.NONE, Gravar(3, 14, ing))
                       Assert.True(DL54_Service.ExisteSinalizacao(1001, Ano))
                       Assert.True(MedidaAcomodacoes().Decidida)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_ImportedSubMeasuresAreTakenOverOnSave()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Entrar(data, "prof")
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1001, 0, 1, "Teste", "")
                       ' Nova is used here only to find the sub-measure's id, so the teacher
                       ' passed is irrelevant.
                       Dim idTempo = Nova(Tempo, 0).Acomodacao.Id
                       ' An imported row has IdProfessor -1. NextId picks an id that does not
                       ' clash with the seed.
                       Store.Dados.SubMedidasAlunoDL54.Add(New SubMedidaAlunoDL54 With {.Id = Store.NextId(Store.Dados.SubMedidasAlunoDL54, Function(x) x.Id), .AnoLetivo = Ano, .IdAluno = 1001, .App = AppItem.EMAEI, .IdMatricula = 2601,
                           .IdTurma = 4, .IdDisciplina = 3, .IdGrupo = 1, .IdTipo = 1, .IdSubMedida = idTempo, .IdProfessor = -1, .Data = Today})
                       Dim ecra = SubMedidas(w, Afonso)
                       ClicarCelula(Ctl(Of SWF.DataGridView)(ecra, "dg"), 4, 0)
                       ' Opening the imported row shows the service's own message, so the test
                       ' does not repeat its text.
                       Responder(DL54_AcomodacoesAlunoService.GetMessageSubmedidasImportadas())
                       Dim j = Ui.Opened(Of DL54_JAcomodacoesAlunoDisciplina)()
                       ' The editor opens dirty, so the save writes the imported row even though
                       ' no box was clicked.
                       Assert.True(Ctl(Of DL54_AcomodacoesAlunoDisciplina)(j).CheckIsDirty)
                       Ctl(Of SWF.TextBox)(j, "txtFundamentacao").Text = "Vem do ano anterior."
                       Clicar(j, "btnSave")
                       ' After the save the row belongs to teacher 14, the logged-in teacher, and
                       ' a "Confirmada" log entry is added.
                       Assert.Equal(14, DoAno.Single.IdProfessor)
                       Assert.Contains(DL54_AcomodacoesAlunoLogService.GetLogs(AppItem.EMAEI, 2601, 3, 1, 1), Function(x) x.Descricao.StartsWith("Confirmada a submedida importada"))
                       Assert.True(MedidaAcomodacoes().Proposta)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_ValidatorsOfSubMeasures()
        Using data As New TestData()
            Ui.Run(Sub()
                       Entrar(data, "prof")
                       Dim marcada = Nova(Tempo, 14)
                       ' A blank reason fails, and the message quotes the label passed last, here
                       ' "R".
                       Assert.Equal("É necessário preencher ""R"".", DL54_ValidadorProcessoMedidas.ValidateSubMedidasPropostas(0, Ano, {marcada}.ToList, " ", "R").Message)
                       Assert.True(DL54_ValidadorProcessoMedidas.ValidateSubMedidasPropostas(0, Ano, {marcada}.ToList, "x", "R").IsValid)
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1001, 0, 1, "Teste", "")
                       Dim p = Store.Dados.ProcessosDL54.Single(Function(x) x.Id = DL54_Service.GetIdProcessoAtivo(1001, Ano))
                       ' A homologation date closes the process, so any change is refused. The
                       ' date is cleared afterwards so that the later checks see an open process.
                       p.Homologacao = Today
                       Assert.Contains("encerrado", DL54_ValidadorProcessoMedidas.ValidateSubMedidasPropostas(p.Id, Ano, {marcada}.ToList, "x", "R").Message)
                       p.Homologacao = Nothing

                       ' Builds one EMAEI line for Afonso in discipline 2. Id 0 stands for a new
                       ' row; a stored id together with deleted=True stands for a removal.
                       Dim linha = Function(idLinha As Integer, deleted As Boolean) New DL54_SubMedidasAlunoDisciplina(marcada.Acomodacao,
                           {New DL54_Sub_MedidaAlunoDisciplina(idLinha, marcada.Acomodacao.Id, 12, Now, DadosAfonso(2), deleted, Nothing, "")}.ToList)
                       Assert.Equal("É necessário preencher ""F"".", DL54_ValidadorProcessoMedidas.ValidateSubMedidasEMAEI(p.Id, Ano, {linha(0, False)}.ToList, "", "F", "", "I").Message)
                       ' This EMAEI save sets the measure as decided straight away.
                       DL54_AcomodacoesAlunoService.SaveAcomodacoesAlunoAndAtualizaMedidasEMAEI({linha(0, False)}.ToList, "Teste", "", 3)
                       Assert.True(MedidaAcomodacoes().Decidida)
                       Dim id = DoAno.Single.Id
                       ' Removing the stored row passes even with empty texts. Only a ticked line
                       ' needs the reason.
                       Assert.True(DL54_ValidadorProcessoMedidas.ValidateSubMedidasEMAEI(p.Id, Ano, {linha(id, True)}.ToList, "", "F", "", "I").IsValid)
                   End Sub)
        End Using
    End Sub

End Class
