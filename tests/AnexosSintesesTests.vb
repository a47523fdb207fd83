Imports System.Reflection
Imports System.Xml.Serialization
Imports DL54
Imports DL54.Host
Imports EnsinoBasico
Imports InovarDal
Imports InovarMais.Core.Web
Imports InovarServices.DALDTOs
Imports SWF = System.Windows.Forms

''' <summary>
''' The attachments of a student's process and the import of the approved measures into the global
''' synthesis (jobs G1–G3, H1–H2), from the start's "Anexos" and "Síntese global" entries.
''' </summary>
Public Class AnexosSintesesTests
    Implements IDisposable

    Private Const Ano As Integer = 2026
    Private Const Ip As String = "127.0.0.1"
    Private Const Afonso As String = "Afonso Miguel Santos"
    Private Const Beatriz As String = "Beatriz Lopes Martins"
    Private Const Diogo As String = "Diogo Filipe Carvalho"
    Private Const Guilherme As String = "Guilherme Castro Vieira"
    Private Const Diferenciacao As String = "A diferenciação pedagógica"
    Private Const ApoioTutorial As String = "O apoio tutorial"
    Private Const NaoSignificativas As String = "As adaptações curriculares não significativas"
    Private Const LinhaDiferenciacao As String = "- A diferenciação pedagógica (universal)"
    Private Const LinhaApoioTutorial As String = "- O apoio tutorial (seletiva)"

    Private ReadOnly _data As New TestData()
    ''' <summary>Where the files to attach are; the open-file dialog starts there.</summary>
    Private ReadOnly _ficheiros As String = Path.Combine(Path.GetTempPath(), "dl54-ficheiros-" & Guid.NewGuid().ToString("N"))

    Private ReadOnly _pastaInicial As String = UploadAnexo.PastaInicial

    Public Sub New()
        Directory.CreateDirectory(_ficheiros)
        UploadAnexo.PastaInicial = _ficheiros
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        UploadAnexo.PastaInicial = _pastaInicial
        Directory.Delete(_ficheiros, True)
        Dim anexos = Path.ChangeExtension(_data.File, ".anexos")
        If Directory.Exists(anexos) Then Directory.Delete(anexos, True)
        _data.Dispose()
    End Sub

#Region "Helpers"

    ''' <summary>Signs in on the data copy with 2026 configured as 2025 was, and shows the main window.</summary>
    Private Function Abrir(login As String) As MainWindow
        Dim w = Program.Start(_data.File, login)
        Assert.True(DL54_ConfigService.RecuperarDeAno(False, Ano - 1, Ano, True, True, True, "Teste", Ip).IsValid)
        w.Show()
        Ui.Pump()
        Return w
    End Function

    ''' <summary>Flags the student with a process whose measures are decided (and proposed) or only proposed; returns the process id.</summary>
    Private Shared Function CriarProcesso(idAluno As Integer, decididas As String(), Optional soPropostas As String() = Nothing) As Integer
        Dim s = DL54_Service.AddSinalizacaoEProcesso(Ano, idAluno, 0, 1, "Teste", Ip)
        Dim p = DL54_Service.GetProcessoCompletoAtivo(s)
        Dim medidas = DL54_MedidasService.Load(Ano)
        Dim medida = Function(nome As String, decidida As Boolean)
                         Dim m = medidas.Single(Function(x) x.Descricao = nome)
                         Return New DL54_ProcessoMedidas With {.IdMedida = m.Id, .IdCategoria = m.Categoria.Id, .Proposta = True, .Decidida = decidida}
                     End Function
        p.Medidas = decididas.Select(Function(n) medida(n, True)).Concat(If(soPropostas, {}).Select(Function(n) medida(n, False))).ToList
        DL54_Service.SaveProcessoCompleto(p, "Teste", Ip, 1)
        Return p.Id
    End Function

    Private Shared Sub EscolherAluno(w As MainWindow, nome As String)
        w.CmbAluno.SelectedItem = CType(w.CmbAluno.DataSource, List(Of DTOAlunosDaDisciplinaDoProfessor)).Single(Function(a) a.NomeAluno = nome)
        Ui.Pump()
    End Sub

    Private Shared Sub Entrada(w As MainWindow, texto As String)
        w.Menu.Controls.OfType(Of SWF.Button).Single(Function(b) b.Text.StartsWith(texto)).PerformClick()
        Ui.Pump()
    End Sub

    ''' <summary>Picks the student in the header and opens "Anexos".</summary>
    Private Shared Function AbrirAnexos(w As MainWindow, nome As String) As DL54.UI.DL54_Anexos
        EscolherAluno(w, nome)
        Entrada(w, "Anexos")
        Return Ui.Opened(Of DL54.UI.DL54_Anexos)()
    End Function

    ''' <summary>Creates the file to attach and answers the next open-file dialog with it: its name typed in the dialog, then its Open button.</summary>
    Private Function Ficheiro(nome As String) As String
        Dim caminho = Path.Combine(_ficheiros, nome)
        File.WriteAllText(caminho, "Conteúdo de " & nome)
        Dim t As New SWF.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = SWF.Application.OpenForms.Cast(Of SWF.Form).LastOrDefault(Function(x) x.GetType().DeclaringType Is GetType(SWF.CommonDialog))
                               If f Is Nothing Then Return
                               t.Stop()
                               t.Dispose()
                               f.Controls.OfType(Of SWF.ComboBox).Single(Function(c) c.GetType() Is GetType(SWF.ComboBox) AndAlso c.DropDownStyle = SWF.ComboBoxStyle.DropDown).Text = caminho
                               CType(f.AcceptButton, SWF.Button).PerformClick()
                           End Sub
        t.Start()
        Return caminho
    End Function

    ''' <summary>"Adicionar Anexo" with a new file of that name chosen in the dialog.</summary>
    Private Sub Adicionar(dlg As DL54.UI.DL54_Anexos, nome As String)
        Ficheiro(nome)
        Ctl(Of SWF.Button)(dlg, "btnAdicionarAnexo").PerformClick()
        Ui.Pump()
    End Sub

    Private Shared Function Ctl(Of T As SWF.Control)(dono As SWF.Control, nome As String) As T
        Return dono.Controls.Find(nome, True).OfType(Of T).First
    End Function

    ''' <summary>The visible rows of the attachments grid: name and date.</summary>
    Private Shared Function Linhas(dlg As DL54.UI.DL54_Anexos) As List(Of String())
        Return Ctl(Of SWF.DataGridView)(dlg, "dgAnexos").Rows.Cast(Of SWF.DataGridViewRow).Where(Function(r) r.Visible).
            Select(Function(r) {CStr(r.Cells(0).Value), CStr(r.Cells(1).Value)}).ToList
    End Function

    ''' <summary>The tables as the data file holds them now.</summary>
    Private Function Lido() As DadosEscola
        Using f = File.OpenRead(_data.File)
            Return CType(New XmlSerializer(GetType(DadosEscola)).Deserialize(f), DadosEscola)
        End Using
    End Function

    ''' <summary>The stored synthesis text of the enrolment for the 1st term ("" for none).</summary>
    Private Function Sintese(idMatricula As Integer, Optional campo As String = "Medidas de Apoio") As String
        Dim s = Lido().SintesesGlobaisDL54.SingleOrDefault(Function(x) x.IdMatricula = idMatricula AndAlso x.Periodo = 1 AndAlso x.Campo = campo)
        Return If(s Is Nothing, "", s.Texto)
    End Function

    ''' <summary>Picks the student, opens "Síntese global" and clicks "Importar"; returns the panel and the open choice.</summary>
    Private Shared Function Importar(w As MainWindow, nome As String) As Tuple(Of SinteseGlobalPanel, JEscolheUmaDeDuasOpcoes)
        EscolherAluno(w, nome)
        Entrada(w, "Síntese global")
        Dim painel = CType(w.Content.Controls(0), SinteseGlobalPanel)
        painel.BtnImportar.PerformClick()
        Return Tuple.Create(painel, Ui.Opened(Of JEscolheUmaDeDuasOpcoes)())
    End Function

    Private Shared Sub Responder(escolha As JEscolheUmaDeDuasOpcoes, resposta As String)
        escolha.Botao(resposta).PerformClick()
        Ui.Pump()
    End Sub

#End Region

#Region "Jobs"

    <Fact>
    Public Sub G1_AnexosListsTheAttachmentsOfThePickedStudentsProcess()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   Dim idAfonso = CriarProcesso(1001, {Diferenciacao})
                   Dim idBeatriz = CriarProcesso(1002, {Diferenciacao})
                   Ficheiro("relatorio.pdf")
                   UploadAnexo.ShowForm(New GalmelioModule, MainWindow.TabelaAnexosProcesso, idAfonso, "Teste", Ip, Nothing)
                   Ficheiro("avaliacao.docx")
                   UploadAnexo.ShowForm(New GalmelioModule, MainWindow.TabelaAnexosProcesso, idAfonso, "Teste", Ip, Nothing)
                   Ficheiro("outro.txt")
                   UploadAnexo.ShowForm(New GalmelioModule, MainWindow.TabelaAnexosProcesso, idBeatriz, "Teste", Ip, Nothing)

                   Dim dlg = AbrirAnexos(w, Afonso)
                   Assert.Equal({"avaliacao.docx", "relatorio.pdf"}, Linhas(dlg).Select(Function(l) l(0)))
                   dlg.Close()

                   AbrirAnexos(w, Diogo)
                   Assert.Contains("não tem processo DL 54", Ui.Opened(Of MyMsgForm)().Mensagem)
               End Sub)
    End Sub

    <Fact>
    Public Sub G2_AdicionarAnexoCopiesTheChosenFileAndListsItWithItsDate()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   Dim id = CriarProcesso(1001, {Diferenciacao})
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Assert.Empty(Linhas(dlg))

                   Adicionar(dlg, "relatorio medico.pdf")
                   Dim linha = Linhas(dlg).Single()
                   Assert.Equal("relatorio medico.pdf", linha(0))
                   Assert.StartsWith(Date.Today.ToString("d/M/yyyy", Globalization.CultureInfo.InvariantCulture) & " ", linha(1))
                   Dim a = Lido().AnexosDL54.Single()
                   Assert.Equal(MainWindow.TabelaAnexosProcesso, a.Tabela)
                   Assert.Equal(id, a.IdRegisto)
                   Dim copia = Path.Combine(Path.GetDirectoryName(_data.File), a.Caminho)
                   Assert.Equal("Conteúdo de relatorio medico.pdf", File.ReadAllText(copia))
               End Sub)
    End Sub

    <Fact>
    Public Sub G3_RemoveDeletesTheAttachmentAndItsFile()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   CriarProcesso(1001, {Diferenciacao})
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Adicionar(dlg, "relatorio.pdf")
                   Adicionar(dlg, "avaliacao.docx")
                   Dim copia = Path.Combine(Path.GetDirectoryName(_data.File), Lido().AnexosDL54.Single(Function(x) x.Filename = "relatorio.pdf").Caminho)

                   Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dgAnexos")
                   Dim m = GetType(SWF.DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                   m.Invoke(dg, {New SWF.DataGridViewCellEventArgs(dg.Columns("colRemove").Index, 1)})
                   Ui.Pump()

                   Assert.Equal({"avaliacao.docx"}, Linhas(dlg).Select(Function(l) l(0)))
                   Assert.Equal({"avaliacao.docx"}, Lido().AnexosDL54.Select(Function(x) x.Filename))
                   Assert.False(File.Exists(copia))
               End Sub)
    End Sub

    <Fact>
    Public Sub G3_FecharClosesAndTheCallerIsToldWhenClosed()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   CriarProcesso(1001, {Diferenciacao})
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Adicionar(dlg, "relatorio.pdf")
                   Assert.Contains(w.Menu.Controls.OfType(Of SWF.Button), Function(b) b.Text = "Anexos")

                   Ctl(Of SWF.Button)(dlg, "btCancel").PerformClick()
                   Ui.Pump()
                   Assert.Null(Ui.Opened(Of DL54.UI.DL54_Anexos)())
                   Assert.Contains(w.Menu.Controls.OfType(Of SWF.Button), Function(b) b.Text = "Anexos (1)")
               End Sub)
    End Sub

    <Fact>
    Public Sub H1_EsteAlunoAppendsTheStudentsApprovedMeasuresAndSavesThem()
        Ui.Run(Sub()
                   Dim w = Abrir("dt")
                   CriarProcesso(1001, {Diferenciacao, ApoioTutorial}, {NaoSignificativas})
                   Dim r = Importar(w, Afonso)
                   Assert.Equal("", r.Item1.TxtSintese.Text)
                   Assert.Contains("no campo 'Medidas de Apoio'", r.Item2.Mensagem)

                   Responder(r.Item2, "Este aluno")
                   Dim esperado = DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaDiferenciacao & vbCrLf & LinhaApoioTutorial
                   Assert.Equal(esperado, r.Item1.TxtSintese.Text)
                   Assert.Equal(esperado, Sintese(2601))
               End Sub)
    End Sub

    <Fact>
    Public Sub H1_TodosOsAlunosAlsoWritesTheOtherStudentsTextsOfTheClass()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   CriarProcesso(1001, {Diferenciacao})
                   CriarProcesso(1002, {ApoioTutorial})
                   CriarProcesso(1003, {}, {Diferenciacao})
                   CriarProcesso(1006, {Diferenciacao})
                   InovarServices.GLOBAL_.SinteseGlobalService.SetTexto(2602, 1, False, "", "Medidas de Apoio", "Apoio em Matemática.")

                   Dim r = Importar(w, Afonso)
                   Responder(r.Item2, "Todos os alunos")

                   Assert.Equal(DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaDiferenciacao, Sintese(2601))
                   Assert.Equal(Sintese(2601), r.Item1.TxtSintese.Text)
                   Assert.Equal("Apoio em Matemática." & vbCrLf & DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaApoioTutorial, Sintese(2602))
                   Assert.Equal("", Sintese(2603))
                   Assert.Equal("", Sintese(2606))
               End Sub)
    End Sub

    <Fact>
    Public Sub H2_ProfessionalClassImportsIntoObservacoes()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   CriarProcesso(1011, {ApoioTutorial})
                   CriarProcesso(1012, {Diferenciacao})
                   Dim r = Importar(w, Guilherme)
                   Assert.Equal("Importar", r.Item2.Text)
                   Assert.Contains("no campo 'Observações'", r.Item2.Mensagem)

                   Responder(r.Item2, "Todos os alunos")
                   Assert.EndsWith(LinhaApoioTutorial, r.Item1.TxtSintese.Text)
                   Assert.Equal(r.Item1.TxtSintese.Text, Sintese(2611, "Observações"))
                   Assert.EndsWith(LinhaDiferenciacao, Sintese(2612, "Observações"))
                   Assert.Equal("", Sintese(2611))
               End Sub)
    End Sub

#End Region

#Region "Rules"

    <Fact>
    Public Sub ImportingAgainAddsNothingAndKeepsWhatWasWritten()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   CriarProcesso(1001, {Diferenciacao, ApoioTutorial})
                   Dim r = Importar(w, Afonso)
                   r.Item1.TxtSintese.Text = "Empenhado." & vbCrLf & LinhaApoioTutorial
                   Responder(r.Item2, "Este aluno")
                   Dim uma = r.Item1.TxtSintese.Text
                   Assert.Equal("Empenhado." & vbCrLf & LinhaApoioTutorial & vbCrLf & DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaDiferenciacao, uma)

                   r.Item1.BtnImportar.PerformClick()
                   Responder(Ui.Opened(Of JEscolheUmaDeDuasOpcoes)(), "Todos os alunos")
                   Assert.Equal(uma, r.Item1.TxtSintese.Text)
                   Assert.Equal(uma, Sintese(2601))
               End Sub)
    End Sub

    <Fact>
    Public Sub StudentWithoutDecidedMeasuresGetsNothing()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   CriarProcesso(1002, {}, {Diferenciacao})
                   Dim r = Importar(w, Beatriz)
                   Responder(r.Item2, "Este aluno")
                   Assert.Equal("", r.Item1.TxtSintese.Text)

                   r = Importar(w, Diogo)
                   Responder(r.Item2, "Este aluno")
                   Assert.Equal("", r.Item1.TxtSintese.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub OnlyAnAdministratorSeesNoSiteWhichShowsTheAttachmentsOnTheSite()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   CriarProcesso(1001, {Diferenciacao})
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Adicionar(dlg, "relatorio.pdf")
                   Adicionar(dlg, "publicado.pdf")
                   Store.Dados.AnexosDL54.Single(Function(x) x.Filename = "publicado.pdf").Disponivel = True
                   Store.Save()
                   dlg.Close()

                   dlg = AbrirAnexos(w, Afonso)
                   Dim noSite = Ctl(Of SWF.CheckBox)(dlg, "chkAvailable")
                   Assert.True(noSite.Visible)
                   Assert.Equal({"relatorio.pdf"}, Linhas(dlg).Select(Function(l) l(0)))
                   noSite.Checked = True
                   Assert.Equal({"publicado.pdf"}, Linhas(dlg).Select(Function(l) l(0)))
               End Sub)
        Ui.Run(Sub()
                   Dim w = Program.Start(_data.File, "dt")
                   w.Show()
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Assert.False(Ctl(Of SWF.CheckBox)(dlg, "chkAvailable").Visible)
                   Assert.Equal({"relatorio.pdf"}, Linhas(dlg).Select(Function(l) l(0)))
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAttachmentAlreadyDeletedCannotBeDeletedAgain()
        Ui.Run(Sub()
                   Dim w = Abrir("admin")
                   Dim id = CriarProcesso(1001, {Diferenciacao})
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Adicionar(dlg, "relatorio.pdf")
                   Dim a = DL54_AnexosService.GetListAnexos(MainWindow.TabelaAnexosProcesso, id).Single()
                   Assert.True(DL54_AnexosService.CanDelete(a, "Teste", Ip))
                   Assert.False(DL54_AnexosService.CanDelete(a, "Teste", Ip))
               End Sub)
    End Sub

#End Region

End Class
