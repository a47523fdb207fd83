Imports Gizmox.WebGUI.Forms
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>A report of the print bar: a button named by the report's short name.</summary>
    Public Interface IAmReportButton
        ReadOnly Property NomeReduzidoRelatorio As String
        ReadOnly Property NomeExtensoRelatorio As String
    End Interface

    ''' <summary>A report of a DL 54 process that can be printed for many processes at once.</summary>
    Public Interface IDL54ProcessoReport
        Sub PrintMany(idsProcesso As List(Of Integer))
    End Interface

    ''' <summary>The button of a report: clicking it prints the report.</summary>
    Public MustInherit Class BotaoRelatorio
        Inherits Button
        Implements IAmReportButton

        Protected Sub New(nomeReduzido As String, nomeExtenso As String)
            NomeReduzidoRelatorio = nomeReduzido
            NomeExtensoRelatorio = nomeExtenso
            Text = nomeReduzido
            Name = nomeReduzido
            AutoSize = True
        End Sub

        Public ReadOnly Property NomeReduzidoRelatorio As String Implements IAmReportButton.NomeReduzidoRelatorio
        Public ReadOnly Property NomeExtensoRelatorio As String Implements IAmReportButton.NomeExtensoRelatorio

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Imprimir()
        End Sub

        ''' <summary>Prints the report for the session's report context (SessionHelper's Report).</summary>
        Protected MustOverride Sub Imprimir()

    End Class

    ''' <summary>The print bar of a screen.</summary>
    Public Module BarraImpressoesHelper

        ''' <summary>Fills the panel with the buttons of the reports, replacing the ones it had.</summary>
        Public Sub BuildBarraImpressoes(container As Panel, reports As IEnumerable(Of IAmReportButton))
            container.DisposeChildren()
            Dim barra As New FlowLayoutPanel With {.Dock = SWF.DockStyle.Fill, .WrapContents = False}
            For Each r In reports
                barra.Controls.Add(DirectCast(r, SWF.Control))
            Next
            container.Controls.Add(barra)
        End Sub

    End Module

    ''' <summary>The student's referral.</summary>
    Public Class EB209a
        Inherits BotaoRelatorio

        Public Sub New(isEb1 As Boolean, emBranco As Boolean)
            MyBase.New("EB209a", "Sinalização do aluno")
        End Sub

        ''' <summary>The referral of the session's student (report context) in the session's year.</summary>
        Protected Overrides Sub Imprimir()
            Dim sessao = SessionHelper.GetFromSession()
            Dim p = Relatorios.Alunos.DL54Documentos.ProcessoDoAluno(sessao.Report.FK_Aluno, sessao.AnoLectivo.Inteiro)
            If p Is Nothing Then
                MyMsg.W("O aluno não está sinalizado.")
                Return
            End If
            Relatorios.Alunos.DL54Documentos.Enviar(NomeReduzidoRelatorio, NomeExtensoRelatorio, {p}, True, Sub(doc, x) Relatorios.Alunos.DL54Documentos.Sinalizacao(doc, x, True))
        End Sub
    End Class

    ''' <summary>A document of a process, written by escrever: the record's process, or one per process for many, in one file.</summary>
    Public MustInherit Class BotaoRelatorioProcesso
        Inherits BotaoRelatorio
        Implements IDL54ProcessoReport

        Private ReadOnly _idProcesso As Integer
        Private ReadOnly _escrever As Action(Of RelatorioHtml, DL54.DL54_ProcessoCompleto)

        Protected Sub New(nomeReduzido As String, nomeExtenso As String, idProcesso As Integer, escrever As Action(Of RelatorioHtml, DL54.DL54_ProcessoCompleto))
            MyBase.New(nomeReduzido, nomeExtenso)
            _idProcesso = idProcesso
            _escrever = escrever
        End Sub

        Protected Overrides Sub Imprimir()
            Relatorios.Alunos.DL54Documentos.Enviar(NomeReduzidoRelatorio, NomeExtensoRelatorio, {Relatorios.Alunos.DL54Documentos.Processo(_idProcesso)}, True, _escrever)
        End Sub

        Public Sub PrintMany(idsProcesso As List(Of Integer)) Implements IDL54ProcessoReport.PrintMany
            Relatorios.Alunos.DL54Documentos.Enviar(NomeReduzidoRelatorio, NomeExtensoRelatorio, idsProcesso.Select(AddressOf Relatorios.Alunos.DL54Documentos.Processo), False, _escrever)
        End Sub
    End Class

    ''' <summary>The measures of a process.</summary>
    Public Class EB209e
        Inherits BotaoRelatorioProcesso

        Public Sub New()
            Me.New(0)
        End Sub

        Public Sub New(idProcesso As Integer)
            MyBase.New("EB209e", "Medidas de suporte à aprendizagem e à inclusão", idProcesso, AddressOf Relatorios.Alunos.DL54Documentos.Medidas)
        End Sub
    End Class

    ''' <summary>The RTP of a process.</summary>
    Public Class EB209f
        Inherits Relatorios.Alunos.EB209_RTP_PEI_PIT

        Public Sub New()
            Me.New(0, Nothing)
        End Sub

        Public Sub New(idProcesso As Integer, canPrint As Func(Of Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio, Boolean))
            MyBase.New("EB209f", "Relatório técnico-pedagógico (RTP)", Relatorio.RTP, idProcesso, canPrint)
        End Sub
    End Class

    ''' <summary>The PEI of a process.</summary>
    Public Class EB209g
        Inherits Relatorios.Alunos.EB209_RTP_PEI_PIT

        Public Sub New()
            Me.New(0, Nothing)
        End Sub

        Public Sub New(idProcesso As Integer, canPrint As Func(Of Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio, Boolean))
            MyBase.New("EB209g", "Programa educativo individual (PEI)", Relatorio.PEI, idProcesso, canPrint)
        End Sub
    End Class

    ''' <summary>The PIT of a process.</summary>
    Public Class EB209h
        Inherits Relatorios.Alunos.EB209_RTP_PEI_PIT

        Public Sub New()
            Me.New(0, Nothing)
        End Sub

        Public Sub New(idProcesso As Integer, canPrint As Func(Of Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio, Boolean))
            MyBase.New("EB209h", "Plano individual de transição (PIT)", Relatorio.PIT, idProcesso, canPrint)
        End Sub
    End Class

    ''' <summary>The whole process: referral, measures and documents.</summary>
    Public Class EB209i
        Inherits BotaoRelatorioProcesso

        Public Sub New()
            Me.New(0)
        End Sub

        Public Sub New(idProcesso As Integer)
            MyBase.New("EB209i", "Processo do aluno", idProcesso, AddressOf Escrever)
        End Sub

        ''' <summary>The referral, the measures, the documents the process has and the decision.</summary>
        Private Shared Sub Escrever(doc As RelatorioHtml, p As DL54.DL54_ProcessoCompleto)
            Relatorios.Alunos.DL54Documentos.Sinalizacao(doc, p, False)
            Relatorios.Alunos.DL54Documentos.Medidas(doc, p)
            For Each tipo In {InovarDal.IdentOrmModel.DL54_TipoQuestionario.RTP, InovarDal.IdentOrmModel.DL54_TipoQuestionario.PEI, InovarDal.IdentOrmModel.DL54_TipoQuestionario.PIT}
                If DL54.DL54_Service.Relatorio(p, tipo) Is Nothing Then Continue For
                doc.Seccao(tipo.ToString)
                Relatorios.Alunos.DL54Documentos.Documento(doc, p, tipo)
            Next
            Relatorios.Alunos.DL54Documentos.Decisao(doc, p)
        End Sub
    End Class

    ''' <summary>The list of the year's students with measures.</summary>
    Public Class EB209j
        Inherits BotaoRelatorio

        Public Sub New()
            MyBase.New("EB209j", "Lista de alunos com medidas")
        End Sub

        Protected Overrides Sub Imprimir()
            RelatoriosAvaliacaoDL54.ImprimirMonitorizacao()
        End Sub
    End Class

    ''' <summary>The evaluation of the effectiveness of a student's measures.</summary>
    Public Class EB209L
        Inherits BotaoRelatorio

        Private ReadOnly _isEb1 As Boolean
        Private ReadOnly _turma As Boolean

        Public Sub New(isEb1 As Boolean, turma As Boolean)
            MyBase.New("EB209L", "Avaliação da eficácia das medidas")
            _isEb1 = isEb1
            _turma = turma
        End Sub

        Protected Overrides Sub Imprimir()
            RelatoriosAvaliacaoDL54.ImprimirAvaliacaoAlunos(_isEb1, _turma)
        End Sub
    End Class

End Namespace
