Imports System.Reflection
Imports InovarMais.Core.Web
Imports SWF = System.Windows.Forms

''' <summary>
''' The RTP, PEI and PIT of the student record, the guardian's opinion and homologation, revisions,
''' history, validation dates and printing, from the start's "DL 54" entry.
''' Afonso's decided measures need an RTP; Beatriz's an RTP, a PEI and a PIT.
''' </summary>
Public Class RelatoriosTests

    ''' <summary>
    ''' Text of the homologation date label once its date has been cleared. The homologation test
    ''' compares against it after the guardian's opinion is switched to unfavourable.
    ''' </summary>
    Private Const Vazia As String = "__-__-____"

#Region "Helpers"

    ''' <summary>Signs in on the data copy (the first time flagging the two students with decided measures) and opens "DL 54".</summary>
    Private Shared Function Lista(data As TestData, login As String) As DL54_Menu
        Dim w = Entrar(data, login)
        ' The school year's referrals are created only on the first sign-in of a test. Later calls
        ' in the same test, such as Registo after Lista or the second Ui.Run of a persistence
        ' test, reuse them, so CriarProcesso never runs twice for a student.
        If Not Store.Dados.SinalizacoesDL54.Any(Function(s) s.AnoLetivo = Ano) Then
            ' Student 1001 gets two measures, which the tests treat as needing only an RTP.
            CriarProcesso(1001, {Diferenciacao, ApoioTutorial})
            ' Student 1002 also gets the significant curricular adaptations and the individual
            ' transition plan. The PEI and PIT tests depend on these two extra measures.
            CriarProcesso(1002, {Diferenciacao, ApoioTutorial, "As adaptações curriculares significativas", "O plano individual de transição"})
        End If
        ' The entry is cast to DL54_Menu, so CType throws if "DL 54" opens any other kind of form.
        Return CType(Entrada(w, "DL 54"), DL54_Menu)
    End Function

    ''' <summary>Opens the record of the student (by name) as the user and returns it.</summary>
    Private Shared Function Registo(data As TestData, login As String, nome As String) As DL54_MenuAluno
        ' Each call signs in again through Lista, giving a new record screen. A second Ui.Run
        ' therefore sees only what an earlier save wrote to the store, not what is still on an old
        ' screen.
        Dim menu = Lista(data, login)
        Selecionar(menu, nome)
        Return Ctl(Of DL54_MenuAluno)(menu, "menuAluno")
    End Function

    ''' <summary>Gives the student an RTP with the guardian's favourable opinion and the homologation (a closed process).</summary>
    Private Shared Sub Encerrar(nome As String)
        Dim p = Processo(nome)
        ' The RTP is attached first so that GetProcessoCompletoById loads it with the process. The
        ' opinion, its date and the homologation are then set on that complete object and written
        ' in a single save.
        DL54_Service.AssociarReport(p.Id, DL54_TipoQuestionario.RTP, "Teste", "")
        ' Loading the complete process needs the referral object as well as the id, so the
        ' referral is fetched from the service by the process's IdSinalizacao.
        Dim c = DL54_Service.GetProcessoCompletoById(p.Id, DL54_Service.GetSinalizacao(p.IdSinalizacao))
        c.RTPAprovadoPorEE = True
        c.RTPAprovadoPorEEData = Today
        c.Homologacao = Today
        DL54_Service.SaveProcessoCompleto(c, "Teste", "", 1)
    End Sub

    ''' <summary>Whether the process is of a 2026 referral (the seed has 2025 ones).</summary>
    Private Shared Function DoAno(idProcesso As Integer) As Boolean
        ' Two nested lookups: the process must exist, and its referral must belong to the test's
        ' school year. This filter lets the tests call Single over reports, placements and answers
        ' while ignoring the seed's rows of other years.
        Return Store.Dados.ProcessosDL54.Any(Function(p) p.Id = idProcesso AndAlso Store.Dados.SinalizacoesDL54.Any(Function(s) s.Id = p.IdSinalizacao AndAlso s.AnoLetivo = Ano))
    End Function

    ''' <summary>Clicks an entry of a "+" menu (a field of the screen).</summary>
    Private Shared Sub Opcao(dono As Object, item As String)
        ' GetProperty looks for a non-public instance property with exactly this name. A mistyped
        ' name gives Nothing, which fails with a null reference rather than an assertion.
        ' PerformClick then raises the menu item's Click handler as if the user had chosen it.
        CType(dono.GetType.GetProperty(item, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dono), SWF.MenuItem).PerformClick()
        Ui.Pump()
    End Sub

    ''' <summary>Clicks the date label and picks today in the date window.</summary>
    Private Shared Sub Datar(lbl As SWF.Control)
        ' The date window is accepted with the value it opens with. The tests then expect today's
        ' date on the label, formatted dd-MM-yyyy.
        Clicar(lbl)
        Ui.Opened(Of MyMsgDateForm)().Botao("OK").PerformClick()
        Ui.Pump()
    End Sub

    ''' <summary>Shows the record's tab and returns what it holds.</summary>
    Private Shared Function Separador(Of T As SWF.Control)(aluno As DL54_MenuAluno, titulo As String) As T
        Dim tabs = Ctl(Of SWF.TabControl)(aluno, "tabControlMain")
        ' Single throws when no tab, or more than one, has this caption, so a renamed tab fails
        ' here rather than later.
        tabs.SelectedTab = tabs.TabPages.Cast(Of SWF.TabPage).Single(Function(x) x.Text = titulo)
        Ui.Pump()
        ' The tab's first child is taken as its content and cast to T. T must therefore match what
        ' that tab hosts: questionnaire, decision or measures control.
        Return CType(tabs.SelectedTab.Controls(0), T)
    End Function

    ''' <summary>The answer boxes of the questionnaire shown.</summary>
    Private Shared Function Respostas(q As DL54_AlunoQuestionariosControl) As List(Of TextBoxWithPopup)
        ' Ordering by Top puts the boxes in on-screen order, so index 0 is the first question
        ' shown and index 1 the second. Tests address answers only through this index.
        Return Todos(q.Viewer).OfType(Of TextBoxWithPopup).OrderBy(Function(x) x.Top).ToList
    End Function

    Private Shared Function DataElaboracao(q As DL54_AlunoQuestionariosControl) As SWF.Label
        ' The elaboration date label is found by layout rather than by name: it is a label whose
        ' own parent sits directly in the viewer and holds nothing else. Single throws if the
        ' layout yields zero such labels or several.
        Return Todos(q.Viewer).OfType(Of SWF.Label).Single(Function(x) x.Parent.Parent Is q.Viewer AndAlso x.Parent.Controls.Count = 1)
    End Function

    ''' <summary>Creates the tab's document with "Criar …".</summary>
    Private Shared Function Criar(aluno As DL54_MenuAluno, tipo As String) As DL54_AlunoQuestionariosControl
        ' The click goes to the tab's current content, and the question is answered "Sim". The
        ' caller receives the content fetched again after creation, so it works on what the tab
        ' shows at that point.
        Clicar(Separador(Of DL54_AlunoQuestionariosControl)(aluno, tipo), "btnAdd")
        Responder("Criar " & tipo & " para as medidas sinalizadas?", "Sim")
        Return Separador(Of DL54_AlunoQuestionariosControl)(aluno, tipo)
    End Function

    ''' <summary>Adds a person to the list of people responsible through its "+" menu.</summary>
    Private Shared Sub Responsavel(resp As DL54_Responsaveis, livre As Boolean, nomeOuId As Object, funcao As String)
        ' livre chooses the free-text entry, where a name is typed, over the list entry, where a
        ' user is chosen by id. The same dialog serves both, so nomeOuId is a name string in one
        ' case and an Integer id in the other.
        Opcao(resp, If(livre, "miAddResp_Livre", "miAddResp_Lista"))
        Dim dlg = Ui.Opened(Of JOutroElementoAtas)()
        If livre Then Ctl(Of SWF.TextBox)(dlg, "txtNome").Text = CStr(nomeOuId) Else Ctl(Of SWF.ComboBox)(dlg, "cmbUtilizador").SelectedValue = nomeOuId
        Ctl(Of SWF.ComboBox)(dlg, "cmbFuncao").Text = funcao
        ' A refused save, such as a duplicate person, leaves the dialog open. The caller must then
        ' answer the message and close the dialog itself.
        Clicar(dlg, "btnSave")
    End Sub

#End Region

    ''' <summary>
    ''' Student 1001's measures need only an RTP. The PEI tab shows an info text and hides its
    ''' create button. Creating the RTP adds exactly one RTP row for the process, shows its
    ''' questionnaire with seven answer boxes, and logs "Criado o RTP.".
    ''' </summary>
    <Fact>
    Public Sub CreateRtpOnlyWhereTheMeasuresNeedIt()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Dim pei = Separador(Of DL54_AlunoQuestionariosControl)(aluno, "PEI")
                       Assert.Equal("As medidas aplicadas não contemplam este item", Ctl(Of SWF.Label)(pei, "lblInfo").Text)
                       Assert.False(Ctl(Of SWF.Button)(pei, "btnAdd").Visible)
                       Dim rtp = Separador(Of DL54_AlunoQuestionariosControl)(aluno, "RTP")
                       Assert.Equal("Criar RTP", Ctl(Of SWF.Button)(rtp, "btnAdd").Text)
                       Criar(aluno, "RTP")
                       Assert.Single(Store.Dados.RelatoriosDL54, Function(x) x.IdProcesso = Processo(Afonso).Id AndAlso x.Tipo = DL54_TipoQuestionario.RTP)
                       ' rtp was fetched before creation, so this checks that the same control now
                       ' shows the questionnaire panel.
                       Assert.True(Ctl(Of SWF.Panel)(rtp, "pnlQuestionario").Visible)
                       Assert.Equal(7, Respostas(rtp).Count)
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.Descricao = "Criado o RTP.")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The first run fills an answer, adds people in three ways, sets the special-education teacher
    ''' and the date, then saves. The second run reopens the record and checks that everything came
    ''' back from the store.
    ''' </summary>
    <Fact>
    Public Sub RtpAnswersResponsiblesAndTeacherAreKept()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Dim rtp = Criar(aluno, "RTP")
                       Respostas(rtp)(0).Caixa.Text = "Lê com dificuldade."
                       Dim resp = Ctl(Of DL54_Responsaveis)(rtp)
                       Responsavel(resp, True, "Ana Lima", "Psicóloga")
                       ' User 6 is added twice with the same function. The second attempt is
                       ' refused with the duplicate message, and its dialog stays open, so it is
                       ' closed explicitly. The user therefore appears only once in the grid.
                       Responsavel(resp, False, 6, "Docente de educação especial")
                       Responsavel(resp, False, 6, "Docente de educação especial")
                       Responder("Já existe um responsável com os mesmos dados")
                       Ui.Opened(Of JOutroElementoAtas)().Close()
                       ' The class-teachers entry adds several people at once, each with their own
                       ' function. After reopening, the grid holds five people: the free-text
                       ' person, user 6, and three people from this entry.
                       Opcao(resp, "miAddResp_ProfsTurma")
                       Ctl(Of SWF.ComboBox)(rtp, "cbmUserEducEspecial").SelectedValue = 6
                       Datar(DataElaboracao(rtp))
                       Clicar(aluno, "btnSave")
                   End Sub)
            Ui.Run(Sub()
                       Dim rtp = Separador(Of DL54_AlunoQuestionariosControl)(Registo(data, "emaei", Afonso), "RTP")
                       Assert.Equal("Lê com dificuldade.", Respostas(rtp)(0).Text)
                       Assert.Equal({"Ana Lima", "Carla Sousa Pinto", "João Pedro Ferreira", "Marta Ribeiro Lopes", "Teresa Costa Nunes"},
                                    Coluna(Ctl(Of SWF.DataGridView)(Ctl(Of DL54_Responsaveis)(rtp), "dgResponsaveis")))
                       Assert.Equal({"Psicóloga", "Docente de educação especial", "Diretor de turma", "Docente", "Docente"},
                                    Coluna(Ctl(Of SWF.DataGridView)(Ctl(Of DL54_Responsaveis)(rtp), "dgResponsaveis"), 1))
                       Assert.Equal(6, CInt(Ctl(Of SWF.ComboBox)(rtp, "cbmUserEducEspecial").SelectedValue))
                       Assert.Equal(Today.ToString("dd-MM-yyyy"), DataElaboracao(rtp).Text)
                       ' The stored answer's Utilizador is the name stamped for the signed-in
                       ' "emaei" user at save time. It is not text typed on the screen.
                       Assert.Equal("Sofia Almeida Costa", Store.Dados.RelatoriosDL54.Single(Function(x) DoAno(x.IdProcesso)).Respostas.Single.Utilizador)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' A PEI has no list of responsible people. Its second answer and its elaboration date persist,
    ''' and the date is stored as the report's Data.
    ''' </summary>
    <Fact>
    Public Sub PeiAnswersAndDateAreKept()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim aluno = Registo(data, "emaei", Beatriz)
                       Dim pei = Criar(aluno, "PEI")
                       Assert.Empty(Todos(pei).OfType(Of DL54_Responsaveis))
                       Respostas(pei)(1).Caixa.Text = "Português e Matemática."
                       Datar(DataElaboracao(pei))
                       Clicar(aluno, "btnSave")
                   End Sub)
            Ui.Run(Sub()
                       Dim pei = Separador(Of DL54_AlunoQuestionariosControl)(Registo(data, "emaei", Beatriz), "PEI")
                       Assert.Equal("Português e Matemática.", Respostas(pei)(1).Text)
                       Assert.Equal(Today, Store.Dados.RelatoriosDL54.Single(Function(x) x.Tipo = DL54_TipoQuestionario.PEI AndAlso DoAno(x.IdProcesso)).Data.Value)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' A placement is saved only when every field is filled. The grid shows place, scheduling and
    ''' responsible person in its first three cells, while the competencies are checked in the
    ''' store.
    ''' </summary>
    <Fact>
    Public Sub PitWithWorkPlacementIsKept()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim aluno = Registo(data, "emaei", Beatriz)
                       Dim pit = Criar(aluno, "PIT")
                       Clicar(Ctl(Of DL54_Estagios)(pit), "btnAddElemento")
                       Dim dlg = Ui.Opened(Of DL54_JAddEstagio)()
                       Ctl(Of SWF.TextBox)(dlg, "txtLocal").Text = "Oficina Silva"
                       Clicar(dlg, "btnSave")
                       ' The refusal keeps the dialog open with the place already typed. The loop
                       ' then fills only the remaining fields before saving again.
                       Responder("Os campos são todos de preenchimento obrigatório")
                       ' Each entry is "control name:text" split on the colon, taking piece 0 and
                       ' piece 1. A text containing a colon would be cut at it, so the values
                       ' avoid one.
                       For Each x In {"txtCalendarizacao:Às segundas-feiras", "txtAtividades:Reparações", "txtCompetencias:Autonomia", "txtResponsavel:José Silva"}
                           Ctl(Of SWF.TextBox)(dlg, x.Split(":"c)(0)).Text = x.Split(":"c)(1)
                       Next
                       Clicar(dlg, "btnSave")
                       Responsavel(Ctl(Of DL54_Responsaveis)(pit), True, "Rui Faria", "Técnico")
                       Clicar(aluno, "btnSave")
                   End Sub)
            Ui.Run(Sub()
                       Dim pit = Separador(Of DL54_AlunoQuestionariosControl)(Registo(data, "emaei", Beatriz), "PIT")
                       Assert.Equal({"Oficina Silva", "Às segundas-feiras", "José Silva"}, Ctl(Of SWF.DataGridView)(Ctl(Of DL54_Estagios)(pit), "dgResponsaveis").Rows(0).Cells.Cast(Of SWF.DataGridViewCell).Take(3).Select(Function(c) CStr(c.Value)))
                       Assert.Equal({"Rui Faria"}, Coluna(Ctl(Of SWF.DataGridView)(Ctl(Of DL54_Responsaveis)(pit), "dgResponsaveis")))
                       Assert.Equal("Autonomia", Store.Dados.EstagiosDL54.Single(Function(x) DoAno(x.IdProcesso)).Competencias)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The homologation date can be set only after a favourable guardian opinion, and the save
    ''' enforces the same rule. Once opinion, opinion date and homologation are saved, the RTP and
    ''' the measures become read-only and a revision can be added.
    ''' </summary>
    <Fact>
    Public Sub HomologationNeedsFavourableOpinionAndClosesTheProcess()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       DL54_Service.AssociarReport(Processo(Afonso).Id, DL54_TipoQuestionario.RTP, "Teste", "")
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Dim decisao = Separador(Of DL54_AlunoDecisao)(aluno, "Parecer e decisão")
                       Dim homologacao = Ctl(Of SWF.Label)(decisao, "lblDataHomologacao")
                       ' The homologation label starts disabled because there is no favourable
                       ' opinion yet.
                       Assert.False(homologacao.Enabled)
                       Ctl(Of SWF.CheckBox)(decisao, "chkAprovadoEE_Sim").Checked = True
                       Datar(homologacao)
                       ' Switching the opinion to unfavourable clears the homologation already
                       ' chosen. The message quotes the removed date.
                       Ctl(Of SWF.CheckBox)(decisao, "chkAprovadoEE_Nao").Checked = True
                       Responder("A data de homologação (" & Today.ToString("dd-MM-yyyy") & ") foi removida por não existir aprovação do encarregado de educação.")
                       Assert.Equal(Vazia, homologacao.Text)
                       ' Writing the label's text directly bypasses the disabled date window. This
                       ' shows that the save itself rejects a homologation without a favourable
                       ' opinion. Both messages come at once, and nothing is stored, so
                       ' RTPAprovadoPorEE stays Nothing.
                       homologacao.Text = Today.ToString("dd-MM-yyyy")
                       Clicar(aluno, "btnSave")
                       Responder("É necessário preencher a data do parecer do encarregado de educação." & Environment.NewLine &
                                 "Enquanto não existir parecer favorável do encarregado de educação não pode preencher a data de homologação.")
                       Assert.Null(Processo(Afonso).RTPAprovadoPorEE)

                       Ctl(Of SWF.CheckBox)(decisao, "chkAprovadoEE_Sim").Checked = True
                       Datar(Ctl(Of SWF.Label)(decisao, "lblDataAprovacao"))
                       Datar(homologacao)
                       Ctl(Of SWF.CheckBox)(decisao, "chkPublicarRTP").Checked = True
                       Clicar(aluno, "btnSave")
                       Dim p = Processo(Afonso)
                       ' Converting every value to a string lets a single array compare the
                       ' Boolean flags and the dates together.
                       Assert.Equal({"True", CStr(Today), CStr(Today), "True"}, {CStr(p.RTPAprovadoPorEE), CStr(p.RTPAprovadoPorEEData), CStr(p.Homologacao), CStr(p.RTP_Publicado)})
                       Assert.True(Ctl(Of SWF.Button)(aluno, "btnAddRevisao").Visible)
                       Assert.True(Separador(Of DL54_AlunoQuestionariosControl)(aluno, "RTP").IsReadOnly)
                       Assert.True(Separador(Of DL54_AlunoMedidas)(aluno, "Medidas").IsReadOnly)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Adding a revision to a closed process needs confirmation. It creates a second process for
    ''' the same referral, with Revisao 1, no homologation and its own copy of the RTP. Because the
    ''' revision is open, the RTP and the measures are editable again. The "emaei" user sees neither
    ''' the delete button nor the add button.
    ''' </summary>
    <Fact>
    Public Sub RevisionIsAnEditableCopy()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       Encerrar(Afonso)
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Clicar(aluno, "btnAddRevisao")
                       Responder("Depois de criada a revisão, a mesma só poderá ser removida pelo administrador ou Coordenador da equipa EMAEI." & Environment.NewLine & Environment.NewLine & "Pretende prosseguir?", "Sim")
                       Dim p = Processo(Afonso)
                       ' Two processes now share the referral, the initial one and the revision,
                       ' and Processo returns the one with Revisao 1.
                       Assert.Equal({1, 2}, {p.Revisao, Store.Dados.ProcessosDL54.Where(Function(x) x.IdSinalizacao = p.IdSinalizacao).Count})
                       Assert.Null(p.Homologacao)
                       Assert.Single(Store.Dados.RelatoriosDL54, Function(x) x.IdProcesso = p.Id)
                       Assert.Equal(2, Ctl(Of SWF.ComboBox)(aluno, "cmbRevisoes").Items.Count)
                       Assert.True(Ctl(Of SWF.Panel)(aluno, "pnlRevisoes").Visible)
                       Assert.False(Ctl(Of SWF.Button)(aluno, "btnDeleteRevisao").Visible)
                       Assert.False(Ctl(Of SWF.Button)(aluno, "btnAddRevisao").Visible)
                       Assert.False(Separador(Of DL54_AlunoQuestionariosControl)(aluno, "RTP").IsReadOnly)
                       Assert.False(Separador(Of DL54_AlunoMedidas)(aluno, "Medidas").IsReadOnly)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The revision list shows the newest entry first. Choosing the initial record at index 1 hides
    ''' the save button and shows that record's homologation date. Going back to index 0 brings the
    ''' save button back.
    ''' </summary>
    <Fact>
    Public Sub OlderRevisionIsShownReadOnly()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       Encerrar(Afonso)
                       DL54_Service.AddRevisao(Processo(Afonso).IdSinalizacao, "Teste", "")
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Dim revisoes = Ctl(Of SWF.ComboBox)(aluno, "cmbRevisoes")
                       Assert.StartsWith("Revisão 1", revisoes.Text)
                       revisoes.SelectedIndex = 1
                       Ui.Pump()
                       Assert.StartsWith("Registo inicial", revisoes.Text)
                       Assert.False(Ctl(Of SWF.Button)(aluno, "btnSave").Visible)
                       Assert.Equal(Today.ToString("dd-MM-yyyy"), Ctl(Of SWF.Label)(Separador(Of DL54_AlunoDecisao)(aluno, "Parecer e decisão"), "lblDataHomologacao").Text)
                       revisoes.SelectedIndex = 0
                       Ui.Pump()
                       Assert.True(Ctl(Of SWF.Button)(aluno, "btnSave").Visible)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Only the "coord" login sees the delete button. Deleting the revision makes the initial
    ''' process current again, leaves a single process for the referral, hides the revisions panel
    ''' and shows the add button again.
    ''' </summary>
    <Fact>
    Public Sub CoordinatorDeletesTheRevision()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       Encerrar(Afonso)
                       ' The id is captured before the revision exists, so the comparison after
                       ' deletion proves the initial process is back.
                       Dim inicial = Processo(Afonso).Id
                       DL54_Service.AddRevisao(Processo(Afonso).IdSinalizacao, "Teste", "")
                       Assert.False(Ctl(Of SWF.Button)(Registo(data, "emaei", Afonso), "btnDeleteRevisao").Visible)
                       Dim aluno = Registo(data, "coord", Afonso)
                       Clicar(aluno, "btnDeleteRevisao")
                       Responder("Atenção: Esta operação é irreversível." & Environment.NewLine & "Tem a certeza que quer eliminar a revisão selecionada?", "Sim")
                       Assert.Equal(inicial, Processo(Afonso).Id)
                       Assert.Single(Store.Dados.ProcessosDL54, Function(x) x.IdSinalizacao = Processo(Afonso).IdSinalizacao)
                       Assert.False(Ctl(Of SWF.Panel)(aluno, "pnlRevisoes").Visible)
                       Assert.True(Ctl(Of SWF.Button)(aluno, "btnAddRevisao").Visible)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Without a revision, the history button opens the viewer directly, and its last row is the
    ''' referral message. With a revision, the user is first asked whether to see the current
    ''' revision or every revision.
    ''' </summary>
    <Fact>
    Public Sub HistoryOfTheCurrentRevisionOrOfAll()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Clicar(aluno, "btnLogs")
                       Dim dg = Ctl(Of SWF.DataGridView)(Ui.Opened(Of DL54_JLogViewer)(), "dg")
                       Assert.Equal("Aluno sinalizado para medidas de suporte à aprendizagem e à inclusão.", Coluna(dg, "colDescr").Last)
                       Ui.Opened(Of DL54_JLogViewer)().Close()

                       Encerrar(Afonso)
                       DL54_Service.AddRevisao(Processo(Afonso).IdSinalizacao, "Teste", "")
                       aluno = Registo(data, "emaei", Afonso)
                       Clicar(aluno, "btnLogs")
                       Responder("Pretende consultar alterações:", "da revisão atual")
                       dg = Ctl(Of SWF.DataGridView)(Ui.Opened(Of DL54_JLogViewer)(), "dg")
                       ' The current revision's history holds only its own creation, which names
                       ' the copied entry by its label and its date.
                       Assert.Equal({"Criada a revisão 1, cópia de ""Registo inicial - " & Today.ToString("dd-MM-yyyy") & """."}, Coluna(dg, "colDescr"))
                       Ui.Opened(Of DL54_JLogViewer)().Close()
                       Clicar(aluno, "btnLogs")
                       Responder("Pretende consultar alterações:", "todas")
                       dg = Ctl(Of SWF.DataGridView)(Ui.Opened(Of DL54_JLogViewer)(), "dg")
                       ' "todas" shows every history row of student 1001 in the school year,
                       ' across both processes, so the homologation entry of the initial process
                       ' appears too.
                       Assert.Equal(Store.Dados.RegistosProcessoDL54.Where(Function(x) x.IdAluno = 1001 AndAlso x.AnoLetivo = Ano).Count, dg.Rows.Count)
                       Assert.Contains("Homologação: " & Today.ToString("dd-MM-yyyy") & ".", Coluna(dg, "colDescr"))
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The dialog lists the student's two measures. Changing the second one's date saves only that
    ''' date, closes the dialog and logs the measure with its category and the new date.
    ''' </summary>
    <Fact>
    Public Sub ValidationDateIsChanged()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Clicar(aluno, "btnDatasValidacao")
                       Dim dlg = Ui.Opened(Of DL54_JMedidasDataValidacao)()
                       Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       Assert.Equal({"A diferenciação pedagógica", "O apoio tutorial"}, Coluna(dg, 1))
                       ' The clicked cell lies in the second measure's row: only that measure's
                       ' stored date changes.
                       ClicarCelula(dg, 2, 1)
                       Dim f = Ui.Opened(Of MyMsgDateForm)()
                       f.Seletor.Value = New Date(2026, 10, 5)
                       f.Botao("OK").PerformClick()
                       Clicar(dlg, "btnSave")
                       Responder("Dados gravados com sucesso")
                       Assert.True(dlg.IsDisposed)
                       ' Ordering by IdCategoria lines the stored measures up with the expected
                       ' pair, which is today's date for the untouched measure and the picked date
                       ' for the other.
                       Dim m = Store.Dados.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = Processo(Afonso).Id).OrderBy(Function(x) x.IdCategoria).ToList
                       Assert.Equal({Today, New Date(2026, 10, 5)}, m.Select(Function(x) x.DataValidacao.Value))
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.Descricao = "Data de validação pela EMAEI da medida ""O apoio tutorial"" (seletiva): 05-10-2026.")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Each button of the print bar writes an HTML file named after the report and returns its
    ''' content. The file holds the student's name and the report's own text.
    ''' </summary>
    <Fact>
    Public Sub PrintButtonsWriteTheStudentsDocuments()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       Encerrar(Afonso)
                       Dim aluno = Registo(data, "emaei", Afonso)
                       Dim barra = Ctl(Of SWF.Panel)(aluno, "pnlImpressao")
                       ' Each entry is "report name:expected text". Substring(7) skips the
                       ' six-character name and its colon, so the homologation text may hold a
                       ' colon itself while Split still gives the name.
                       For Each x In {"EB209a:Medidas propostas", "EB209e:O apoio tutorial", "EB209f:Responsáveis pela implementação das medidas", "EB209i:Homologação:</b> " & Today.ToString("dd-MM-yyyy")}
                           Dim html = Relatorio(barra, x.Split(":"c)(0))
                           Assert.EndsWith(x.Split(":"c)(0) & "_4101.html", FileDownloads.LastPath)
                           Assert.Contains(Afonso, html)
                           Assert.Contains(x.Substring(7), html)
                       Next
                       Dim ultimo = FileDownloads.LastPath
                       Clicar(barra, "EB209g")
                       ' EB209g shows this warning instead of printing, and LastPath stays
                       ' unchanged, so no file was written.
                       Responder(MyMsg.Texto(MyMsg.MyWarnings.DL54_Relatorio_NoRTP_PEI_PIT))
                       Assert.Equal(ultimo, FileDownloads.LastPath)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Service rules checked without the screen. Attaching the same report twice keeps one. A
    ''' revision copies measures, reports, placements and responsible people, deactivates the
    ''' original and is not published. Deleting the revision reactivates the original and removes
    ''' the copied reports.
    ''' </summary>
    <Fact>
    Public Sub Rules_RevisionsCopyTheProcessAndDeletingRestoresThePrevious()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       Dim p = Processo(Beatriz)
                       DL54_Service.AssociarReport(p.Id, DL54_TipoQuestionario.PIT, "Teste", "")
                       DL54_Service.AssociarReport(p.Id, DL54_TipoQuestionario.PIT, "Teste", "")
                       ' The second AssociarReport for the PIT adds nothing, so the year holds a
                       ' single report.
                       Assert.Single(Store.Dados.RelatoriosDL54, Function(x) DoAno(x.IdProcesso))
                       Store.Dados.EstagiosDL54.Add(New EstagioDL54 With {.Id = 1, .IdProcesso = p.Id, .Local = "Oficina"})
                       Store.Dados.ResponsaveisDL54.Add(New ResponsavelDL54 With {.Id = 1, .IdProcesso = p.Id, .Lista = "PIT", .Nome = "Rui"})
                       p.RTP_Publicado = True
                       DL54_Service.AddRevisao(p.IdSinalizacao, "Teste", "")
                       Dim revisao = Processo(Beatriz)
                       Assert.False(p.Ativo)
                       ' The revision gets copies of the four measures, the PIT, the placement and
                       ' the PIT's responsible person.
                       Assert.Equal({4, 1, 1, 1}, {Store.Dados.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = revisao.Id).Count, Store.Dados.RelatoriosDL54.Where(Function(x) x.IdProcesso = revisao.Id).Count,
                                                   Store.Dados.EstagiosDL54.Where(Function(x) x.IdProcesso = revisao.Id).Count, Store.Dados.ResponsaveisDL54.Where(Function(x) x.IdProcesso = revisao.Id).Count})
                       Assert.False(revisao.RTP_Publicado)
                       ' The revision list has the newest process first.
                       Assert.Equal({revisao.Id, p.Id}, DL54_Service.GetListaRevisoesDaSinalizacao(p.IdSinalizacao).Select(Function(x) x.Id))

                       DL54_Service.DeleteRevisao(p.IdSinalizacao, revisao.Id, "Teste", "")
                       Assert.True(p.Ativo)
                       Assert.Empty(Store.Dados.RelatoriosDL54.Where(Function(x) x.IdProcesso = revisao.Id))
                       ' Asking to delete the initial process leaves it as the student's process,
                       ' the same object as before. A removal entry of the "Revisões" group is
                       ' logged against it.
                       DL54_Service.DeleteRevisao(p.IdSinalizacao, p.Id, "Teste", "")
                       Assert.Same(p, Processo(Beatriz))
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.IdProcesso = p.Id AndAlso x.Grupo = "Revisões" AndAlso x.Tipo = "Remoção")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' ApplyQuestionario keeps only non-empty answers and stamps each one with the QUtilizador's
    ''' name. Saving writes one answer per report. Dropping the transition-plan measure and saving
    ''' again deletes the PIT and its placements, keeps the RTP and logs the deletion.
    ''' </summary>
    <Fact>
    Public Sub Rules_DocumentsNoLongerRequiredAreDeletedAndAnswersStamped()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       Dim p = Processo(Beatriz)
                       For Each t In {DL54_TipoQuestionario.RTP, DL54_TipoQuestionario.PIT}
                           DL54_Service.AssociarReport(p.Id, t, "Teste", "")
                       Next
                       Dim c = DL54_Service.GetProcessoCompletoById(p.Id, DL54_Service.GetSinalizacao(p.IdSinalizacao))
                       c.RTP.ApplyQuestionario({New InovarDal.QuestionariosCommonObjects.QPergunta With {.Id = 101, .Resposta = "A"},
                                                New InovarDal.QuestionariosCommonObjects.QPergunta With {.Id = 102, .Resposta = ""}}.ToList,
                                               New InovarDal.QuestionariosCommonObjects.QUtilizador(3, "Sofia"))
                       ' Question 102 has an empty answer and is dropped, so only "101:A" remains,
                       ' stamped with the user's name.
                       Assert.Equal({"101:A:Sofia"}, c.RTP.Respostas.Select(Function(x) x.IdPergunta & ":" & x.Texto & ":" & x.Utilizador))
                       c.PIT.ApplyQuestionario({New InovarDal.QuestionariosCommonObjects.QPergunta With {.Id = 301, .Resposta = "B"}}.ToList, New InovarDal.QuestionariosCommonObjects.QUtilizador(3, "Sofia"))
                       c.Estagios.Add(New DL54_Estagio With {.Local = "Oficina", .Atividades = "a", .Competencias = "c", .Calendarizacao = "s", .Responsavel = "r"})
                       DL54_Service.SaveProcessoCompleto(c, "Teste", "", 3)
                       Assert.Equal({"A", "B"}, Store.Dados.RelatoriosDL54.Where(Function(x) DoAno(x.IdProcesso)).Select(Function(x) x.Respostas.Single.Texto))

                       ' The measure is found through its CodigoOficial in the store, so the
                       ' removal does not depend on measure ids.
                       c.Medidas.RemoveAll(Function(x) Store.Dados.MedidasDL54.Single(Function(m) m.Id = x.IdMedida).CodigoOficial = "A_PLANO_INDIVIDUAL_TRANSICAO")
                       DL54_Service.SaveProcessoCompleto(c, "Teste", "", 3)
                       Assert.Equal("RTP", String.Join(",", Store.Dados.RelatoriosDL54.Where(Function(x) DoAno(x.IdProcesso)).Select(Function(x) x.Tipo)))
                       Assert.Empty(Store.Dados.EstagiosDL54.Where(Function(x) DoAno(x.IdProcesso)))
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.Descricao = "Eliminado o PIT, que as medidas deixaram de exigir.")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Batch printing includes only processes that have the report's document. EB209f prints only
    ''' student 1001, which has an RTP, while EB209i prints both students.
    ''' </summary>
    <Fact>
    Public Sub Rules_ReportsPrintOnlyProcessesWithTheDocument()
        Using data As New TestData()
            Ui.Run(Sub()
                       Lista(data, "emaei")
                       DL54_Service.AssociarReport(Processo(Afonso).Id, DL54_TipoQuestionario.RTP, "Teste", "")
                       Dim ids = {Processo(Afonso).Id, Processo(Beatriz).Id}.ToList
                       Call New EB209f().PrintMany(ids)
                       Assert.Contains(Afonso, Impresso())
                       Assert.DoesNotContain(Beatriz, Impresso())
                       Call New EB209i().PrintMany(ids)
                       Assert.Contains(Afonso, Impresso())
                       Assert.Contains(Beatriz, Impresso())

                       Dim pedidos As New List(Of Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio)
                       ' This constructor takes one process id and a callback. On click, the
                       ' report passes each requested document type to the callback, and a False
                       ' result stops the printing.
                       Dim recusa As New EB209f(ids(0), Function(t)
                                                             pedidos.Add(t)
                                                             Return False
                                                         End Function)
                       Dim antes = FileDownloads.LastPath
                       Clicar(recusa)
                       ' Only the RTP was requested, and since the callback refused it, LastPath
                       ' shows that no file was written.
                       Assert.Equal("RTP", String.Join(",", pedidos))
                       Assert.Equal(antes, FileDownloads.LastPath)
                   End Sub)
        End Using
    End Sub

End Class
