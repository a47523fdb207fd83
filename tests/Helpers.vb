Imports System.Reflection
Imports SWF = System.Windows.Forms

''' <summary>What the tests share: the seed's people and measures, signing in, finding and clicking controls, reading grids, answering messages and the records they start from.</summary>
Public Module Helpers

    Public Const Ano As Integer = 2026
    Public Const Afonso As String = "Afonso Miguel Santos"
    Public Const Beatriz As String = "Beatriz Lopes Martins"
    Public Const Diogo As String = "Diogo Filipe Carvalho"
    Public Const Carolina As String = "Carolina Neves Batista"
    Public Const Goncalo As String = "Gonçalo Pires Teixeira"
    Public Const Guilherme As String = "Guilherme Castro Vieira"
    Public Const Diferenciacao As String = "A diferenciação pedagógica"
    Public Const ApoioTutorial As String = "O apoio tutorial"

    ''' <summary>Gives 2026 the configuration 2025 had, unless it has one.</summary>
    Public Sub Configurar()
        If DL54_ConfigService.ExistemMedidasConfiguradas(Ano) Then Return
        Assert.True(DL54_ConfigService.RecuperarDeAno(False, Ano - 1, Ano, True, True, True, "Teste", "127.0.0.1").IsValid)
    End Sub

    ''' <summary>Signs in on the data copy (2026 configured unless told not to) and shows the main window.</summary>
    Public Function Entrar(data As TestData, login As String, Optional configurar As Boolean = True) As MainWindow
        Dim w = Program.Start(data.File, login, data.File & ".downloads")
        If configurar Then Helpers.Configurar()
        w.Show()
        Ui.Pump()
        Return w
    End Function

    ''' <summary>Clicks the start's entry whose text begins with texto; returns the screen shown.</summary>
    Public Function Entrada(w As MainWindow, texto As String) As SWF.Control
        w.Menu.Controls.OfType(Of SWF.Button).Single(Function(b) b.Text.StartsWith(texto)).PerformClick()
        Ui.Pump()
        Return If(w.Content.Controls.Count = 0, Nothing, w.Content.Controls(0))
    End Function

    ''' <summary>Signs in and opens "DL 54".</summary>
    Public Function Abrir(data As TestData, login As String, Optional configurar As Boolean = True) As DL54_Menu
        Return CType(Entrada(Entrar(data, login, configurar), "DL 54"), DL54_Menu)
    End Function

    ''' <summary>Opens the data copy and signs in, without the main window.</summary>
    Public Sub AbrirDados(data As TestData, login As String)
        Store.Open(data.File)
        SessionHelper.IniciarSessao(login)
    End Sub

    ''' <summary>Picks the combo's item that shows texto.</summary>
    Public Sub Escolher(cmb As SWF.ComboBox, texto As String)
        cmb.SelectedIndex = cmb.Items.Cast(Of Object).ToList.FindIndex(Function(i) cmb.GetItemText(i) = texto)
        Ui.Pump()
    End Sub

    ''' <summary>The first control of the type (and name, if given) inside dono.</summary>
    Public Function Ctl(Of T As SWF.Control)(dono As SWF.Control, Optional nome As String = Nothing) As T
        Return Todos(dono).OfType(Of T).First(Function(c) nome Is Nothing OrElse c.Name = nome)
    End Function

    ''' <summary>Every control inside c, at any depth.</summary>
    Public Function Todos(c As SWF.Control) As IEnumerable(Of SWF.Control)
        Return DirectCast(c, Gizmox.WebGUI.Forms.Control).GetControlsOfType(GetType(SWF.Control))
    End Function

    ''' <summary>Clicks the visible button of the name after checking that it lies inside its window, where a user can reach it.</summary>
    Public Sub ClicarNaJanela(dono As SWF.Control, nome As String)
        Dim b = Todos(dono).OfType(Of SWF.Button).Single(Function(x) x.Name = nome AndAlso x.Visible)
        Dim f = b.FindForm()
        Assert.True(f.ClientRectangle.Contains(f.RectangleToClient(b.RectangleToScreen(b.ClientRectangle))), b.Name & " fora da janela")
        Clicar(b)
    End Sub

    ''' <summary>Clicks the control: a button as a user does, any other (a label, a check box) through its click.</summary>
    Public Sub Clicar(c As SWF.Control)
        If TypeOf c Is SWF.Button Then
            CType(c, SWF.Button).PerformClick()
        Else
            GetType(SWF.Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        End If
        Ui.Pump()
    End Sub

    Public Sub Clicar(dono As SWF.Control, nome As String)
        Clicar(Ctl(Of SWF.Control)(dono, nome))
    End Sub

    ''' <summary>Clicks (or double-clicks) the cell of the column (index or name) in the row.</summary>
    Public Sub ClicarCelula(dg As SWF.DataGridView, col As Object, linha As Integer, Optional duplo As Boolean = False)
        Dim m = GetType(SWF.DataGridView).GetMethod(If(duplo, "OnCellDoubleClick", "OnCellClick"), BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(dg, {New SWF.DataGridViewCellEventArgs(dg.Columns(col).Index, linha)})
        Ui.Pump()
    End Sub

    ''' <summary>The index of the first row whose cell in the column (index or name) shows texto.</summary>
    Public Function Linha(dg As SWF.DataGridView, col As Object, texto As String) As Integer
        Return dg.Rows.Cast(Of SWF.DataGridViewRow).First(Function(r) CStr(r.Cells(col).Value) = texto).Index
    End Function

    ''' <summary>What the visible rows show in the column (index or name); "" for an empty cell.</summary>
    Public Function Coluna(dg As SWF.DataGridView, Optional col As Object = 0) As List(Of String)
        Return dg.Rows.Cast(Of SWF.DataGridViewRow).Where(Function(r) r.Visible).Select(Function(r) CStr(If(r.Cells(col).Value, ""))).ToList
    End Function

    ''' <summary>Ticks the first column of the rows whose column colunaNome shows one of the names.</summary>
    Public Sub Marcar(dg As SWF.DataGridView, colunaNome As Integer, ParamArray nomes As String())
        For Each r As SWF.DataGridViewRow In dg.Rows
            If nomes.Contains(CStr(r.Cells(colunaNome).Value)) Then r.Cells(0).Value = True
        Next
    End Sub

    ''' <summary>Answers the message on top, which must contain texto.</summary>
    Public Sub Responder(texto As String, Optional resposta As String = "OK")
        Dim f = Ui.Opened(Of MyMsgForm)()
        Assert.NotNull(f)
        Assert.Contains(texto, f.Mensagem)
        f.Botao(resposta).PerformClick()
        Ui.Pump()
    End Sub

    ''' <summary>The students of the "DL 54" list.</summary>
    Public Function Alunos(menu As DL54_Menu) As List(Of String)
        Return Coluna(Ctl(Of SWF.DataGridView)(menu, "dgAlunos"), 1)
    End Function

    ''' <summary>Clicks the student in the "DL 54" list.</summary>
    Public Sub Selecionar(menu As DL54_Menu, nome As String)
        Dim dg = Ctl(Of SWF.DataGridView)(menu, "dgAlunos")
        ClicarCelula(dg, 1, Linha(dg, 1, nome))
    End Sub

    ''' <summary>The text of the last file sent to the user.</summary>
    Public Function Impresso() As String
        Return Net.WebUtility.HtmlDecode(File.ReadAllText(InovarMais.Core.Web.FileDownloads.LastPath))
    End Function

    ''' <summary>Clicks the print bar's report button; returns the text of the file written.</summary>
    Public Function Relatorio(dono As SWF.Control, nome As String) As String
        Clicar(dono, nome)
        Return Impresso()
    End Function

    ''' <summary>The 2026 measure (not a sub-measure) of the description.</summary>
    Public Function Medida(descricao As String) As MedidaDL54
        Return Store.Dados.MedidasDL54.Single(Function(x) x.AnoLetivo = Ano AndAlso x.IdMedidaParent = 0 AndAlso x.Descricao = descricao)
    End Function

    ''' <summary>The active process of the student's 2026 referral.</summary>
    Public Function Processo(nomeAluno As String) As ProcessoDL54
        Dim a = Store.Dados.Alunos.Single(Function(x) x.Nome = nomeAluno)
        Dim s = Store.Dados.SinalizacoesDL54.Single(Function(x) x.IdAluno = a.Id AndAlso x.AnoLetivo = Ano)
        Return Store.Dados.ProcessosDL54.Single(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
    End Function

    ''' <summary>Flags the student in 2026 and saves his process with the measures proposed, and validated by the EMAEI unless only proposed.</summary>
    Public Function CriarProcesso(idAluno As Integer, decididas As String(), Optional soPropostas As String() = Nothing) As DL54_ProcessoCompleto
        Dim p = DL54_Service.GetProcessoCompletoAtivo(DL54_Service.AddSinalizacaoEProcesso(Ano, idAluno, 0, 1, "Teste", ""))
        For Each d In decididas.Concat(If(soPropostas, {}))
            Dim m = Medida(d)
            p.Medidas.Add(New DL54_ProcessoMedidas With {.IdMedida = m.Id, .IdCategoria = m.IdCategoria, .Proposta = True, .Decidida = decididas.Contains(d)})
        Next
        p.Fundamentacao = "Dificuldades na leitura."
        If p.Medidas.Any(Function(x) x.IdCategoria = DL54_Categoria.Adicionais.Id) Then p.IneficienciaMedidas = "As seletivas não bastaram."
        DL54_Service.SaveProcessoCompleto(p, "Teste", "", 1)
        Return p
    End Function

End Module
