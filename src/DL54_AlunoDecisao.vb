' A user control that shows and edits the EE decision on a process's RTP, the homologation date
' and which plans are published. Populate copies a DL54_ProcessoCompleto into checkboxes and date
' labels. CheckSetReadOnly then locks everything and unlocks the approval controls and date clicks
' only when the control is editable and the process has an RTP. Changes to approval, dates and
' publication ticks cascade through ToggleAprovadoEE and CheckEstadoPublicacoes. CanSave validates
' the on-screen state, and SetDataToSave writes it back into the same object held in _processo.
Imports InovarServices.GLOBAL_
Imports DL54.UI.DL54_MenuAluno
Imports EnsinoBasico
Imports System.Drawing
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Extensions

Public Class DL54_AlunoDecisao
    Inherits Gizmox.WebGUI.Forms.UserControl
    Implements IDL54_MenuAlunoControl

    Public Property IsReadOnly As Boolean Implements IDL54_MenuAlunoControl.IsReadOnly
    Public Property User As DL54_MenuAlunoUser Implements IDL54_MenuAlunoControl.User
    Public Property OnDirtyChanged As System.Action Implements IDL54_MenuAlunoControl.OnDirtyChanged
    Public Property DirtyWarning As New WarningOnDirty() Implements IDL54_MenuAlunoControl.DirtyWarning
    Public Property OnShouldReload As System.Action Implements IDL54_MenuAlunoControl.OnShouldReload
    Public Property OnAprovacaoEEChanged As Action(Of Boolean)
    Private _processo As DL54_ProcessoCompleto
    ''' <summary>
    ''' Placeholder text for a missing date. Every "no date" check compares label text against it,
    ''' so TemHomologacao, CanSave and the CDateToStr defaults all depend on this exact value.
    ''' </summary>
    Private Const EMPTY_DATE_STRING As String = "__-__-____"

    Public Sub Populate(processo As DL54_ProcessoCompleto) Implements IDL54_MenuAlunoControl.Populate

        ' The approval handlers are detached before the checkboxes are set from the model.
        ' Otherwise loading could run ToggleAprovadoEE, which can show a warning and clear the
        ' homologation date. CheckSetReadOnly reattaches them only when editing is allowed.
        RemoveHandler Me.chkAprovadoEE_Sim.CheckedChanged, AddressOf chkAprovadoEE_Sim_CheckedChanged
        RemoveHandler Me.chkAprovadoEE_Nao.CheckedChanged, AddressOf chkAprovadoEE_Nao_CheckedChanged


        _processo = processo
        ' IsReadOnly can only be switched on here, never back off, so a later Populate keeps an
        ' earlier read-only state. User must be set before Populate because it is dereferenced
        ' here.
        Me.IsReadOnly = Me.IsReadOnly OrElse (Not Me.User.IsAdminOuEMAEIOuDT(processo.Sinalizacao.DadosTurma))

        chkNSE.Checked = _processo.TemNSE
        chkPIT.Checked = _processo.TemPIT
        chkPEI.Checked = _processo.TemPEI
        chkRT.Checked = _processo.RTP_ReduzTurma

        lblDataAprovacao.Text = Utils.CDateToStr(_processo.RTPAprovadoPorEEData, EMPTY_DATE_STRING)
        lblDataHomologacao.Text = Utils.CDateToStr(_processo.Homologacao, EMPTY_DATE_STRING)

        chkAprovadoEE_Sim.Checked = _processo.IsAprovadoEE
        chkAprovadoEE_Nao.Checked = _processo.IsNaoAprovadoEE

        ' Only PEI and PIT get the warning style: red when ticked while the EE approval is absent.
        SetCheckBoxStyle(chkPEI, _processo.IsAprovadoEE)
        SetCheckBoxStyle(chkPIT, _processo.IsAprovadoEE)

        chkPublicarRTP.Checked = _processo.RTP_Publicado
        chkPublicarPEI.Checked = _processo.PEI_Publicado
        chkPublicarPIT.Checked = _processo.PIT_Publicado

        CheckSetReadOnly()
    End Sub

    ''' <summary>
    ''' Resets every control to a locked state, then unlocks selectively. This makes repeated calls
    ''' give the same result regardless of the previous state.
    ''' </summary>
    Private Sub CheckSetReadOnly()
        ' Se não existir nenhuma medida que careça de parecer não exibe o componente
        Dim temMedidasNaoUniversais = _processo.Medidas.Any(Function(x) x.Decidida AndAlso x.IdCategoria <> DL54_Medida_Categoria.Universais.Id)

        pnlContent.Visible = temMedidasNaoUniversais
        pnlInfo.Visible = Not temMedidasNaoUniversais

        ' AutoCheck off means clicks cannot toggle these indicators; they only mirror the model
        ' values set in Populate.
        chkNSE.AutoCheck = False
        chkPEI.AutoCheck = False
        chkPIT.AutoCheck = False
        chkRT.AutoCheck = False

        lblDataHomologacao.Enabled = False
        chkAprovadoEE_Sim.Enabled = False
        chkAprovadoEE_Nao.Enabled = False
        chkPublicarRTP.Enabled = False
        chkPublicarPEI.Enabled = False
        chkPublicarPIT.Enabled = False

        ' Removing before adding keeps exactly one subscription per event even when Populate runs
        ' many times.
        RemoveHandler lblDataAprovacao.Click, AddressOf lblData_Click
        RemoveHandler lblDataHomologacao.Click, AddressOf lblData_Click

        If Not IsReadOnly AndAlso _processo.TemRTP Then
            chkAprovadoEE_Sim.Enabled = True
            chkAprovadoEE_Nao.Enabled = True
            ' The homologation label becomes clickable only with approval, and the publication
            ' checkboxes then follow the homologation date.
            CheckBloquearComAprovacaoEE(_processo.IsAprovadoEE)

            AddHandler lblDataAprovacao.Click, AddressOf lblData_Click
            AddHandler lblDataHomologacao.Click, AddressOf lblData_Click
            AddHandler chkAprovadoEE_Sim.CheckedChanged, AddressOf chkAprovadoEE_Sim_CheckedChanged
            AddHandler chkAprovadoEE_Nao.CheckedChanged, AddressOf chkAprovadoEE_Nao_CheckedChanged
        End If
    End Sub

    ''' <summary>
    ''' For example, chkPEI ticked with aprovado False gets a red border, dark red text and a
    ''' tooltip; any other combination gets the neutral look and an empty tooltip.
    ''' </summary>
    Private Sub SetCheckBoxStyle(c As CheckBox, aprovado As Boolean)
        If c.Checked AndAlso Not aprovado Then
            c.BorderColor = System.Drawing.Color.Red
            c.ForeColor = System.Drawing.Color.DarkRed
            ToolTip1.SetToolTip(c, "Não aplicado por falta de aprovação do RTP por parte do EE")
        Else
            c.BorderColor = System.Drawing.Color.DarkGray
            c.ForeColor = System.Drawing.Color.Black
            ToolTip1.SetToolTip(c, "")
        End If
    End Sub

    Private Sub SetCheckBoxNormalStyle(c As CheckBox)
        c.BorderColor = System.Drawing.Color.DarkGray
        c.ForeColor = System.Drawing.Color.Gray
        ToolTip1.SetToolTip(c, "")
    End Sub

    ''' <summary>
    ''' Validates the controls rather than _processo, so unsaved edits are checked. All errors are
    ''' joined with new lines into a single message. Example: Não ticked, no approval date, and a
    ''' homologation date filled in yields both messages.
    ''' </summary>
    Public Function CanSave() As DL54_MenuAlunoCanSaveResult Implements IDL54_MenuAlunoControl.CanSave
        Dim res As DL54_MenuAlunoCanSaveResult
        Dim errors = New List(Of String)()

        If chkAprovadoEE_Sim.Checked OrElse chkAprovadoEE_Nao.Checked Then
            ' Validação da data de aprovação
            If lblDataAprovacao.Text = EMPTY_DATE_STRING Then
                errors.Add("É necessário preencher a data do parecer do encarregado de educação.")
            End If
        End If

        If Not chkAprovadoEE_Sim.Checked Then
            ' Enquanto não existir parecer não pode ser homologado
            If TemHomologacao() Then
                errors.Add("Enquanto não existir parecer favorável do encarregado de educação não pode preencher a data de homologação.")
            End If
        End If

        If errors.Any() Then
            res = DL54_MenuAlunoCanSaveResult.NotValidResult(String.Join(Environment.NewLine, errors.ToArray()))
        Else
            res = DL54_MenuAlunoCanSaveResult.ValidResult()
        End If

        Return res
    End Function


    Public Sub SetDataToSave() Implements IDL54_MenuAlunoControl.SetDataToSave
        If chkAprovadoEE_Sim.Checked OrElse chkAprovadoEE_Nao.Checked Then
            ' Tri-state result: True when Sim is ticked, False when Não is ticked, Nothing when
            ' neither is ticked.
            _processo.RTPAprovadoPorEE = chkAprovadoEE_Sim.Checked
        Else
            _processo.RTPAprovadoPorEE = Nothing
        End If

        ' The approval date is kept only alongside a decision; without one it is cleared in both
        ' the model and the label.
        If _processo.RTPAprovadoPorEE.HasValue Then
            _processo.RTPAprovadoPorEEData = UtilService.CDateMinhaNullable(lblDataAprovacao.Text)
        Else
            _processo.RTPAprovadoPorEEData = Nothing
            lblDataAprovacao.Text = EMPTY_DATE_STRING
        End If

        _processo.Homologacao = UtilService.CDateMinhaNullable(lblDataHomologacao.Text)

        ' Se estiver homologado e estiver na checkbox para publicar então publica
        _processo.RTP_Publicado = chkPublicarRTP.Checked AndAlso _processo.Homologacao.HasValue
        _processo.PEI_Publicado = chkPublicarPEI.Checked AndAlso _processo.Homologacao.HasValue
        _processo.PIT_Publicado = chkPublicarPIT.Checked AndAlso _processo.Homologacao.HasValue

        ' PARCHE: Como o publicar podido ter sido alterado, e como eu estou a gravar agora, atualizo diretamente o processo ativo
        If _processo.Ativo AndAlso _processo.Sinalizacao.ProcessoAtivo IsNot Nothing Then
            _processo.Sinalizacao.ProcessoAtivo.RTP_Publicado = _processo.RTP_Publicado
            _processo.Sinalizacao.ProcessoAtivo.PEI_Publicado = _processo.PEI_Publicado
            _processo.Sinalizacao.ProcessoAtivo.PIT_Publicado = _processo.PIT_Publicado

            _processo.Sinalizacao.ProcessoAtivo.Homologacao = _processo.Homologacao
        End If
    End Sub

    Private Sub CheckBloquearComAprovacaoEE(aprovado As Boolean)
        ' The label must be enabled or disabled first, because lblData_Click ignores disabled
        ' labels.
        lblDataHomologacao.Enabled = aprovado

        ' Tem que verificar as 2 situações porque quando alterar o aprovado tem também de verificar a data de homologação
        CheckEstadoPublicacoes()
    End Sub

    Private Sub ToggleAprovadoEE()
        ' A homologation date without Sim approval is removed. The warning quotes the old date, so
        ' the message is built before the label is cleared; the publication ticks are then
        ' dropped.
        If TemHomologacao() AndAlso Not chkAprovadoEE_Sim.Checked Then
            MyMsg.W("A data de homologação ({0}) foi removida por não existir aprovação do encarregado de educação.".FormatWith(lblDataHomologacao.Text))
            lblDataHomologacao.Text = EMPTY_DATE_STRING
            SetPublicacoesFalse()
        End If

        CheckBloquearComAprovacaoEE(chkAprovadoEE_Sim.Checked)
    End Sub

    Private Function TemHomologacao() As Boolean
        Return lblDataHomologacao.Text <> EMPTY_DATE_STRING
    End Function

#Region "Datas"

    Private Sub lblData_Click(sender As Object, e As EventArgs) Handles lblDataAprovacao.Click, lblDataHomologacao.Click
        Dim l = DirectCast(sender, Label)
        ' This check is what blocks editing the homologation date while approval is missing, since
        ' the label stays subscribed whenever the control is editable.
        If Not l.Enabled Then Return

        MyMsg.Date(False, l.Text, Sub(x) SetDataToLabel(x, l))
    End Sub

    Private Sub SetDataToLabel(data As String, lbl As Label)
        ' A blank or whitespace result from the date dialog restores the placeholder. Publication
        ' availability is then recomputed, and the owner is notified that the data is dirty.
        lbl.Text = If(String.IsNullOrWhiteSpace(data), EMPTY_DATE_STRING, data)
        CheckEstadoPublicacoes()
        RaiseDirtyChanged()
    End Sub


#End Region

    Private Sub chkAprovadoEE_Nao_CheckedChanged(sender As Object, e As EventArgs) Handles chkAprovadoEE_Nao.CheckedChanged
        If chkAprovadoEE_Nao.Checked Then
            ' Unticking Sim fires Sim's own handler first. Example: Sim ticked with a homologation
            ' date, then the user ticks Não. Sim's handler runs ToggleAprovadoEE, which warns and
            ' clears the date; the second ToggleAprovadoEE here finds no date and only refreshes
            ' the lock state.
            chkAprovadoEE_Sim.Checked = False
        End If
        ToggleAprovadoEE()
    End Sub


    Private Sub chkAprovadoEE_Sim_CheckedChanged(sender As Object, e As EventArgs) Handles chkAprovadoEE_Sim.CheckedChanged
        If chkAprovadoEE_Sim.Checked Then
            ' Mirrors the Não handler, so at most one of the two boxes stays ticked.
            chkAprovadoEE_Nao.Checked = False
        End If
        ToggleAprovadoEE()
    End Sub

    Private Sub RaiseDirtyChanged()
        If Me.OnDirtyChanged IsNot Nothing Then Me.OnDirtyChanged.Invoke()
    End Sub

    Private Sub CheckEstadoPublicacoes()
        Dim hasHomologacao = TemHomologacao()
        chkPublicarRTP.Enabled = hasHomologacao
        ' RTP publication needs only a homologation date; PEI and PIT also need the process to
        ' have that plan.
        chkPublicarPEI.Enabled = hasHomologacao AndAlso _processo.TemPEI
        chkPublicarPIT.Enabled = hasHomologacao AndAlso _processo.TemPIT
        ' Se não tem homolocação retira o tick dos publicados
        If Not hasHomologacao Then SetPublicacoesFalse()
    End Sub

    Private Sub SetPublicacoesFalse()
        chkPublicarRTP.Checked = False
        chkPublicarPEI.Checked = False
        chkPublicarPIT.Checked = False
    End Sub

End Class
