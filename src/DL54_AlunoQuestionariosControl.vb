' A user control that shows one questionnaire for a student's process, chosen by Tipo as RTP, PEI
' or PIT. It shows it either as an editable viewer or as a panel that offers to create it or
' explains why it is hidden. The host calls Populate with the process, and Init then uses
' CheckAndSetMostraQuestionario to decide what is visible before FillQuestionarioViewer adds the
' extra sections and the elaboration date. Edits are reported through OnDirtyChanged, and
' SetDataToSave copies answers, date and section contents back into the process held in _processo.
' Creating a missing questionnaire goes through btnAdd, which links the report, asks the host to
' reload and runs Init again.
Imports Gizmox.WebGUI.Forms
Imports EnsinoBasico
Imports EnsinoBasico.CustomValidations
Imports System.Drawing
Imports InovarServices.GLOBAL_
Imports InovarServices
Imports System.Linq
Imports InovarDal.QuestionariosCommonObjects
Imports InovarMais.Core
Imports InovarDal.IdentOrmModel
Imports InovarServices.DALDTOs

''' <summary>
''' Tipo must be set before Populate, because the button caption, Init, the PIT stages section and
''' SetDataToSave all branch on it.
''' </summary>
Public Class DL54_AlunoQuestionariosControl
    Inherits InovarMais.Core.Web.UserControlBase
    Implements DL54_MenuAluno.IDL54_MenuAlunoControl

#Region "PROPERTIES"

    Public Property IsReadOnly As Boolean Implements DL54_MenuAluno.IDL54_MenuAlunoControl.IsReadOnly
    Public Property User As DL54_MenuAluno.DL54_MenuAlunoUser Implements DL54_MenuAluno.IDL54_MenuAlunoControl.User
    Public Property OnDirtyChanged As System.Action Implements DL54_MenuAluno.IDL54_MenuAlunoControl.OnDirtyChanged
    ''' <summary>
    ''' Created with a default instance, so it exists even if the host never assigns one.
    ''' </summary>
    Public Property DirtyWarning As New WarningOnDirty Implements DL54_MenuAluno.IDL54_MenuAlunoControl.DirtyWarning
    Public Property OnShouldReload As System.Action Implements DL54_MenuAluno.IDL54_MenuAlunoControl.OnShouldReload
    Public Property Viewer As QQuestionarioViewer
    Public Property Tipo As InovarDal.IdentOrmModel.DL54_TipoQuestionario
#End Region
    ''' <summary>
    ''' Placeholder shown when there is no date; it is also the fallback when the saved Data is
    ''' converted, and what a blank pick from the date dialog turns back into.
    ''' </summary>
    Private Const EMPTY_DATE_STRING As String = "__-__-____"
    Private Const INFO_MEDIDAS As String = "As medidas aplicadas não contemplam este item"
#Region "FIELDS"
    ''' <summary>
    ''' Replaced on each Populate; SetDataToSave writes the edited answers into this same object.
    ''' </summary>
    Private _processo As DL54_ProcessoCompleto
    Private _userQuestionarios As QUtilizador
    Private _ctrResponsaveis As DL54_Responsaveis
    Private _ctrEstagios As DL54_Estagios
    ''' <summary>
    ''' The date label and its panel are built once and reused; each fill adds the panel again as
    ''' the "Data da elaboração" section.
    ''' </summary>
    Private _lblData As Label
    Private _pnlData As Panel

    Private _ctrUserEducEspecial As DL54_UserEducEspecial
#End Region

#Region "METHODS"
    Public Sub Populate(processo As DL54_ProcessoCompleto) Implements DL54_MenuAluno.IDL54_MenuAlunoControl.Populate
        Me.DirtyWarning.RemoveControlToHandlerWhenDirty(Me.btnAdd)
        Me.btnAdd.Text = "Criar " & Me.Tipo.ToString
        _processo = processo

        ' The flag is ORed with its previous value, so once an instance becomes read-only, a later
        ' Populate cannot make it editable again.
        IsReadOnly = IsReadOnly OrElse processo.IsProcessoEncerrado() OrElse Not Me.User.IsAdminOuEMAEIOuDT(processo.Sinalizacao.DadosTurma)
        Me._userQuestionarios = New QUtilizador(Me.User.IdUser, Me.User.Nome)

        ' Only the first Populate builds the date label and attaches its Click handler, so the
        ' handler is never attached twice; OnDisposed detaches it.
        If _pnlData Is Nothing Then
            Me._lblData = New Gizmox.WebGUI.Forms.Label()

            _lblData.BackColor = Color.White
            _lblData.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(Color.DarkGray)
            _lblData.BorderStyle = BorderStyle.Fixed3D
            _lblData.Cursor = Cursors.Hand
            _lblData.CustomTemplate = "TemporarioMaskedTextBox"
            _lblData.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            _lblData.ForeColor = Color.FromArgb(40, 81, 122)
            _lblData.Size = New Size(81, 21)
            _lblData.TabIndex = 12
            _lblData.Text = EMPTY_DATE_STRING
            _lblData.TextAlign = ContentAlignment.MiddleCenter

            _lblData.Location = New Point(10, 5)
            AddHandler _lblData.Click, AddressOf lblData_Click

            _pnlData = New Gizmox.WebGUI.Forms.Panel
            _pnlData.Height = 30

            _pnlData.Controls.Add(Me._lblData)
        End If

        Me.Init()
    End Sub

    Private Sub Init()
        ' Each branch returns early when the questionnaire should not be shown, leaving the add or
        ' info panel visible. RTP gets the responsibles and special education sections, PIT gets
        ' responsibles plus stages, and PEI gets only the date.
        If Tipo = DL54_TipoQuestionario.RTP Then
            If Not CheckAndSetMostraQuestionario(_processo.EstadoMedidas.RTP, _processo.TemRTP, Not _processo.IsHomologadoPeloDiretor()) Then
                Return
            End If
            Dim quest = DL54_QuestionarioService.GetQuestionarioRTP(_processo)
            FillQuestionarioViewer(quest, _processo.RTP, IsReadOnly, True, "Responsáveis pela implementação das medidas", _processo.ResponsaveisImplementacaoMedidas, True)
        ElseIf Tipo = DL54_TipoQuestionario.PEI Then
            If Not CheckAndSetMostraQuestionario(_processo.EstadoMedidas.PEI, _processo.TemPEI, Not _processo.IsHomologadoPeloDiretor()) Then
                Return
            End If
            Dim quest = DL54_QuestionarioService.GetQuestionarioPEI(_processo)
            FillQuestionarioViewer(quest, _processo.PEI, IsReadOnly)
        ElseIf Tipo = DL54_TipoQuestionario.PIT Then
            If Not CheckAndSetMostraQuestionario(_processo.EstadoMedidas.PIT, _processo.TemPIT, Not _processo.IsHomologadoPeloDiretor()) Then
                Return
            End If
            Dim quest = DL54_QuestionarioService.GetQuestionarioPIT(_processo, False)
            FillQuestionarioViewer(quest, _processo.PIT, IsReadOnly, True, "Responsáveis pela elaboração do PIT", _processo.ResponsaveisPIT, False)
        End If

        ' Reached only after one of the three branches filled the viewer, or when Tipo matches
        ' none of them.
        Me.ForceApplyCustomTemplate()
    End Sub
    Private Sub lblData_Click(sender As Object, e As EventArgs)
        Dim lbl = CType(sender, Label)
        ' In read-only mode the fill disables the label, so the date picker does not open.
        If lbl.Enabled Then
            MyMsg.Date(False, lbl.Text, Sub(x) SetDataToLabel(x, lbl))
        End If
    End Sub
    Private Sub SetDataToLabel(data As String, lbl As Label)
        ' A blank result restores the placeholder; OnDirtyChanged fires even when the picked date
        ' equals the old one.
        lbl.Text = If(String.IsNullOrWhiteSpace(data), EMPTY_DATE_STRING, data)
        If OnDirtyChanged IsNot Nothing Then
            OnDirtyChanged.Invoke()
        End If
    End Sub

    Public Sub FillQuestionarioViewer(questionario As InovarDal.QuestionariosCommonObjects.QQuestionario, questionarioRespostas As InovarDal.IdentOrmModel.DL54_QuestionarioRespostas, isReadonly As Boolean, comSeccaoResponsaveis As Boolean, nomeSeccao As String, resps As List(Of DTOElemento), comSeccaoEducEspecial As Boolean)
        ' When CheckAndSetMostraQuestionario has shown the add or info panel, there is no
        ' questionnaire to fill.
        If pnlAdd.Visible OrElse pnlInfo.Visible Then
            Exit Sub
        End If

        ' The viewer is created and docked once; later fills repopulate the same instance.
        If Viewer Is Nothing Then
            Me.Viewer = New QQuestionarioViewer
            Me.Viewer.Dock = DockStyle.Fill
            Me.Viewer.ShowExpandOnTextBoxes = True
            Me.pnlQuestionario.Controls.Add(Viewer)
        End If
        Me.pnlQuestionario.Visible = True

        ' Warnings are switched off while saved answers load, so loading does not count as an
        ' edit; the viewer is registered for dirty tracking only afterwards.
        DirtyWarning.SetWarningsToEnableTo(False)
        Viewer.PopulateForm(questionario, questionarioRespostas, isReadonly)
        DirtyWarning.SetWarningsToEnableTo(True)
        DirtyWarning.AddControlsToHandlerWhenDirty(Viewer)

        ' The stages section depends on Tipo and not on any parameter, so only PIT gets it.
        If Tipo = DL54_TipoQuestionario.PIT Then
            If _ctrEstagios Is Nothing Then
                _ctrEstagios = New DL54_Estagios
            End If
            _ctrEstagios.Margin = New Forms.Padding(4, 0, 4, 0)
            Me._ctrEstagios.Populate(isReadonly, _processo.Estagios, OnDirtyChanged)

            ' Custom sections are added in this order: stages, responsibles, special education
            ' teacher, then date.
            Me.Viewer.AddCustomSeccao(DefaultQuestionarioPIT.SeccaoEstagios.NomeSeccao, {Me._ctrEstagios}.ToList)
        End If


        If comSeccaoResponsaveis Then
            If _ctrResponsaveis Is Nothing Then
                _ctrResponsaveis = New DL54_Responsaveis
            End If

            _ctrResponsaveis.Margin = New Forms.Padding(4, 0, 4, 0)

            With _processo.Sinalizacao
                ' The candidate responsibles come from the signalling's enrolment and class; resps
                ' holds the ones already chosen.
                _ctrResponsaveis.Populate(.IdMatricula, .DadosTurma.IdTurma, .DadosTurma.Aplicacao, isReadonly, resps, OnDirtyChanged)
            End With

            Me.Viewer.AddCustomSeccao(nomeSeccao, {Me._ctrResponsaveis}.ToList)
        End If

        If comSeccaoEducEspecial Then
            If _ctrUserEducEspecial Is Nothing Then
                _ctrUserEducEspecial = New DL54_UserEducEspecial
            End If
            _ctrUserEducEspecial.Margin = New Forms.Padding(4, 0, 4, 0)
            Me._ctrUserEducEspecial.Populate(_processo.IdUtilizadorEducacaoEspecial, isReadonly, OnDirtyChanged)

            Me.Viewer.AddCustomSeccao("Docente de educação especial", {Me._ctrUserEducEspecial}.ToList)
        End If

        ' Shows the saved date, or the placeholder when Data has no value.
        Me._lblData.Text = Utils.CDateToStr(questionarioRespostas.Data, EMPTY_DATE_STRING)
        Me._lblData.Enabled = Not isReadonly

        Me.Viewer.AddCustomSeccao("Data da elaboração", {Me._pnlData}.ToList)

        'adicionar onchange às caixas de texto
        For Each txt As TextBoxWithPopup In Me.Viewer.GetControlsOfType(GetType(TextBoxWithPopup))
            txt.OnTextChangedAction = OnDirtyChanged
        Next
    End Sub
    ''' <summary>
    ''' Short overload used for PEI: no responsibles section, no special education section, and an
    ''' empty responsibles list.
    ''' </summary>
    Public Sub FillQuestionarioViewer(questionario As InovarDal.QuestionariosCommonObjects.QQuestionario, questionarioRespostas As InovarDal.IdentOrmModel.DL54_QuestionarioRespostas, isReadonly As Boolean)
        FillQuestionarioViewer(questionario, questionarioRespostas, isReadonly, False, "", New List(Of DTOElemento), False)
    End Sub

    ''' <summary>
    ''' Returns True only when the measures require this questionnaire and it already exists.
    ''' Otherwise exactly one panel is shown: for example, required but missing on an open process
    ''' shows pnlAdd, and not required on an open process shows INFO_MEDIDAS.
    ''' </summary>
    Private Function CheckAndSetMostraQuestionario(deviaTerQuestionario As Boolean, temQuestionario As Boolean, podeEliminar As Boolean) As Boolean
        ' All three panels are hidden first, so the outcome below leaves at most one of them
        ' visible.
        Me.pnlAdd.Visible = False
        Me.pnlInfo.Visible = False
        Me.pnlQuestionario.Visible = False

        If deviaTerQuestionario AndAlso temQuestionario <> False Then
            Return True
        End If

        ' A closed process always gets the info message, even when the questionnaire is required,
        ' so nothing can be created on it.
        If _processo.IsProcessoEncerrado() Then
            lblInfo.Text = If(_processo.IsHomologadoPeloDiretor(), "Este processo já foi homologado.", "Este processo já teve parecer do encarregado de educação.")
            Me.pnlInfo.Visible = True
        ElseIf deviaTerQuestionario Then
            Me.pnlAdd.Visible = True
        Else
            lblInfo.Text = INFO_MEDIDAS
            Me.pnlInfo.Visible = True
        End If

        Return False
    End Function

    Public Function CanSave() As DL54_MenuAluno.DL54_MenuAlunoCanSaveResult Implements DL54_MenuAluno.IDL54_MenuAlunoControl.CanSave
        ' This control adds no validation of its own, so saving is always allowed.
        Return DL54_MenuAluno.DL54_MenuAlunoCanSaveResult.ValidResult()
    End Function

    Public Sub SetDataToSave() Implements DL54_MenuAluno.IDL54_MenuAlunoControl.SetDataToSave
        ' Viewer stays Nothing when the questionnaire was never shown, so there is nothing to
        ' copy.
        If Me.Viewer Is Nothing Then
            Exit Sub
        End If
        Dim listPerguntas = Me.Viewer.GetPerguntas2()
        ' Only the questionnaire matching Tipo is updated, and only when the process has it
        ' loaded.
        If Me.Tipo = DL54_TipoQuestionario.RTP AndAlso Me._processo.RTP IsNot Nothing Then
            Me._processo.RTP.ApplyQuestionario(listPerguntas, Me._userQuestionarios)
            ' The date is parsed back from the label text.
            Me._processo.RTP.Data = _lblData.Text.CDateMinhaNullable
            ' Section controls exist only if a fill created them. The same responsibles control
            ' feeds ResponsaveisImplementacaoMedidas for RTP and ResponsaveisPIT for PIT.
            If _ctrResponsaveis IsNot Nothing Then
                _processo.ResponsaveisImplementacaoMedidas = _ctrResponsaveis.GetResponsaveis()
            End If
            If _ctrUserEducEspecial IsNot Nothing Then
                _processo.IdUtilizadorEducacaoEspecial = _ctrUserEducEspecial.GetIdUtilizadorEducacaoEspecial()
            End If
        ElseIf Me.Tipo = DL54_TipoQuestionario.PEI AndAlso Me._processo.PEI IsNot Nothing Then
            Me._processo.PEI.ApplyQuestionario(listPerguntas, Me._userQuestionarios)
            Me._processo.PEI.Data = _lblData.Text.CDateMinhaNullable
        ElseIf Me.Tipo = DL54_TipoQuestionario.PIT AndAlso Me._processo.PIT IsNot Nothing Then
            Me._processo.PIT.ApplyQuestionario(listPerguntas, Me._userQuestionarios)
            Me._processo.PIT.Data = _lblData.Text.CDateMinhaNullable
            If _ctrResponsaveis IsNot Nothing Then
                _processo.ResponsaveisPIT = _ctrResponsaveis.GetResponsaveis()
            End If
            If _ctrEstagios IsNot Nothing Then
                _processo.Estagios = _ctrEstagios.GetEstagios()
            End If
        End If
    End Sub

    Friend Sub ForceApplyCustomTemplate()
        ' Requires Viewer to have been created by a fill.
        Me.Viewer.ForceApplyCustomTemplate(True)
        Me.Viewer.RemoveBoldFromLabels()
    End Sub

#End Region

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Unsaved edits block creation; otherwise a yes/no prompt runs AssociarRelatorio only on
        ' confirmation.
        If Not CheckShouldSaveFirst() Then
            MyMsg.YN(String.Format("Criar {0} para as medidas sinalizadas?", Me.Tipo.ToString), AddressOf AssociarRelatorio)
        End If
    End Sub

    Private Sub AssociarRelatorio()
        ' After the report is linked, the local Tem flag is set so that Init's check passes and
        ' the viewer is filled without waiting for reloaded data.
        DL54_Service.AssociarReport(_processo.Id, Me.Tipo, Me.User.Nome, Me.User.IP)
        If Me.Tipo = DL54_TipoQuestionario.RTP Then
            Me._processo.TemRTP = True
        ElseIf Me.Tipo = DL54_TipoQuestionario.PEI Then
            Me._processo.TemPEI = True
        ElseIf Me.Tipo = DL54_TipoQuestionario.PIT Then
            Me._processo.TemPIT = True
        End If
        If OnShouldReload IsNot Nothing Then
            OnShouldReload.Invoke()
        End If
        Me.Init()
    End Sub

    Private Function CheckShouldSaveFirst() As Boolean
        If Me.DirtyWarning IsNot Nothing AndAlso Me.DirtyWarning.IsInEditMode Then
            MyMsg.W("Para efetuar esta operação deve primeiro gravar as alterações pendentes.")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Detaches the Click handler that Populate attached to the date label.
    ''' </summary>
    Private Sub OnDisposed() Handles Me.Disposed
        If _lblData IsNot Nothing Then
            RemoveHandler _lblData.Click, AddressOf lblData_Click
        End If
    End Sub

End Class
