Imports System.Globalization
Imports Gizmox.WebGUI.Forms
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' Messages and questions to the user. None of them waits for the answer: each shows a
    ''' <see cref="MyMsgForm"/> and returns at once; the callback of the answer runs once the user
    ''' has answered and the form is closed.
    ''' </summary>
    Public NotInheritable Class MyMsg

        Private Sub New()
        End Sub

        ''' <summary>The standard messages.</summary>
        Public Enum MyWarnings
            DL54_Relatorio_NoRTP_PEI_PIT
        End Enum

        Public Const RespostaOK As String = "OK"
        Public Const RespostaSim As String = "Sim"
        Public Const RespostaNao As String = "Não"
        Public Const RespostaLimpar As String = "Limpar"

        ''' <summary>The text of a standard message.</summary>
        Public Shared Function Texto(aviso As MyWarnings) As String
            Select Case aviso
                Case MyWarnings.DL54_Relatorio_NoRTP_PEI_PIT
                    Return "Não é possível imprimir o relatório, porque o processo não tem o documento (RTP, PEI ou PIT) correspondente."
            End Select
            Return aviso.ToString()
        End Function

        ''' <summary>A warning with an OK button.</summary>
        Public Shared Sub W(mensagem As String)
            W(mensagem, "Aviso", Nothing)
        End Sub

        ''' <summary>A warning; aoFechar runs after OK.</summary>
        Public Shared Sub W(mensagem As String, aoFechar As Action)
            W(mensagem, "Aviso", aoFechar)
        End Sub

        Public Shared Sub W(mensagem As String, titulo As String)
            W(mensagem, titulo, Nothing)
        End Sub

        Public Shared Sub W(aviso As MyWarnings)
            W(Texto(aviso))
        End Sub

        Private Shared Sub W(mensagem As String, titulo As String, aoFechar As Action)
            Dim f As New MyMsgForm()
            f.Preparar(titulo, mensagem)
            f.AdicionarResposta(RespostaOK, Function() aoFechar)
            f.ShowDialog()
        End Sub

        ''' <summary>A yes/no question; seSim runs after "Sim".</summary>
        Public Shared Sub YN(pergunta As String, seSim As Action)
            YN(pergunta, "Confirmação", seSim, Nothing)
        End Sub

        ''' <summary>A yes/no question; seSim runs after "Sim", seNao after "Não".</summary>
        Public Shared Sub YN(pergunta As String, seSim As Action, seNao As Action)
            YN(pergunta, "Confirmação", seSim, seNao)
        End Sub

        Public Shared Sub YN(pergunta As String, titulo As String, seSim As Action)
            YN(pergunta, titulo, seSim, Nothing)
        End Sub

        Private Shared Sub YN(pergunta As String, titulo As String, seSim As Action, seNao As Action)
            Dim f As New MyMsgForm()
            f.Preparar(titulo, pergunta)
            f.AdicionarResposta(RespostaSim, Function() seSim)
            f.AdicionarResposta(RespostaNao, Function() seNao)
            f.ShowDialog()
        End Sub

        ''' <summary>A question with two answers, given by their texts; each runs its action.</summary>
        Public Shared Sub Op(pergunta As String, opcao1 As String, opcao2 As String, seOpcao1 As Action, seOpcao2 As Action)
            Dim f As New MyMsgForm()
            f.Preparar("Confirmação", pergunta)
            f.AdicionarResposta(opcao1, Function() seOpcao1)
            f.AdicionarResposta(opcao2, Function() seOpcao2)
            f.ShowDialog()
        End Sub

        ''' <summary>
        ''' Asks for a date, starting at the date in inicial (a dd-MM-yyyy or dd/MM/yyyy text;
        ''' today when it holds none, as the "__-__-____" placeholder). aoEscolher gets the date as
        ''' dd-MM-yyyy after "OK", or "" after "Limpar". comHoras is False at every call and shows
        ''' the date only.
        ''' </summary>
        Public Shared Sub [Date](comHoras As Boolean, inicial As String, aoEscolher As Action(Of String))
            Dim f As New MyMsgDateForm(InovarServices.GLOBAL_.UtilService.CDateMinhaNullable(inicial), aoEscolher)
            f.ShowDialog()
        End Sub

        Public Shared Sub [Date](comHoras As Boolean, aoEscolher As Action(Of String))
            [Date](comHoras, "", aoEscolher)
        End Sub

    End Class

    ''' <summary>
    ''' The window of a <see cref="MyMsg"/> message: the text (<see cref="Mensagem"/>) and one
    ''' button per answer, whose Text is the answer. Clicking one closes the window and then runs
    ''' the answer's action. There is no close box: the window is left by answering.
    ''' </summary>
    Public Class MyMsgForm
        Inherits Form

        Private ReadOnly _lblMensagem As New Label
        Private ReadOnly _pnlBotoes As New FlowLayoutPanel

        Public Sub New()
            Text = ""
            FormBorderStyle = SWF.FormBorderStyle.FixedDialog
            StartPosition = SWF.FormStartPosition.CenterScreen
            MinimizeBox = False
            MaximizeBox = False
            ControlBox = False
            ShowInTaskbar = False
            ClientSize = New Size(440, 170)
            Padding = New SWF.Padding(12)

            _pnlBotoes.Dock = SWF.DockStyle.Bottom
            _pnlBotoes.FlowDirection = SWF.FlowDirection.RightToLeft
            _pnlBotoes.Height = 36
            _lblMensagem.Dock = SWF.DockStyle.Fill
            _lblMensagem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            Controls.Add(_lblMensagem)
            Controls.Add(_pnlBotoes)
        End Sub

        ''' <summary>The text shown.</summary>
        Public ReadOnly Property Mensagem As String
            Get
                Return _lblMensagem.Text
            End Get
        End Property

        ''' <summary>The button of the answer with this text, or Nothing.</summary>
        Public Function Botao(resposta As String) As Button
            Return _pnlBotoes.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = resposta)
        End Function

        Friend Sub Preparar(titulo As String, mensagem As String)
            Text = titulo
            _lblMensagem.Text = mensagem
            ' Long messages get a taller window, so that all their text shows.
            Dim tamanhoTexto = SWF.TextRenderer.MeasureText(mensagem, _lblMensagem.Font, New Size(ClientSize.Width - 24, 0), SWF.TextFormatFlags.WordBreak)
            ClientSize = New Size(ClientSize.Width, Math.Max(ClientSize.Height, tamanhoTexto.Height + 24 + _pnlBotoes.Height + 12))
        End Sub

        ''' <summary>Adds an answer; its action is read when the button is clicked.</summary>
        Friend Sub AdicionarResposta(resposta As String, acao As Func(Of Action))
            Dim b As New Button With {.Text = resposta, .AutoSize = True, .MinimumSize = New Size(80, 26)}
            AddHandler b.Click, Sub() Responder(acao())
            _pnlBotoes.Controls.Add(b)
            _pnlBotoes.Controls.SetChildIndex(b, 0)
        End Sub

        ''' <summary>Closes the window, then runs the action of the answer.</summary>
        Private Sub Responder(acao As Action)
            Close()
            If acao IsNot Nothing Then acao()
        End Sub

    End Class

    ''' <summary>The window of <see cref="MyMsg.Date"/>: a date picker (<see cref="Seletor"/>) with "OK" and "Limpar"; its close box leaves the date as it was.</summary>
    Public Class MyMsgDateForm
        Inherits MyMsgForm

        Public Const FormatoData As String = "dd-MM-yyyy"

        Public Sub New(inicial As Date?, aoEscolher As Action(Of String))
            Preparar("Data", "")
            ControlBox = True
            ClientSize = New Size(260, 110)
            Seletor = New DateTimePicker With {
                .Dock = SWF.DockStyle.Top,
                .Format = SWF.DateTimePickerFormat.Custom,
                .CustomFormat = FormatoData,
                .Value = If(inicial, Date.Today)}
            Controls.Add(Seletor)
            AdicionarResposta(MyMsg.RespostaOK, Function()
                                                    Dim data = Seletor.Value.ToString(FormatoData, CultureInfo.InvariantCulture)
                                                    Return Sub() aoEscolher(data)
                                                End Function)
            AdicionarResposta(MyMsg.RespostaLimpar, Function() Sub() aoEscolher(""))
        End Sub

        Public ReadOnly Property Seletor As DateTimePicker

    End Class

End Namespace
