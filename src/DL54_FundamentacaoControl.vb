' Holds three text fields for a student (fundamentação, estratégias and insuficiência de medidas),
' remembers the values they were loaded with, and reports changes by comparing the current box
' texts against them. Callers load it through PopulateByAluno or PopulateByAlunoDisciplina. The
' first load also wraps the boxes with popup editors that raise the dirty callback. The proposal
' buttons open a dialog whose chosen lines are appended to a box, after which the dirty callback
' runs. The insufficiency panel toggles visibility and grows or shrinks the control by the panel's
' height.
Option Strict On
Imports DL54.DL54_FundamentacaoProfessorService
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Web
Public Class DL54_FundamentacaoControl
    Inherits UserControlBase

    Private _anoLetivo As Integer
    Private _idAluno As Integer
    Private _onDirtyChanged As Action


    Private _fundamentacao As String = ""
    Private _estrategias As String = ""
    Private _insuficiencias As String = ""

    ''' <summary>
    ''' Makes BuildControls create the popup wrappers only once, even when the control is populated
    ''' many times, so only the first call's callback is wrapped.
    ''' </summary>
    Private _controlsAlreadyBuilt As Boolean = False

    Private Sub BuildControls(onDirtyChanged As Action)
        If Not _controlsAlreadyBuilt Then
            EnsinoBasico.TextBoxWithPopup.CreateWrapper(txtEstrategias, onDirtyChanged, lblEstrategias.Text)
            EnsinoBasico.TextBoxWithPopup.CreateWrapper(txtFundamentacao, onDirtyChanged, lblFundamentacao.Text)
            EnsinoBasico.TextBoxWithPopup.CreateWrapper(txtInsuficienciaMedidas, onDirtyChanged, lblInsuficienciaMedidas.Text)
            _controlsAlreadyBuilt = True
        End If
    End Sub

    Public Sub PopulateByAlunoDisciplina(dados As DadosAlunoDisciplina,
                                         onDirtyChanged As Action)

        Dim fundamentacao = GetByAlunoDisciplina(dados)
        ' Year and student are passed as 0, the insufficiency text is empty, and the panel and
        ' buttons are hidden, so proposals cannot be opened from this path.
        PopulateByAluno(0, 0, fundamentacao.Fundamentacao, fundamentacao.EstrategiasDificuldades, "", False, False, onDirtyChanged)
    End Sub

    Public Sub PopulateByAluno(anoLetivo As Integer, idAluno As Integer,
                   fundamentacao As String, estrategias As String, insuficienciaMedidas As String,
                   showInsuficiencia As Boolean, showButtons As Boolean, onDirtyChanged As Action)

        BuildControls(onDirtyChanged)

        _anoLetivo = anoLetivo
        _idAluno = idAluno

        ' These are the baseline values that GetHasChanges compares against the current box texts.
        _fundamentacao = fundamentacao
        _estrategias = estrategias
        _insuficiencias = insuficienciaMedidas


        Me.txtFundamentacao.Text = fundamentacao
        Me.txtEstrategias.Text = estrategias
        Me.txtInsuficienciaMedidas.Text = insuficienciaMedidas

        _onDirtyChanged = onDirtyChanged

        ' Both buttons are first shown or hidden together; when shown, each stays visible only if
        ' the service reports proposals for this year and student.
        ShowHideButtonPropostas(showButtons, showButtons)
        If showButtons Then
            Me.btnPropostasFundamentacao.Visible = TemFundamentacaoByAluno(anoLetivo, idAluno)
            Me.btnPropostasEstrategias.Visible = TemEstrategiasByAluno(anoLetivo, idAluno)
        End If
        ShowHideInsuficienciaMedidas(showInsuficiencia)
    End Sub

    Public Sub ShowHideInsuficienciaMedidas(show As Boolean)
        ' The Visible check keeps the height changes paired: with a 300-high control and a
        ' 100-high panel, showing twice gives 400, not 500.
        If show AndAlso Not Me.pnlInsuficienciaMedidas.Visible Then
            Me.pnlInsuficienciaMedidas.Visible = True
            Me.Height += Me.pnlInsuficienciaMedidas.Height
        ElseIf Not show AndAlso Me.pnlInsuficienciaMedidas.Visible Then
            Me.pnlInsuficienciaMedidas.Visible = False
            Me.Height -= Me.pnlInsuficienciaMedidas.Height

        End If
    End Sub

    Public Function GetHasChanges() As Boolean
        Return (GetFundamentacao() <> _fundamentacao OrElse
                GetEstrategias() <> _estrategias OrElse
                GetInsuficienciaMedidas() <> _insuficiencias)
    End Function

    Public Function GetFundamentacao() As String
        Return Me.txtFundamentacao.Text
    End Function
    Public Function GetEstrategias() As String
        Return Me.txtEstrategias.Text
    End Function
    Public Function GetInsuficienciaMedidas() As String
        Return Me.txtInsuficienciaMedidas.Text
    End Function

    Private Sub ShowHideButtonPropostas(showFundamentacao As Boolean, showEstrategias As Boolean)
        Me.btnPropostasFundamentacao.Visible = showFundamentacao
        Me.btnPropostasEstrategias.Visible = showEstrategias
    End Sub

    Public Sub EnableDisable(enable As Boolean)
        EnsinoBasico.UiExtensions.EnableDisableIndividualControls(Me, True, enable, True)
    End Sub


    ''' <param name="enable">Desativa o disponibiza campos</param>
    ''' <param name="tooltip">Se é que é "solicitar desbloqueio" ou "bloqueado"</param>
    Public Sub EnableDisable(enable As Boolean, tooltip As String)
        Me.EnableDisable(enable)

        Me.SetTooltip(tooltip)
    End Sub

    Public Sub SetTooltip(tooltip As String)
        Me.ToolTip1.SetToolTip(Me.txtFundamentacao, tooltip)
        Me.ToolTip1.SetToolTip(Me.txtEstrategias, tooltip)
    End Sub

    Private Sub ShowPropostas(tipo As DL54_JPropostasFundamentacao.Tipo,
                              txtDestino As TextBox, title As String)
        ' A disabled or read-only target box opens the proposals dialog in read-only mode.
        Dim isReadOnly = (Not txtDestino.Enabled OrElse txtDestino.ReadOnly)

        Using f As New DL54_JPropostasFundamentacao()
            f.Text = title
            f.ShowDialog()
            f.Populate(_anoLetivo, _idAluno, tipo, isReadOnly,
                       Sub(x) UpdateTxt(txtDestino, x))
        End Using
    End Sub

    Private Sub UpdateTxt(txtDestino As TextBox, lines As List(Of String))
        Dim str = String.Join(Environment.NewLine, lines)

        ' The newline separator is added only when the box already holds non-blank text, so an
        ' empty box does not start with a blank line; for example, text "A" plus lines {"B","C"}
        ' gives A, B and C on three lines.
        If Not String.IsNullOrWhiteSpace(txtDestino.Text) Then
            str = Environment.NewLine & str
        End If

        txtDestino.Text &= str

        ' Changes made to the text from code notify the owner here, so it can mark the form dirty.
        If _onDirtyChanged IsNot Nothing Then _onDirtyChanged.Invoke()
    End Sub


    Private Sub btnPropostasFundamentacao_Click(sender As Object, e As EventArgs) Handles btnPropostasFundamentacao.Click
        Me.ShowPropostas(DL54_JPropostasFundamentacao.Tipo.Fundamentacao, Me.txtFundamentacao, Me.lblFundamentacao.Text)
    End Sub

    Private Sub btnPropostasEstrategias_Click(sender As Object, e As EventArgs) Handles btnPropostasEstrategias.Click
        Me.ShowPropostas(DL54_JPropostasFundamentacao.Tipo.Estrategias, Me.txtEstrategias, Me.lblEstrategias.Text)
    End Sub

End Class
