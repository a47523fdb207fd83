Imports System.Reflection
Imports DL54
Imports DL54.Host
Imports DL54.UI
Imports EnsinoBasico
Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports SWF = System.Windows.Forms

''' <summary>The list of flagged students and the student's measures (jobs A1–A5, A11, B1–B5, B11), from the start's "DL 54" entry.</summary>
Public Class MenuTests

    Private Const Ano As Integer = 2026

#Region "Helpers"

    ''' <summary>Signs in on the data copy (configuring 2026 as 2025 was, unless told not to) and opens "DL 54".</summary>
    Private Shared Function Abrir(data As TestData, login As String, Optional configurar As Boolean = True) As DL54_Menu
        Dim w = Program.Start(data.File, login, data.File & ".downloads")
        If configurar AndAlso Not DL54_ConfigService.ExistemMedidasConfiguradas(Ano) Then
            Assert.True(DL54_ConfigService.RecuperarDeAno(False, Ano - 1, Ano, True, True, True, "Teste", "127.0.0.1").IsValid)
        End If
        w.Show()
        w.Menu.Controls.OfType(Of SWF.Button).Single(Function(b) b.Text = "DL 54").PerformClick()
        Ui.Pump()
        Return CType(w.Content.Controls(0), DL54_Menu)
    End Function

    Private Shared Function Ctl(Of T As SWF.Control)(dono As SWF.Control, Optional nome As String = Nothing) As T
        If nome IsNot Nothing Then Return dono.Controls.Find(nome, True).OfType(Of T).First
        Return Todos(dono).OfType(Of T).First
    End Function

    Private Shared Iterator Function Todos(c As SWF.Control) As IEnumerable(Of SWF.Control)
        For Each f As SWF.Control In c.Controls
            Yield f
            For Each n In Todos(f)
                Yield n
            Next
        Next
    End Function

    Private Shared Sub Clicar(dono As SWF.Control, nome As String)
        Ctl(Of SWF.Button)(dono, nome).PerformClick()
        Ui.Pump()
    End Sub

    Private Shared Sub ClicarCelula(dg As SWF.DataGridView, coluna As Integer, linha As Integer, Optional duplo As Boolean = False)
        Dim m = GetType(SWF.DataGridView).GetMethod(If(duplo, "OnCellDoubleClick", "OnCellClick"), BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(dg, {New SWF.DataGridViewCellEventArgs(coluna, linha)})
        Ui.Pump()
    End Sub

    ''' <summary>The index of the row whose first cell containing texto.</summary>
    Private Shared Function Linha(dg As SWF.DataGridView, texto As String, Optional coluna As Integer = 0) As Integer
        Return dg.Rows.Cast(Of SWF.DataGridViewRow).First(Function(r) CStr(r.Cells(coluna).Value).Contains(texto)).Index
    End Function

    Private Shared Function Alunos(menu As DL54_Menu) As List(Of String)
        Return Ctl(Of SWF.DataGridView)(menu, "dgAlunos").Rows.Cast(Of SWF.DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)).ToList
    End Function

    ''' <summary>Answers the message on top, which must contain texto.</summary>
    Private Shared Sub Responder(texto As String, resposta As String)
        Dim f = Ui.Opened(Of MyMsgForm)()
        Assert.NotNull(f)
        Assert.Contains(texto, f.Mensagem)
        f.Botao(resposta).PerformClick()
        Ui.Pump()
    End Sub

    ''' <summary>Flags the students (by name) through "Sinalizar aluno" and the class's list.</summary>
    Private Shared Sub Sinalizar(menu As DL54_Menu, ParamArray nomes As String())
        Clicar(menu, "btnSinalizar")
        Dim dlg = Ui.Opened(Of JSelecionaAlunos)()
        Dim dg = Ctl(Of SWF.DataGridView)(dlg, "DGSeleccaoAluno")
        For Each n In nomes
            dg.Rows(Linha(dg, n, 2)).Cells(0).Value = True
        Next
        Clicar(dlg, "btnConfirm")
    End Sub

    Private Shared Sub Selecionar(menu As DL54_Menu, nome As String)
        Dim dg = Ctl(Of SWF.DataGridView)(menu, "dgAlunos")
        ClicarCelula(dg, 1, Linha(dg, nome, 1))
    End Sub

    Private Shared Function Medidas(menu As DL54_Menu) As DL54_AlunoMedidas
        Return Ctl(Of DL54_AlunoMedidas)(menu)
    End Function

    ''' <summary>Ticks (or unticks) the measure's proposal (coluna 1) or EMAEI decision (coluna 2) in its category's grid.</summary>
    Private Shared Sub Marcar(menu As DL54_Menu, grid As String, medida As String, coluna As Integer)
        Dim dg = Ctl(Of SWF.DataGridView)(Medidas(menu), grid)
        ClicarCelula(dg, coluna, Linha(dg, medida))
    End Sub

    Private Shared Function Processo(nomeAluno As String) As ProcessoDL54
        Dim a = Store.Dados.Alunos.Single(Function(x) x.Nome = nomeAluno)
        Dim s = Store.Dados.SinalizacoesDL54.Single(Function(x) x.IdAluno = a.Id AndAlso x.AnoLetivo = Ano)
        Return Store.Dados.ProcessosDL54.Single(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
    End Function

    Private Shared Function MedidasGuardadas(nomeAluno As String) As List(Of ProcessoMedidaDL54)
        Dim id = Processo(nomeAluno).Id
        Return Store.Dados.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = id).ToList
    End Function

    Private Shared Function IdMedida(descricao As String) As Integer
        Return Store.Dados.MedidasDL54.Single(Function(x) x.AnoLetivo = Ano AndAlso x.IdMedidaParent = 0 AndAlso x.Descricao = descricao).Id
    End Function

    Private Const Afonso As String = "Afonso Miguel Santos"
    Private Const Beatriz As String = "Beatriz Lopes Martins"
    Private Const Diogo As String = "Diogo Filipe Carvalho"
    Private Const Diferenciacao As String = "A diferenciação pedagógica"
    Private Const ApoioTutorial As String = "O apoio tutorial"
    Private Const Significativas As String = "As adaptações curriculares significativas"

    ''' <summary>As dt, flags Afonso and Beatriz and proposes a universal and a selective measure for Afonso, with reasons.</summary>
    Private Shared Function SinalizarEPropor(data As TestData) As DL54_Menu
        Dim menu = Abrir(data, "dt")
        Sinalizar(menu, Afonso, Beatriz)
        Selecionar(menu, Afonso)
        Marcar(menu, "dgUniversais", Diferenciacao, 1)
        Marcar(menu, "dgSeletivas", ApoioTutorial, 1)
        Ctl(Of SWF.TextBox)(Medidas(menu), "txtFundamentacao").Text = "Dificuldades na leitura."
        Clicar(menu, "btnSave")
        Return menu
    End Function

#End Region

    <Fact>
    Public Sub A1_ListOpensOnlyWithMeasuresConfigured()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "admin", configurar:=False)
                       Assert.Contains("não haver medidas configuradas", Ctl(Of SWF.Label)(menu, "lblSemDados").Text)
                   End Sub)
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "admin")
                       Assert.Empty(menu.Controls.Find("lblSemDados", True).Where(Function(c) c.Text.Contains("medidas configuradas")))
                       Assert.Empty(Alunos(menu))
                       Assert.Equal("Não há alunos sinalizados", Ctl(Of SWF.Label)(Ctl(Of DL54_MenuAluno)(menu, "menuAluno"), "lblSemDados").Text)
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1001, 0, 1, "Teste", "")
                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1006, 0, 1, "Teste", "")
                       Clicar(menu, "btnRefresh")
                       Assert.Equal({Afonso, "Carolina Neves Batista"}, Alunos(menu))
                       Assert.Equal("Alunos: 2", Ctl(Of SWF.Label)(menu, "lblTotal").Text)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub A4_DtFlagsStudentsOfTheHeaderClass()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim menu = Abrir(data, "dt")
                       Clicar(menu, "btnSinalizar")
                       Dim dlg = Ui.Opened(Of JSelecionaAlunos)()
                       Assert.Equal(5, Ctl(Of SWF.DataGridView)(dlg, "DGSeleccaoAluno").Rows.Count)
                       Clicar(dlg, "btnConfirm")
                       Responder("Não selecionou nenhum aluno.", "OK")
                       dlg.Close()

                       DL54_Service.AddSinalizacaoEProcesso(Ano, 1003, 12, 3, "Outro utilizador", "")
                       Sinalizar(menu, Afonso, Beatriz, Diogo)
                       Responder("Os alunos seguintes já estão sinalizados:" & Environment.NewLine & Diogo, "OK")
                       Assert.Equal({Beatriz, Afonso}, Alunos(menu))
                       Dim s = Store.Dados.SinalizacoesDL54.Single(Function(x) x.IdAluno = 1001)
                       Assert.Equal({13, 4}, {s.IdProfessorProposta, s.IdUtilizadorProposta})
                       Assert.True(Store.Dados.ProcessosDL54.Single(Function(x) x.IdSinalizacao = s.Id).Ativo)
                       Assert.Contains(Store.Dados.RegistosProcessoDL54, Function(x) x.IdSinalizacao = s.Id AndAlso x.Grupo = "Sinalização")
                   End Sub)
        End Using
    End Sub

End Class
