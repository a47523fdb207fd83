Imports ClosedXML.Excel
Imports InovarMais.Core.Shared
Imports InovarMais.Core.Web
Imports InovarServices.Semestres
Imports SWF = System.Windows.Forms

''' <summary>
''' The monitoring (as admin, from "Monitorização DL 54") and the evaluation of measures
''' (as dt, director of 8.º A, from "Avaliação de medidas"), then the rules they rest on.
''' </summary>
Public Class AvaliacaoTests

    ''' <summary>
    ''' Full student names used both to pick rows by name and to compare with grid, report,
    ''' spreadsheet and service output, so they must match the seeded records exactly, accents
    ''' included.
    ''' </summary>
    Private Const Ines As String = "Inês Sofia Rodrigues"
    Private Const Tiago As String = "Tiago André Moreira"
    Private Const Rita As String = "Rita Alexandra Mendes"

#Region "Setup and helpers"

    ''' <summary>
    ''' Signs in on the data copy, with 2026 configured as 2025 was and these records: in 8.º A
    ''' Afonso (universal and selective measures validated), Beatriz, Diogo and Tiago (a universal
    ''' one validated) and Inês (proposed only); in 8.º B Carolina (flagged) and Rita (proposed, no
    ''' longer attending); in 2025 Gonçalo (flagged).
    ''' </summary>
    Private Shared Function Iniciar(data As TestData, login As String) As MainWindow
        ' The sign-in comes first and the processes are then created by student id; the calls that
        ' pass a second list (1004 and 1010) match the summary's proposed-only students, and 1006,
        ' with no measures at all, matches the flagged one.
        Dim w = Entrar(data, login)
        CriarProcesso(1001, {Diferenciacao, ApoioTutorial})
        CriarProcesso(1002, {Diferenciacao})
        CriarProcesso(1003, {Diferenciacao})
        CriarProcesso(1004, {}, {Diferenciacao})
        CriarProcesso(1005, {Diferenciacao})
        CriarProcesso(1006, {})
        CriarProcesso(1010, {}, {Diferenciacao})
        Return w
    End Function

    ''' <summary>The evaluation of measures of the header's class (8.º A unless told), opened as the user is signed in.</summary>
    Private Shared Function Avaliacao(w As MainWindow, Optional turma As String = "8.º A") As DL54_MenuAvaliacao
        ' The screen reads the class from the header when it opens, so the class must be chosen
        ' before the entry is used; with no class chosen the entry returns Nothing and asks for
        ' one, as the admin run in the class-list test shows.
        Escolher(w.CmbTurma, turma)
        Return CType(Entrada(w, "Avaliação de medidas"), DL54_MenuAvaliacao)
    End Function

    ''' <summary>Double-clicks the student in the class grid and returns the "AVALIAR MEDIDAS" dialog.</summary>
    Private Shared Function Avaliar(ecra As DL54_MenuAvaliacao, nome As String) As DL54_JAvaliarMedidasDisciplina
        Dim dg = Ctl(Of SWF.DataGridView)(ecra, "dg")
        ' The double-click must land on the row whose colNome equals the given name; Ui.Opened
        ' then picks up the dialog that this click opened.
        ClicarCelula(dg, "colNome", Linha(dg, "colNome", nome), duplo:=True)
        Return Ui.Opened(Of DL54_JAvaliarMedidasDisciplina)()
    End Function

    ''' <summary>The ticked rating of each row of the dialog ("" when none), by the column's header.</summary>
    Private Shared Function Marcadas(dlg As DL54_JAvaliarMedidasDisciplina) As List(Of String)
        Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
        ' Only columns named colMedida_ hold ratings; observation and other columns are left out,
        ' so their values never count as a tick.
        Dim cols = dg.Columns.Cast(Of SWF.DataGridViewColumn).Where(Function(c) c.Name.StartsWith("colMedida_")).ToList
        ' For each row, the first rating column whose cell equals True gives its header; Equals
        ' returns False for an empty cell, and a row with no tick yields "" through If, so a row
        ' ticked under "Pouco eficazes" gives "Pouco eficazes" and an unticked row gives "".
        Return dg.Rows.Cast(Of SWF.DataGridViewRow).Select(Function(r) If(cols.FirstOrDefault(Function(c) Equals(r.Cells(c.Index).Value, True))?.HeaderText, "")).ToList
    End Function

    ''' <summary>The rating the current moment's rating column of the class grid shows, per student.</summary>
    Private Shared Function Avaliacoes(ecra As DL54_MenuAvaliacao) As List(Of String)
        ' colNota_4 is the first rating column, the one headed "1.º Período" and given a back
        ' colour as the current moment in the class-list test.
        Return Coluna(Ctl(Of SWF.DataGridView)(ecra, "dg"), "colNota_4")
    End Function

    ''' <summary>Saves ratings of Português at the current moment (1.º Período of 2026) through the service.</summary>
    Private Shared Sub Guardar(ParamArray avaliacoes As Tuple(Of String, DL54_AvaliacaoMedidas, String)())
        ' Built with the same arguments as in the rules tests, so MomentoAtivo is the moment the
        ' screens and dialogs rate.
        Dim cfg = MomentosDeAvaliacaoHelper.MomentoWithAtivo.CreateFromSemestresOrClassica(4, AppItem.EMAEI, Ano, 1)
        ' Loads every student of the class for the discipline with no shift filter, then keeps
        ' only each student's row for the active moment, which is what SaveAvaliacoesMedidas
        ' takes.
        Dim alunos = DL54_AvaliacaoMedidasService.GetAvaliacoesPorDisciplina(AppItem.EMAEI, Ano, 4, 1, New List(Of Integer), 0, 1, 81, cfg.momentos, cfg.MomentoAtivo, False).
            Select(Function(a) a.ToAvalMomento(cfg.MomentoAtivo.Id)).ToList
        For Each a In alunos
            ' Students not named in the call get NaoAvaliado and no observation, so one call sets
            ' the rating of the whole class at this moment; the save test shows NaoAvaliado
            ' removes a stored rating.
            Dim v = avaliacoes.FirstOrDefault(Function(x) x.Item1 = a.Aluno.Nome)
            a.Avaliacao.EficaciaMedidas = If(v Is Nothing, DL54_AvaliacaoMedidas.NaoAvaliado, v.Item2)
            a.Avaliacao.Obs = If(v Is Nothing, Nothing, v.Item3)
            ' Every row gets the same teacher id 13 before saving.
            a.Avaliacao.IdProfessor = 13
        Next
        ' The helper asserts the save is valid, so a refused save fails the calling test here
        ' rather than later.
        Assert.True(DL54_AvaliacaoMedidasService.SaveAvaliacoesMedidas(AppItem.EMAEI, Ano, alunos, "Teste", "127.0.0.1").IsValid)
    End Sub

#End Region

#Region "Monitoring"

    <Fact>
    Public Sub MonitoringListsTheYearsRecordsFiltersAndSwitchesYear()
        Using data As New TestData()
            Ui.Run(Sub()
                       ' The records are seeded before the screen opens, so the grid shows them on
                       ' its first load.
                       Dim ecra = CType(Entrada(Iniciar(data, "admin"), "Monitorização DL 54"), DL54_MenuMonitorizacao)
                       Dim dg = Ctl(Of SWF.DataGridView)(ecra, "dg")
                       ' Rita, who no longer attends, is left out until chkTodosAlunos is ticked,
                       ' and Gonçalo belongs to the other year; the order is the 8.º A students,
                       ' then 8.º B.
                       Assert.Equal({Afonso, Beatriz, Diogo, Ines, Tiago, Carolina}, Coluna(dg, "colNome"))
                       Dim r = dg.Rows(0)
                       ' Row 0 is Afonso: the measures column joins the validated kinds with ", ",
                       ' and colPEI shows "N".
                       Assert.Equal({"8.º", "A", "4101", "Medidas validadas", "Universais, Seletivas", "N"},
                                    {"colAno", "colTurma", "colProcesso", "colEstado", "colMedidas", "colPEI"}.Select(Function(c) Convert.ToString(r.Cells(c).Value)))
                       ' Positions 3 and 5 are Inês, who has only proposed measures, and Carolina,
                       ' who is only flagged.
                       Assert.Equal({"Medidas propostas", "Sinalizado"}, {Coluna(dg, "colEstado")(3), Coluna(dg, "colEstado")(5)})
                       Assert.Equal("Contagem de registos: 6", Ctl(Of SWF.Label)(ecra, "lblTotalRegistos").Text)

                       Ctl(Of SWF.CheckBox)(ecra, "chkTodosAlunos").Checked = True
                       Assert.Contains(Rita, Coluna(dg, "colNome"))

                       Dim filtros = Ctl(Of SWF.Panel)(ecra, "pnlFiltros")
                       ' Filters are taken by their position among the panel's combo boxes, index
                       ' 1 being the class filter, so adding or reordering a combo box in
                       ' pnlFiltros shifts these indexes.
                       Dim cmbTurma = filtros.Controls.OfType(Of SWF.ComboBox).ElementAt(1)
                       ' The class filter starts where colAno ends and is as wide as colTurma, so
                       ' it sits over the Turma column.
                       Assert.Equal({dg.Columns("colAno").Width, dg.Columns("colTurma").Width}, {cmbTurma.Left, cmbTurma.Width})
                       Escolher(cmbTurma, "B")
                       ' chkTodosAlunos is still ticked, so class B holds both Carolina and the no
                       ' longer attending Rita, and the count label follows the filter.
                       Assert.Equal({Carolina, Rita}, Coluna(dg, "colNome"))
                       Assert.Equal("Contagem de registos: 2", Ctl(Of SWF.Label)(ecra, "lblTotalRegistos").Text)
                       Escolher(cmbTurma, "A")
                       ' Index 5 filters the measures column; in class A only Afonso has selective
                       ' measures.
                       Escolher(filtros.Controls.OfType(Of SWF.ComboBox).ElementAt(5), "Seletivas")
                       Assert.Equal({Afonso}, Coluna(dg, "colNome"))
                       ' The only button in the panel's only nested panel clears every filter; 7
                       ' rows are the six first listed plus Rita, because the checkbox stays
                       ' ticked.
                       filtros.Controls.OfType(Of SWF.Panel).Single.Controls.OfType(Of SWF.Button).Single.PerformClick()
                       Assert.Equal(7, dg.Rows.Count)

                       ' Changing the school year reloads the grid from that year's records, where
                       ' Gonçalo is in 7.º.
                       Escolher(Ctl(Of SWF.ComboBox)(ecra, "cmbAnoLetivo"), "2025/26")
                       Assert.Contains(Goncalo, Coluna(dg, "colNome"))
                       Assert.Equal("7.º", Coluna(dg, "colAno")(Coluna(dg, "colNome").IndexOf(Goncalo)))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelHoldsTheFilteredRows()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Entrada(Iniciar(data, "admin"), "Monitorização DL 54")
                       ' Here chkTodosAlunos stays unticked, so class B leaves only Carolina.
                       Escolher(Ctl(Of SWF.Panel)(ecra, "pnlFiltros").Controls.OfType(Of SWF.ComboBox).ElementAt(1), "B")
                       Clicar(ecra, "btnExcel")
                       Assert.Equal("DL54.xlsx", Path.GetFileName(FileDownloads.LastPath))
                       Using livro As New XLWorkbook(FileDownloads.LastPath)
                           Dim folha = livro.Worksheet(1)
                           Assert.Equal({"Ano", "Turma", "Processo", "Nome", "Estado"}, Enumerable.Range(1, 5).Select(Function(c) folha.Cell(1, c).GetString))
                           ' Row 1 is the header and the last used row is 2, so the export writes
                           ' only the one filtered row and not the whole list.
                           Assert.Equal(2, folha.LastRowUsed().RowNumber())
                           ' Columns 2 to 5 of the first data row: class, process number, name and
                           ' state; the year column is not checked.
                           Assert.Equal({"B", "4106", Carolina, "Sinalizado"}, Enumerable.Range(2, 4).Select(Function(c) folha.Cell(2, c).GetString))
                       End Using
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub PrintWritesTheMonitoringList()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Entrada(Iniciar(data, "admin"), "Monitorização DL 54")
                       ' The report is named by its code and the current year, and the default
                       ' list leaves out Rita as the grid does.
                       Dim html = Relatorio(ecra, "EB209j")
                       Assert.Equal("EB209j_2026.html", Path.GetFileName(FileDownloads.LastPath))
                       Assert.Contains("2026/27", html)
                       Assert.Contains("<td>8.º A</td><td>4101</td><td>" & Afonso & "</td><td>Medidas validadas</td><td>Universais, Seletivas</td>", html)
                       Assert.Contains(Carolina, html)
                       Assert.DoesNotContain(Rita, html)
                   End Sub)
        End Using
    End Sub

#End Region

#Region "Evaluation of measures"

    <Fact>
    Public Sub ClassListsItsStudentsWithMeasuresPerMoment()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Iniciar(data, "dt")
                       ' The rating is saved before the screen opens, so the grid's first load
                       ' already shows it.
                       Guardar(Tuple.Create(Beatriz, DL54_AvaliacaoMedidas.PoucoEficazes, CStr(Nothing)))
                       Dim ecra = Avaliacao(w)
                       Dim dg = Ctl(Of SWF.DataGridView)(ecra, "dg")
                       ' Number 4, Inês, is missing because her measures are only proposed;
                       ' numbering keeps the class numbers, so the grid runs 1, 2, 3, 5.
                       Assert.Equal({"1", "2", "3", "5"}, Coluna(dg, "colNumero"))
                       Assert.Equal({Afonso, Beatriz, Diogo, Tiago}, Coluna(dg, "colNome"))
                       Assert.Equal({"", "Pouco eficazes", "", ""}, Avaliacoes(ecra))
                       ' One rating column per moment, named by the moment id, with headers for
                       ' the three periods in the same order.
                       Assert.Equal({"colNota_4", "colNota_5", "colNota_6"}, dg.Columns.Cast(Of SWF.DataGridViewColumn).Where(Function(c) c.Name.StartsWith("colNota_")).Select(Function(c) c.Name))
                       Assert.Equal({"1.º Período", "2.º Período", "3.º Período"}, Ctl(Of SWF.Panel)(ecra, "pnlHeaders").Controls.Cast(Of SWF.Control).Select(Function(c) c.Text))
                       ' Only the current moment's column gets a back colour; the later moments
                       ' keep the default.
                       Assert.NotEqual(Color.Empty, dg.Columns("colNota_4").DefaultCellStyle.BackColor)
                       Assert.Equal(Color.Empty, dg.Columns("colNota_5").DefaultCellStyle.BackColor)
                       Dim cbx = Ctl(Of SWF.ComboBox)(ecra, "cbxDisciplinas")
                       Assert.True(cbx.Visible)
                       Assert.Equal("Português", cbx.Text)
                       Assert.Equal(4, cbx.Items.Count)

                       ' Class B has no student with validated measures (Carolina is flagged, Rita
                       ' only proposed), so the screen shows the empty-class message instead of
                       ' rows.
                       ecra = Avaliacao(w, "8.º B")
                       Assert.Equal("Não existem registos do DL54 para a turma selecionada", Ctl(Of SWF.Label)(ecra, "lblSemDados").Text)
                   End Sub)
            ' Signed in as prof, the discipline comes from the header, the discipline combo is
            ' hidden, and Tiago does not appear for Inglês, so who is listed depends on more than
            ' the class.
            Ui.Run(Sub()
                       Dim w = Entrar(data, "prof")
                       Escolher(w.CmbTurma, "8.º A")
                       Escolher(w.CmbDisciplina, "Inglês")
                       Dim ecra = Entrada(w, "Avaliação de medidas")
                       Assert.False(Ctl(Of SWF.ComboBox)(ecra, "cbxDisciplinas").Visible)
                       Assert.Equal({Afonso, Beatriz, Diogo}, Coluna(Ctl(Of SWF.DataGridView)(ecra, "dg"), "colNome"))
                   End Sub)
            ' An admin with no class in the header gets Nothing from the entry and a message
            ' asking for a class, which must be answered for the run to go on.
            Ui.Run(Sub()
                       Dim w = Entrar(data, "admin")
                       Assert.Null(Entrada(w, "Avaliação de medidas"))
                       Responder("selecione uma turma no cabeçalho")
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TeacherRatesTheMeasuresOfHisDisciplineAtTheCurrentMoment()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Avaliacao(Iniciar(data, "dt"))
                       Dim dlg = Avaliar(ecra, Beatriz)
                       Assert.Equal("AVALIAR MEDIDAS", dlg.Text)
                       Assert.Equal("Português", Ctl(Of SWF.Label)(dlg, "lblDisciplina").Text)
                       Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       ' The dialog has one row per student of the class (Afonso, Beatriz, Diogo,
                       ' Tiago); before anything is saved the first three rows come ticked with
                       ' suggested ratings and Tiago has none.
                       Assert.Equal({"Eficazes", "Pouco eficazes", "Nada eficazes", ""}, Marcadas(dlg))
                       ' A suggested rating that is not stored is painted orange, as for Beatriz's
                       ' "Pouco eficazes".
                       Assert.Equal(Color.Orange, dg.Rows(1).Cells("colMedida_2").Style.BackColor)
                       Assert.True(Ctl(Of SWF.Label)(dlg, "lblInfo").Visible)

                       ' Clicking another rating column moves that row's tick; clicking colObs
                       ' opens a text editor, and Ui.Pump lets it close before the next click.
                       ClicarCelula(dg, "colMedida_1", 1)
                       ClicarCelula(dg, "colObs", 1)
                       Dim obs = Ui.Opened(Of JTextBox)()
                       obs.Caixa.Text = "Melhorou na leitura."
                       obs.Botao("OK").PerformClick()
                       Ui.Pump()
                       ' Clicking the column that is already ticked unticks it, so Diogo's
                       ' suggestion is cleared.
                       ClicarCelula(dg, "colMedida_3", 2)
                       Assert.Equal({"Eficazes", "Eficazes", "", ""}, Marcadas(dlg))
                       Clicar(dlg, "btnSave")
                       Assert.True(dlg.IsDisposed)
                       ' Saving closes the dialog and refreshes the class grid: Afonso's untouched
                       ' suggestion is stored as his rating, Diogo's cleared row stores nothing.
                       Assert.Equal({"Eficazes", "Eficazes", "", ""}, Avaliacoes(ecra))

                       dlg = Avaliar(ecra, Beatriz)
                       dg = Ctl(Of SWF.DataGridView)(dlg, "dg")
                       ' On reopening, Diogo's row shows the suggestion again in orange, since
                       ' nothing is stored for him, while Beatriz's stored rating loses the orange
                       ' and her observation cell turns green.
                       Assert.Equal({"Eficazes", "Eficazes", "Nada eficazes", ""}, Marcadas(dlg))
                       Assert.NotEqual(Color.Orange, dg.Rows(1).Cells("colMedida_1").Style.BackColor)
                       Assert.Equal(Color.Orange, dg.Rows(2).Cells("colMedida_3").Style.BackColor)
                       Assert.Equal(Color.Green, dg.Rows(1).Cells("colObs").Style.BackColor)

                       ' Unticking Beatriz's stored rating makes the save ask for confirmation,
                       ' because her observation will be deleted with it.
                       ClicarCelula(dg, "colMedida_1", 1)
                       Clicar(dlg, "btnSave")
                       Responder("As observações de avaliações removidas serão eliminadas.", "Sim")
                       ' This time Diogo's suggestion was left ticked, so it is now stored.
                       Assert.Equal({"Eficazes", "", "Nada eficazes", ""}, Avaliacoes(ecra))
                       Assert.DoesNotContain(Store.Dados.AvaliacoesMedidasDL54, Function(x) x.IdAluno = 1002)
                       ' The rating row for 1002 is gone, but the deleted observation text is kept
                       ' in the process log under "Avaliação das medidas".
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.IdAluno = 1002 AndAlso x.Grupo = "Avaliação das medidas" AndAlso x.Descricao.Contains("Melhorou na leitura."))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelHoldsEveryDisciplineOfTheClass()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Iniciar(data, "dt")
                       Guardar(Tuple.Create(Afonso, DL54_AvaliacaoMedidas.Eficazes, "Lê melhor."))
                       Clicar(Avaliacao(w), "btnExcel")
                       ' Answering "Sim" exports every discipline of the class, one sheet each,
                       ' named by discipline in alphabetical order.
                       Responder("Deseja exportar todas as disciplinas da turma?", "Sim")
                       Assert.Equal("8.ºA-DL54 Avaliação medidas.xlsx", Path.GetFileName(FileDownloads.LastPath))
                       Using livro As New XLWorkbook(FileDownloads.LastPath)
                           Assert.Equal({"Ciências Naturais", "Inglês", "Matemática", "Português"}, livro.Worksheets.Select(Function(f) f.Name))
                           Dim folha = livro.Worksheet("Português")
                           Assert.Equal({"N.º", "Nome", "Situação", "Data da situação", "1.º Período", "Observações 1.º Período"}, Enumerable.Range(1, 6).Select(Function(c) folha.Cell(1, c).GetString))
                           ' Afonso's row has empty situation columns and, under the one moment,
                           ' the rating and observation saved above.
                           Assert.Equal({"1", Afonso, "", "", "Eficazes", "Lê melhor."}, Enumerable.Range(1, 6).Select(Function(c) folha.Cell(2, c).GetString))
                           ' The last used row is 5: the header plus the class's four students.
                           Assert.Equal(5, folha.LastRowUsed().RowNumber())
                       End Using
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub PrintBarWritesTheClassAndStudentsEvaluation()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Iniciar(data, "dt")
                       Guardar(Tuple.Create(Afonso, DL54_AvaliacaoMedidas.Eficazes, "Lê melhor."))
                       Dim ecra = Avaliacao(w)
                       Dim html = Relatorio(ecra, "EB209k")
                       ' The class report file is named by its code and the class; each discipline
                       ' opens with an h2 heading.
                       Assert.Equal("EB209k_8.ºA.html", Path.GetFileName(FileDownloads.LastPath))
                       Assert.Contains("<h2>Português</h2>", html)
                       Assert.Contains("<td>1</td><td>" & Afonso & "</td><td></td><td></td><td>Eficazes</td><td>Lê melhor.</td>", html)

                       html = Relatorio(ecra, "EB209L")
                       Assert.Equal("EB209L_8.ºA.html", Path.GetFileName(FileDownloads.LastPath))
                       ' Splitting on "<h2>" gives one part more than the headings, so 5 parts
                       ' mean one section for each of the four students.
                       Assert.Equal(5, html.Split({"<h2>"}, StringSplitOptions.None).Length)
                       Assert.Contains("<h2>" & Tiago & "</h2>", html)
                       Assert.Contains(ApoioTutorial, html)
                       Assert.Contains("<td>Português</td><td>Eficazes</td><td>Lê melhor.</td>", html)

                       Dim menu = CType(Entrada(w, "DL 54"), DL54_Menu)
                       Selecionar(menu, Afonso)
                       ' Printed from the DL 54 menu with Afonso selected, the same report holds
                       ' only his section and takes his process number in the file name.
                       html = Relatorio(menu, "EB209L")
                       Assert.Equal("EB209L_4101.html", Path.GetFileName(FileDownloads.LastPath))
                       Assert.Equal(2, html.Split({"<h2>"}, StringSplitOptions.None).Length)
                       Assert.Contains("<h2>" & Afonso & "</h2>", html)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ClickMakesTheStudentCurrent()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w = Iniciar(data, "dt")
                       Dim ecra = Avaliacao(w)
                       ' Opening the screen makes the first student of the grid, Afonso, the
                       ' current student.
                       Assert.Equal(Afonso, w.Aluno.NomeAluno)
                       Dim dg = Ctl(Of SWF.DataGridView)(ecra, "dg")
                       ' A single click, unlike the double-click that opens the dialog, only makes
                       ' the student current.
                       ClicarCelula(dg, "colNome", Linha(dg, "colNome", Diogo))
                       Dim report = SessionHelper.GetFromSession().Report
                       ' The session's report ids move to the clicked student's enrolment, student
                       ' and class, and the main window's student follows.
                       Assert.Equal({2603, 1003, 4}, {report.FK_Matricula, report.FK_Aluno, report.FK_Turma})
                       Assert.Equal(Diogo, w.Aluno.NomeAluno)
                   End Sub)
        End Using
    End Sub

#End Region

#Region "Rules"

    <Fact>
    Public Sub Rules_SuggestionComparesTheCurrentProposalWithThePreviousMomentsOnly()
        Using data As New TestData()
            Ui.Run(Sub()
                       Iniciar(data, "dt")
                       ' The suggestion compares two proposals: with 3 as the second argument, a
                       ' first argument of 2 gives Eficazes, 3 gives PoucoEficazes, 4 gives
                       ' NadaEficazes, and Nothing gives no suggestion.
                       Assert.Same(DL54_AvaliacaoMedidas.Eficazes, DL54_AvaliacaoMedidasService.Sugerir(2, 3))
                       Assert.Same(DL54_AvaliacaoMedidas.PoucoEficazes, DL54_AvaliacaoMedidasService.Sugerir(3, 3))
                       Assert.Same(DL54_AvaliacaoMedidas.NadaEficazes, DL54_AvaliacaoMedidasService.Sugerir(4, 3))
                       Assert.Null(DL54_AvaliacaoMedidasService.Sugerir(Nothing, 3))

                       ' Diogo gets a stored NaoAplicavel so that a stored rating can be compared
                       ' with a calculated one below.
                       Guardar(Tuple.Create(Diogo, DL54_AvaliacaoMedidas.NaoAplicavel, CStr(Nothing)))
                       Dim cfg = MomentosDeAvaliacaoHelper.MomentoWithAtivo.CreateFromSemestresOrClassica(4, AppItem.EMAEI, Ano, 1)
                       Dim alunos = DL54_AvaliacaoMedidasService.GetAvaliacoesPorDisciplina(AppItem.EMAEI, Ano, 4, 1, New List(Of Integer), 0, 1, 81, cfg.momentos, cfg.MomentoAtivo, False)
                       Dim afonsoP = alunos.Single(Function(a) a.Aluno.Nome = Afonso)
                       ' For Afonso the previous proposal is "2" and the current "3", so by the
                       ' rule above the suggestion is Eficazes, while nothing is stored for him.
                       Assert.Equal({"2", "3"}, {afonsoP.Avaliacoes(0).PropostaAnterior, afonsoP.Avaliacoes(0).PropostaAtual})
                       Assert.Same(DL54_AvaliacaoMedidas.Eficazes, afonsoP.Avaliacoes(0).Sugestao)
                       Assert.Null(afonsoP.Avaliacoes(0).EficaciaMedidas)
                       ' The later moment gets no suggestion, so only the first moment is compared
                       ' with its earlier proposal.
                       Assert.Null(afonsoP.Avaliacoes(1).Sugestao)
                       Dim m = afonsoP.ToAvalMomento(cfg.MomentoAtivo.Id)
                       ' With nothing stored, the moment's rating takes the suggestion and is
                       ' marked as calculated.
                       Assert.True(m.Avaliacao.IsCalculada)
                       Assert.Same(DL54_AvaliacaoMedidas.Eficazes, m.Avaliacao.EficaciaMedidas)

                       Dim diogoP = alunos.Single(Function(a) a.Aluno.Nome = Diogo).ToAvalMomento(cfg.MomentoAtivo.Id)
                       ' A stored rating wins over the suggestion and is not marked as calculated.
                       Assert.False(diogoP.Avaliacao.IsCalculada)
                       Assert.Same(DL54_AvaliacaoMedidas.NaoAplicavel, diogoP.Avaliacao.EficaciaMedidas)
                       ' Tiago has neither a stored rating nor a suggestion, so his rating is
                       ' Nothing.
                       Assert.Null(alunos.Single(Function(a) a.Aluno.Nome = Tiago).ToAvalMomento(cfg.MomentoAtivo.Id).Avaliacao.EficaciaMedidas)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_SaveAddsChangesAndRemovesRatingsAndRefusesBadRows()
        Using data As New TestData()
            Ui.Run(Sub()
                       Iniciar(data, "dt")
                       Dim cfg = MomentosDeAvaliacaoHelper.MomentoWithAtivo.CreateFromSemestresOrClassica(4, AppItem.EMAEI, Ano, 1)
                       Dim linhas = Function() DL54_AvaliacaoMedidasService.GetAvaliacoesPorDisciplina(AppItem.EMAEI, Ano, 4, 1, New List(Of Integer), 0, 1, 81, cfg.momentos, cfg.MomentoAtivo, False).
                           Select(Function(a) a.ToAvalMomento(cfg.MomentoAtivo.Id)).ToList
                       Dim guardar = Function(l As List(Of DL54_AvaliacaoAlunoDisciplinaMomento)) DL54_AvaliacaoMedidasService.SaveAvaliacoesMedidas(AppItem.EMAEI, Ano, l, "Teste", "127.0.0.1")

                       Dim alunos = linhas()
                       ' Index 3 is Tiago, number 5, who has no rating; an observation without a
                       ' rating is refused, naming him as "5 - Tiago".
                       alunos(3).Avaliacao.Obs = "Sem avaliação."
                       Dim r = guardar(alunos)
                       Assert.False(r.IsValid)
                       Assert.Contains("5 - " & Tiago, r.Message)
                       ' The refusal stores nothing for any student, not even those whose rows
                       ' were valid.
                       Assert.Empty(Store.Dados.AvaliacoesMedidasDL54)

                       alunos = linhas()
                       ' An enrolment id other than the student's own is refused as having no
                       ' validated measures.
                       alunos(3).Aluno.IdMatricula = 2604
                       r = guardar(alunos)
                       Assert.False(r.IsValid)
                       Assert.Contains("já não têm medidas validadas", r.Message)

                       ' An unchanged save stores the three calculated ratings (Afonso, Beatriz,
                       ' Diogo; Tiago has none) and logs one "Inserção" for each.
                       Assert.True(guardar(linhas()).IsValid)
                       Assert.Equal({1001, 1002, 1003}, Store.Dados.AvaliacoesMedidasDL54.Select(Function(x) x.IdAluno).OrderBy(Function(x) x))
                       Assert.Equal(3, Store.Dados.RegistosProcessoDL54.Where(Function(x) x.Tipo = "Inserção" AndAlso x.Grupo = "Avaliação das medidas").Count)

                       alunos = linhas()
                       ' Changing Afonso updates his row in place, NaoAvaliado removes Beatriz's
                       ' and logs a "Remoção", and NaoAvaliado for Tiago, who has nothing stored,
                       ' leaves nothing.
                       alunos(0).Avaliacao.EficaciaMedidas = DL54_AvaliacaoMedidas.NadaEficazes
                       alunos(1).Avaliacao.EficaciaMedidas = DL54_AvaliacaoMedidas.NaoAvaliado
                       alunos(3).Avaliacao.EficaciaMedidas = DL54_AvaliacaoMedidas.NaoAvaliado
                       Assert.True(guardar(alunos).IsValid)
                       Assert.Equal(DL54_AvaliacaoMedidas.NadaEficazes.Id, Store.Dados.AvaliacoesMedidasDL54.Single(Function(x) x.IdAluno = 1001).IdEficacia)
                       Assert.Equal({1001, 1003}, Store.Dados.AvaliacoesMedidasDL54.Select(Function(x) x.IdAluno).OrderBy(Function(x) x))
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.IdAluno = 1002 AndAlso x.Tipo = "Remoção" AndAlso x.Grupo = "Avaliação das medidas")
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_ShiftsAndTeachersDecideWhoIsEvaluated()
        Using data As New TestData()
            Ui.Run(Sub()
                       Iniciar(data, "dt")
                       ' The teacher check answers only for the exact arguments given; the second
                       ' call, with other values, is false.
                       Assert.True(DL54_AvaliacaoMedidasService.IsProfessorDisciplina(AppItem.EMAEI, 13, 4, 1, 401))
                       Assert.False(DL54_AvaliacaoMedidasService.IsProfessorDisciplina(AppItem.EMAEI, 13, 4, 2, 402))
                       ' The shifts returned here, passed with 1 as the following argument, narrow
                       ' the Inglês list to Tiago alone.
                       Dim turnos = DL54_AvaliacaoMedidasService.GetIdsOfertaTurnoProfessor(AppItem.EMAEI, 16, 4, 3, 83)
                       Assert.Equal({4032}, turnos)
                       Dim cfg = MomentosDeAvaliacaoHelper.MomentoWithAtivo.CreateFromSemestresOrClassica(4, AppItem.EMAEI, Ano, 1)
                       Dim ingles = DL54_AvaliacaoMedidasService.GetAvaliacoesPorDisciplina(AppItem.EMAEI, Ano, 4, 3, turnos, 1, 1, 83, cfg.momentos, cfg.MomentoAtivo, False)
                       Assert.Equal({Tiago}, ingles.Select(Function(a) a.Aluno.Nome))
                       ' Class 5 has no student with DL54 records and class 4 has.
                       Assert.False(DL54_AvaliacaoMedidasService.VerificaTurmaTemDL54(Ano, AppItem.EMAEI, 5))
                       Assert.True(DL54_AvaliacaoMedidasService.VerificaTurmaTemDL54(Ano, AppItem.EMAEI, 4))
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Rules_MonitoringStateFollowsTheProcess()
        Using data As New TestData()
            Ui.Run(Sub()
                       Iniciar(data, "admin")
                       ' With False the list includes students who no longer attend, so Rita is
                       ' found; with True she is left out.
                       Dim estado = Function(nome As String) DL54_MonitorizacaoService.GetRegistosMonitorizacao(Ano, False).Single(Function(x) x.Nome = nome)
                       Assert.Equal("Medidas propostas", estado(Rita).Estado)
                       Assert.DoesNotContain(DL54_MonitorizacaoService.GetRegistosMonitorizacao(Ano, True), Function(x) x.Nome = Rita)

                       Dim s = DL54_Service.GetAlunosPropostos_V2(Ano, Nothing, False).Single(Function(x) x.IdAluno = 1001)
                       Dim p = DL54_Service.GetProcessoCompletoAtivo(s)
                       ' Marking the RTP as not approved by the EE, with a date, changes the
                       ' monitoring state as soon as the process is saved.
                       p.RTPAprovadoPorEE = False
                       p.RTPAprovadoPorEEData = Today
                       DL54_Service.SaveProcessoCompleto(p, "Teste", "127.0.0.1", 1)
                       Assert.Equal("RTP não aprovado pelo EE", estado(Afonso).Estado)
                       ' Setting a homologation date gives "RTP homologado" even though the
                       ' not-approved flag is still False, so homologation takes precedence in the
                       ' state.
                       p.Homologacao = Today
                       DL54_Service.SaveProcessoCompleto(p, "Teste", "127.0.0.1", 1)
                       Assert.Equal("RTP homologado", estado(Afonso).Estado)
                       Assert.True(estado(Afonso).MedidasSeletivas)
                       Assert.False(estado(Afonso).MedidasAdicionais)
                   End Sub)
        End Using
    End Sub

#End Region

End Class
