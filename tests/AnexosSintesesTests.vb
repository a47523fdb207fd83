Imports System.Xml.Serialization
Imports InovarMais.Core.Web
Imports SWF = System.Windows.Forms

''' <summary>
''' The attachments of a student's process and the import of the approved measures into the global
''' synthesis, from the start's "Anexos" and "Síntese global" entries.
''' </summary>
Public Class AnexosSintesesTests
    Implements IDisposable

    ''' <summary>
    ''' Passed wherever an upload or delete call takes a client address, always together with the
    ''' user name "Teste".
    ''' </summary>
    Private Const Ip As String = "127.0.0.1"
    ''' <summary>
    ''' Given only in the third argument of CriarProcesso in
    ''' EsteAlunoAppendsTheStudentsApprovedMeasuresAndSavesThem, and absent from the text expected
    ''' there, so a measure passed that way is not imported.
    ''' </summary>
    Private Const NaoSignificativas As String = "As adaptações curriculares não significativas"
    ''' <summary>
    ''' The exact line the import writes for that measure. Lines are joined with vbCrLf after
    ''' DL54_SintesesGlobaisService.TituloMedidas, in the order the measures were given to
    ''' CriarProcesso.
    ''' </summary>
    Private Const LinhaDiferenciacao As String = "- A diferenciação pedagógica (universal)"
    Private Const LinhaApoioTutorial As String = "- O apoio tutorial (seletiva)"

    Private ReadOnly _data As New TestData()
    ''' <summary>Where the files to attach are; the open-file dialog starts there.</summary>
    Private ReadOnly _ficheiros As String = Path.Combine(Path.GetTempPath(), "dl54-ficheiros-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Read before the constructor body overwrites the shared UploadAnexo.PastaInicial, because VB
    ''' runs field initializers first. Dispose puts this value back so later tests start from the
    ''' original folder.
    ''' </summary>
    Private ReadOnly _pastaInicial As String = UploadAnexo.PastaInicial

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so every test gets its
    ''' own uniquely named folder and its own TestData.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(_ficheiros)
        UploadAnexo.PastaInicial = _ficheiros
    End Sub

    ''' <summary>
    ''' Restores the dialog's start folder before deleting anything. The ".anexos" folder beside the
    ''' data file is removed only if it exists, and the data itself is disposed last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UploadAnexo.PastaInicial = _pastaInicial
        Directory.Delete(_ficheiros, True)
        Dim anexos = Path.ChangeExtension(_data.File, ".anexos")
        If Directory.Exists(anexos) Then Directory.Delete(anexos, True)
        _data.Dispose()
    End Sub

#Region "Helpers"

    ''' <summary>Picks the student in the header and opens "Anexos".</summary>
    Private Shared Function AbrirAnexos(w As MainWindow, nome As String) As DL54.UI.DL54_Anexos
        Escolher(w.CmbAluno, nome)
        Entrada(w, "Anexos")
        Return Ui.Opened(Of DL54.UI.DL54_Anexos)()
    End Function

    ''' <summary>Creates the file to attach and answers the next open-file dialog with it: its name typed in the dialog, then its Open button.</summary>
    Private Function Ficheiro(nome As String) As String
        Dim caminho = Path.Combine(_ficheiros, nome)
        File.WriteAllText(caminho, "Conteúdo de " & nome)
        Dim t As New SWF.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' The last open form whose class is declared inside CommonDialog is
                               ' taken as the dialog. While none is open, the tick returns and the
                               ' timer keeps polling.
                               Dim f = SWF.Application.OpenForms.Cast(Of SWF.Form).LastOrDefault(Function(x) x.GetType().DeclaringType Is GetType(SWF.CommonDialog))
                               If f Is Nothing Then Return
                               ' Stopped before acting, so a later tick cannot type into a second
                               ' dialog.
                               t.Stop()
                               t.Dispose()
                               ' The file-name box is the one ComboBox of exactly that type with
                               ' the DropDown style. Single throws if none or several match, and
                               ' the full path is typed so the start folder does not matter.
                               f.Controls.OfType(Of SWF.ComboBox).Single(Function(c) c.GetType() Is GetType(SWF.ComboBox) AndAlso c.DropDownStyle = SWF.ComboBoxStyle.DropDown).Text = caminho
                               f.AcceptButton.PerformClick()
                           End Sub
        t.Start()
        Return caminho
    End Function

    ''' <summary>"Adicionar Anexo" with a new file of that name chosen in the dialog.</summary>
    Private Sub Adicionar(dlg As DL54.UI.DL54_Anexos, nome As String)
        ' Ficheiro must run first: the button click blocks until the dialog is closed, and only
        ' the already running timer can close it.
        Ficheiro(nome)
        Clicar(dlg, "btnAdicionarAnexo")
    End Sub

    ''' <summary>The names in the attachments grid.</summary>
    Private Shared Function Nomes(dlg As DL54.UI.DL54_Anexos) As List(Of String)
        Return Coluna(Ctl(Of SWF.DataGridView)(dlg, "dgAnexos"))
    End Function

    ''' <summary>The tables as the data file holds them now.</summary>
    Private Function Lido() As DadosEscola
        Using f = File.OpenRead(_data.File)
            Return CType(New XmlSerializer(GetType(DadosEscola)).Deserialize(f), DadosEscola)
        End Using
    End Function

    ''' <summary>The stored synthesis text of the enrolment for the 1st term ("" for none).</summary>
    Private Function Sintese(idMatricula As Integer, Optional campo As String = "Medidas de Apoio") As String
        ' Term is fixed at 1, and the field defaults to "Medidas de Apoio". SingleOrDefault throws
        ' if two rows share enrolment, term and field. For example, Sintese(2611, "Observações")
        ' reads the field used for the professional class.
        Dim s = Lido().SintesesGlobaisDL54.SingleOrDefault(Function(x) x.IdMatricula = idMatricula AndAlso x.Periodo = 1 AndAlso x.Campo = campo)
        Return If(s Is Nothing, "", s.Texto)
    End Function

    ''' <summary>Picks the student, opens "Síntese global" and clicks "Importar"; returns the panel and the open choice.</summary>
    Private Shared Function Importar(w As MainWindow, nome As String) As Tuple(Of SinteseGlobalPanel, JEscolheUmaDeDuasOpcoes)
        Escolher(w.CmbAluno, nome)
        Dim painel = CType(Entrada(w, "Síntese global"), SinteseGlobalPanel)
        painel.BtnImportar.PerformClick()
        ' The choice dialog is looked up right after the click, so the click returns while that
        ' dialog is still showing and the test answers it afterwards with Optar.
        Return Tuple.Create(painel, Ui.Opened(Of JEscolheUmaDeDuasOpcoes)())
    End Function

    Private Shared Sub Optar(escolha As JEscolheUmaDeDuasOpcoes, resposta As String)
        escolha.Botao(resposta).PerformClick()
        Ui.Pump()
    End Sub

#End Region

#Region "Screens"

    <Fact>
    Public Sub AnexosListsTheAttachmentsOfThePickedStudentsProcess()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
                   Dim idAfonso = CriarProcesso(1001, {Diferenciacao}).Id
                   Dim idBeatriz = CriarProcesso(1002, {Diferenciacao}).Id
                   Ficheiro("relatorio.pdf")
                   UploadAnexo.ShowForm(New GalmelioModule, MainWindow.TabelaAnexosProcesso, idAfonso, "Teste", Ip, Nothing)
                   Ficheiro("avaliacao.docx")
                   UploadAnexo.ShowForm(New GalmelioModule, MainWindow.TabelaAnexosProcesso, idAfonso, "Teste", Ip, Nothing)
                   Ficheiro("outro.txt")
                   UploadAnexo.ShowForm(New GalmelioModule, MainWindow.TabelaAnexosProcesso, idBeatriz, "Teste", Ip, Nothing)

                   Dim dlg = AbrirAnexos(w, Afonso)
                   Assert.Equal({"avaliacao.docx", "relatorio.pdf"}, Nomes(dlg))
                   dlg.Close()

                   AbrirAnexos(w, Diogo)
                   Responder("não tem processo DL 54")
               End Sub)
    End Sub

    <Fact>
    Public Sub AdicionarAnexoCopiesTheChosenFileAndListsItWithItsDate()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
                   Dim id = CriarProcesso(1001, {Diferenciacao}).Id
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Assert.Empty(Nomes(dlg))

                   Adicionar(dlg, "relatorio medico.pdf")
                   Assert.Equal("relatorio medico.pdf", Nomes(dlg).Single)
                   Assert.StartsWith(Date.Today.ToString("d/M/yyyy", Globalization.CultureInfo.InvariantCulture) & " ", Coluna(Ctl(Of SWF.DataGridView)(dlg, "dgAnexos"), 1).Single)
                   Dim a = Lido().AnexosDL54.Single()
                   Assert.Equal(MainWindow.TabelaAnexosProcesso, a.Tabela)
                   Assert.Equal(id, a.IdRegisto)
                   Dim copia = Path.Combine(Path.GetDirectoryName(_data.File), a.Caminho)
                   Assert.Equal("Conteúdo de relatorio medico.pdf", File.ReadAllText(copia))
               End Sub)
    End Sub

    <Fact>
    Public Sub RemoveDeletesTheAttachmentAndItsFile()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
                   CriarProcesso(1001, {Diferenciacao})
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Adicionar(dlg, "relatorio.pdf")
                   Adicionar(dlg, "avaliacao.docx")
                   Dim copia = Path.Combine(Path.GetDirectoryName(_data.File), Lido().AnexosDL54.Single(Function(x) x.Filename = "relatorio.pdf").Caminho)

                   Dim dg = Ctl(Of SWF.DataGridView)(dlg, "dgAnexos")
                   ClicarCelula(dg, "colRemove", 1)

                   Assert.Equal({"avaliacao.docx"}, Nomes(dlg))
                   Assert.Equal({"avaliacao.docx"}, Lido().AnexosDL54.Select(Function(x) x.Filename))
                   Assert.False(File.Exists(copia))
               End Sub)
    End Sub

    <Fact>
    Public Sub FecharClosesAndTheCallerIsToldWhenClosed()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
                   CriarProcesso(1001, {Diferenciacao})
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Adicionar(dlg, "relatorio.pdf")
                   Assert.Contains(w.Menu.Controls.OfType(Of SWF.Button), Function(b) b.Text = "Anexos")

                   Clicar(dlg, "btCancel")
                   Assert.Null(Ui.Opened(Of DL54.UI.DL54_Anexos)())
                   Assert.Contains(w.Menu.Controls.OfType(Of SWF.Button), Function(b) b.Text = "Anexos (1)")
               End Sub)
    End Sub

    <Fact>
    Public Sub EsteAlunoAppendsTheStudentsApprovedMeasuresAndSavesThem()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "dt")
                   CriarProcesso(1001, {Diferenciacao, ApoioTutorial}, {NaoSignificativas})
                   Dim r = Importar(w, Afonso)
                   Assert.Equal("", r.Item1.TxtSintese.Text)
                   Assert.Contains("no campo 'Medidas de Apoio'", r.Item2.Mensagem)

                   Optar(r.Item2, "Este aluno")
                   Dim esperado = DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaDiferenciacao & vbCrLf & LinhaApoioTutorial
                   Assert.Equal(esperado, r.Item1.TxtSintese.Text)
                   Assert.Equal(esperado, Sintese(2601))
               End Sub)
    End Sub

    <Fact>
    Public Sub TodosOsAlunosAlsoWritesTheOtherStudentsTextsOfTheClass()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
                   CriarProcesso(1001, {Diferenciacao})
                   CriarProcesso(1002, {ApoioTutorial})
                   CriarProcesso(1003, {}, {Diferenciacao})
                   CriarProcesso(1006, {Diferenciacao})
                   InovarServices.GLOBAL_.SinteseGlobalService.SetTexto(2602, 1, False, "", "Medidas de Apoio", "Apoio em Matemática.")

                   Dim r = Importar(w, Afonso)
                   Optar(r.Item2, "Todos os alunos")

                   Assert.Equal(DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaDiferenciacao, Sintese(2601))
                   Assert.Equal(Sintese(2601), r.Item1.TxtSintese.Text)
                   Assert.Equal("Apoio em Matemática." & vbCrLf & DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaApoioTutorial, Sintese(2602))
                   Assert.Equal("", Sintese(2603))
                   Assert.Equal("", Sintese(2606))
               End Sub)
    End Sub

    <Fact>
    Public Sub ProfessionalClassImportsIntoObservacoes()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
                   CriarProcesso(1011, {ApoioTutorial})
                   CriarProcesso(1012, {Diferenciacao})
                   Dim r = Importar(w, Guilherme)
                   Assert.Equal("Importar", r.Item2.Text)
                   Assert.Contains("no campo 'Observações'", r.Item2.Mensagem)

                   Optar(r.Item2, "Todos os alunos")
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
                   Dim w = Entrar(_data, "admin")
                   CriarProcesso(1001, {Diferenciacao, ApoioTutorial})
                   Dim r = Importar(w, Afonso)
                   r.Item1.TxtSintese.Text = "Empenhado." & vbCrLf & LinhaApoioTutorial
                   Optar(r.Item2, "Este aluno")
                   Dim texto = r.Item1.TxtSintese.Text
                   Assert.Equal("Empenhado." & vbCrLf & LinhaApoioTutorial & vbCrLf & DL54_SintesesGlobaisService.TituloMedidas & vbCrLf & LinhaDiferenciacao, texto)

                   r.Item1.BtnImportar.PerformClick()
                   Optar(Ui.Opened(Of JEscolheUmaDeDuasOpcoes)(), "Todos os alunos")
                   Assert.Equal(texto, r.Item1.TxtSintese.Text)
                   Assert.Equal(texto, Sintese(2601))
               End Sub)
    End Sub

    <Fact>
    Public Sub StudentWithoutProcessGetsNothing()
        Ui.Run(Sub()
                   Dim r = Importar(Entrar(_data, "admin"), Diogo)
                   Optar(r.Item2, "Este aluno")
                   Assert.Equal("", r.Item1.TxtSintese.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub OnlyAnAdministratorSeesNoSiteWhichShowsTheAttachmentsOnTheSite()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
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
                   Assert.Equal({"relatorio.pdf"}, Nomes(dlg))
                   noSite.Checked = True
                   Assert.Equal({"publicado.pdf"}, Nomes(dlg))
               End Sub)
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "dt")
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Assert.False(Ctl(Of SWF.CheckBox)(dlg, "chkAvailable").Visible)
                   Assert.Equal({"relatorio.pdf"}, Nomes(dlg))
               End Sub)
    End Sub

    <Fact>
    Public Sub AnAttachmentAlreadyDeletedCannotBeDeletedAgain()
        Ui.Run(Sub()
                   Dim w = Entrar(_data, "admin")
                   Dim id = CriarProcesso(1001, {Diferenciacao}).Id
                   Dim dlg = AbrirAnexos(w, Afonso)
                   Adicionar(dlg, "relatorio.pdf")
                   Dim a = DL54_AnexosService.GetListAnexos(MainWindow.TabelaAnexosProcesso, id).Single()
                   Assert.True(DL54_AnexosService.CanDelete(a, "Teste", Ip))
                   Assert.False(DL54_AnexosService.CanDelete(a, "Teste", Ip))
               End Sub)
    End Sub

#End Region

End Class
