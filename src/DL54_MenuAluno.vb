' Shows a student's DL54 process as tabs, chooses from the user's roles which tabs, buttons and
' reports appear and whether editing is allowed, and coordinates saving across the tab controls.
' Populate must run first: it stores the signal and user, builds the tabs, and then Init loads the
' active process. InitProcesso gives each child implementing IDL54_MenuAlunoControl the user, the
' read-only flag, the shared dirty tracker and callbacks, and then populates it. Save asks every
' child CanSave, then has them write into the shared process, which DL54_Service persists. Pending
' changes block tab switches, revision changes and the extra dialogs until they are saved.
Imports Gizmox.WebGUI.Forms
Imports DL54.UI.DL54_MenuAluno

Public Class DL54_MenuAluno : Inherits InovarMais.Core.Web.UserControlBase

    ''' <summary>
    ''' Validation result that can be valid and still ask the user to confirm. Save collects such
    ''' results and asks about them together before saving.
    ''' </summary>
    Public Class DL54_MenuAlunoCanSaveResult : Inherits InovarServices.ValidationResult

        Public Property NeedsUserConfirmation As Boolean
        Public Property NeedsUserConfirmationMessage As String

        Public Sub New(valid As Boolean, msg As String)
            MyBase.New(valid, msg)
        End Sub

        Public Shared Function FromResult(res As InovarServices.ValidationResult) As DL54_MenuAlunoCanSaveResult
            Return New DL54_MenuAlunoCanSaveResult(res.IsValid, res.Message)
        End Function

        Public Shared Function ValidResult() As DL54_MenuAlunoCanSaveResult
            Return New DL54_MenuAlunoCanSaveResult(True, String.Empty)
        End Function

        ''' <summary>
        ''' IsValid is True here. Save treats a valid result with NeedsUserConfirmation set as a
        ''' confirmation and not as an error.
        ''' </summary>
        Public Shared Function ValidResult(needsUserConfirm As Boolean, needsUserConfirmMsg As String) As DL54_MenuAlunoCanSaveResult
            Return New DL54_MenuAlunoCanSaveResult(True, String.Empty) With {
                .NeedsUserConfirmation = needsUserConfirm,
                .NeedsUserConfirmationMessage = needsUserConfirmMsg
            }
        End Function

        Public Shared Function NotValidResult(msg As String) As DL54_MenuAlunoCanSaveResult
            Return New DL54_MenuAlunoCanSaveResult(False, msg)
        End Function

        ''' <summary>
        ''' Joins several errors into one message, one per line. For example ("A","B") gives "A", a
        ''' newline, then "B".
        ''' </summary>
        Public Shared Function NotValidResult(ParamArray erros As String()) As DL54_MenuAlunoCanSaveResult
            Return New DL54_MenuAlunoCanSaveResult(False, String.Join(Environment.NewLine, erros))
        End Function

    End Class

    ''' <summary>
    ''' Contract for tab controls. InitProcesso sets the properties before calling Populate. Save
    ''' calls CanSave on every child and calls SetDataToSave only when no child is invalid.
    ''' </summary>
    Public Interface IDL54_MenuAlunoControl
        Property User As DL54_MenuAlunoUser
        Property IsReadOnly As Boolean
        Property DirtyWarning As EnsinoBasico.WarningOnDirty
        ''' <summary>
        ''' InitProcesso wires this to OnMenusDirtyChanged, which puts the whole menu into edit
        ''' mode. OnShouldReload is wired to Init.
        ''' </summary>
        Property OnDirtyChanged As Action
        Property OnShouldReload As Action

        Sub Populate(processo As DL54_ProcessoCompleto)
        Function CanSave() As DL54_MenuAlunoCanSaveResult
        Sub SetDataToSave()
    End Interface

    ''' <summary>
    ''' Role flags of the current user, plus the classes they direct per application; the permission
    ''' checks below are built from these.
    ''' </summary>
    Public Class DL54_MenuAlunoUser
        Public Property IsInovar As Boolean
        Public Property IdProfessor As Integer
        Public Property IsProfessor As Boolean
        Public Property IsAdmin As Boolean
        Public Property IsEnsinoEspecial As Boolean
        Public Property IsEquipaEMAEI As Boolean
        Public Property IsCoordenadorEMAEI As Boolean
        Public Property Nome As String
        Public Property IdUser As Integer
        Public Property IP As String

        ''' <summary>
        ''' Per application, the ids of the classes the user directs. The second dictionary lists
        ''' directed classes where that director does not get EMAEI rights.
        ''' </summary>
        Public Property IdsTurmaDiretorTurma As New Dictionary(Of InovarMais.Core.Shared.AppItem, HashSet(Of Integer))
        Public Property IdsTurmaDiretorTurmaNaoEMAEI As New Dictionary(Of InovarMais.Core.Shared.AppItem, HashSet(Of Integer))

        ''' <summary>
        ''' Matches on professor id or on user id, but each side counts only when the signal's id is
        ''' positive. So proposer ids of 0 never match a user whose ids are also 0.
        ''' </summary>
        Public Function IsProfessorProposta(al As DL54_Sinalizacao) As Boolean
            Return (al.IdProfessorProposta > 0 AndAlso IdProfessor = al.IdProfessorProposta) OrElse (al.IdUtilizadorProposta > 0 AndAlso IdUser = al.IdUtilizadorProposta)
        End Function

        ''' <summary>
        ''' A missing process, or one with no special education user set, gives False.
        ''' </summary>
        Public Function IsEnsinoEspecialDoProcesso(processo As DL54_ProcessoSimples) As Boolean
            If processo Is Nothing OrElse processo.IdUtilizadorEducacaoEspecial.HasValue = False Then
                Return False
            Else
                Return IdUser = processo.IdUtilizadorEducacaoEspecial.Value
            End If
        End Function

        Public Function IsAdminOuEMAEI() As Boolean
            Return IsAdmin OrElse IsEMAEI()
        End Function

        ''' <summary>
        ''' Being director of the class counts only when that class is not excluded in
        ''' IdsTurmaDiretorTurmaNaoEMAEI.
        ''' </summary>
        Public Function IsAdminOuEMAEIOuDT(dadosTurma As DL54_Turma) As Boolean
            Return IsAdminOuEMAEI() OrElse (IsDT(dadosTurma) AndAlso DTPodeEMAEI(dadosTurma))
        End Function

        Public Function IsEMAEI() As Boolean
            Return IsEquipaEMAEI OrElse IsCoordenadorEMAEI
        End Function

        Public Function IsAdminOuCoordenadorEMAEI() As Boolean
            Return IsAdmin OrElse IsCoordenadorEMAEI
        End Function

        Public Function CanAddRevisoes(dadosTurma As DL54_Turma) As Boolean
            Return IsAdminOuEMAEIOuDT(dadosTurma)
        End Function

        Public Function CanDeleteRevisoes() As Boolean
            Return IsAdminOuCoordenadorEMAEI()
        End Function

        Public Function CanReadLogsGerais() As Boolean
            Return IsAdminOuEMAEI() OrElse TemDirecoesTurmaEMAEI()
        End Function

        Public Function CanReadLogs(dadosTurma As DL54_Turma) As Boolean
            Return IsAdminOuEMAEIOuDT(dadosTurma)
        End Function

        ''' <summary>
        ''' dadosTurma is dereferenced, so it must not be Nothing.
        ''' </summary>
        Public Function IsDT(dadosTurma As DL54_Turma) As Boolean
            Return IsDT(dadosTurma.Aplicacao, dadosTurma.IdTurma)
        End Function

        Public Function IsDT(aplicacao As InovarMais.Core.Shared.AppItem, idTurma As Integer) As Boolean
            ' The ContainsKey check comes first so that Item is never read for an application the
            ' user directs no class in.
            Return IdsTurmaDiretorTurma.ContainsKey(aplicacao) AndAlso IdsTurmaDiretorTurma.Item(aplicacao).Contains(idTurma)
        End Function

        ''' <summary>
        ''' True when at least one directed class, in any application, is not excluded from EMAEI
        ''' rights. Used to allow the general logs.
        ''' </summary>
        Public Function TemDirecoesTurmaEMAEI() As Boolean
            Return IdsTurmaDiretorTurma.Any(Function(x) x.Value.Any(Function(z) DTPodeEMAEI(x.Key, z)))
        End Function

        Public Function IsDTAndEMAEI(dadosTurma As DL54_Turma) As Boolean
            Return (IsDT(dadosTurma.Aplicacao, dadosTurma.IdTurma) AndAlso DTPodeEMAEI(dadosTurma))
        End Function

        Public Function DTPodeEMAEI(dadosTurma As DL54_Turma) As Boolean
            Return DTPodeEMAEI(dadosTurma.Aplicacao, dadosTurma.IdTurma)
        End Function

        ''' <summary>
        ''' Allowed by default. With exclusions {EB1:{5}}, (EB1,5) gives False, (EB1,6) gives True,
        ''' and any other application gives True.
        ''' </summary>
        Public Function DTPodeEMAEI(aplicacao As InovarMais.Core.Shared.AppItem, idTurma As Integer) As Boolean
            Return Not IdsTurmaDiretorTurmaNaoEMAEI.ContainsKey(aplicacao) OrElse Not IdsTurmaDiretorTurmaNaoEMAEI.Item(aplicacao).Contains(idTurma)
        End Function
    End Class

    ''' <summary>
    ''' Tab title to control. Insertion order gives tab order, and entries may be no-permission
    ''' labels that don't implement IDL54_MenuAlunoControl.
    ''' </summary>
    Private _controls As Dictionary(Of String, Control)

    Private _sinalizacao As DL54_Sinalizacao
    Private _processo As DL54_ProcessoCompleto
    Private _user As New DL54_MenuAlunoUser
    Private _revisoes As New List(Of DL54_RevisaoProcesso)
    Private dirtyWarning As New EnsinoBasico.WarningOnDirty

    ''' <summary>
    ''' Set in InitProcesso; it drives btnSave, the children's IsReadOnly, dirty tracking and
    ''' IsInEditMode.
    ''' </summary>
    Private _isReadOnly As Boolean = False
    Private _showRelatorios As Boolean = False
    Private _userTemPermissaoVerControls As Boolean? = Nothing

    ''' <summary>
    ''' The tab-change handler is detached while pages are cleared and re-added, so rebuilding
    ''' doesn't trigger the unsaved-changes prompt. It is attached again at the end. On a rebuild
    ''' the previous children are disposed first.
    ''' </summary>
    Private Sub BuildControls(mostraRelatorios As Boolean, mostraParecer As Boolean)
        RemoveHandler tabControlMain.SelectedIndexChanging, AddressOf tabControlMain_SelectedIndexChanging

        If _controls IsNot Nothing Then
            EnsinoBasico.UiExtensions.DisposeChildren(Me.tabControlMain)
        End If

        _controls = New Dictionary(Of String, Control)
        ' Measures is the first tab whatever the permissions. ShowSubMedidas and
        ' ShowDatasValidacao depend on finding it.
        _controls("Medidas") = New DL54_AlunoMedidas

        ' With reports allowed but the decision not allowed, RTP/PEI/PIT appear and the decision
        ' tab is left out entirely. Only when neither is allowed do all four titles show the
        ' no-permission label.
        If mostraRelatorios OrElse mostraParecer Then
            If mostraRelatorios Then
                _controls("RTP") = New DL54_AlunoQuestionariosControl With {.Tipo = InovarDal.IdentOrmModel.DL54_TipoQuestionario.RTP}
                _controls("PEI") = New DL54_AlunoQuestionariosControl With {.Tipo = InovarDal.IdentOrmModel.DL54_TipoQuestionario.PEI}
                _controls("PIT") = New DL54_AlunoQuestionariosControl With {.Tipo = InovarDal.IdentOrmModel.DL54_TipoQuestionario.PIT}
            End If

            If mostraParecer Then
                _controls("Parecer e decisão") = New DL54_AlunoDecisao
            End If
        Else
            ' Labels are skipped by ForeachInterfaceInControls, so these tabs are neither
            ' populated nor saved.
            _controls("RTP") = GetNoPermissionsLabel()
            _controls("PEI") = GetNoPermissionsLabel()
            _controls("PIT") = GetNoPermissionsLabel()
            _controls("Parecer e decisão") = GetNoPermissionsLabel()
        End If

        tabControlMain.TabPages.Clear()
        For Each kvp In _controls
            Dim c = kvp.Value
            Dim tab = New TabPage(kvp.Key)

            If c IsNot Nothing Then
                c.Dock = DockStyle.Fill
                tab.Controls.Add(c)
            End If

            tabControlMain.TabPages.Add(tab)
        Next

        AddHandler tabControlMain.SelectedIndexChanging, AddressOf tabControlMain_SelectedIndexChanging
    End Sub

    Private Function GetNoPermissionsLabel() As Label
        Dim lbl = New Label
        lbl.Margin = New Padding(0, 20, 0, 0)
        lbl.Text = "Não tem permissões para consultar este item."
        lbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Return lbl
    End Function

    Public Sub Populate(sinalizacao As DL54_Sinalizacao, user As DL54_MenuAlunoUser)
        Me.dirtyWarning.IsInEditMode = False

        _sinalizacao = sinalizacao
        _user = user

        ' Reports and the decision tab are granted to admin, EMAEI or a director with EMAEI rights
        ' for the class, or to the special education user of the active process.
        Dim isEnsinoEspecialOuAdmin = _user.IsAdminOuEMAEIOuDT(sinalizacao.DadosTurma) OrElse _user.IsEnsinoEspecialDoProcesso(_sinalizacao.ProcessoAtivo)
        _showRelatorios = isEnsinoEspecialOuAdmin

        ' Only when reports weren't already granted, the DL54ConselhoTurmaRTP setting lets a
        ' teacher of this enrolment see RTP/PEI/PIT. The decision tab stays hidden for them.
        If _showRelatorios = False AndAlso EnsinoBasico.ApplicationHelper.GetFromApplication.Config.DL54ConselhoTurmaRTP Then
            _showRelatorios = DL54_Service_PorAplicacao.IsProfessorMatricula(sinalizacao.DadosTurma.Aplicacao, sinalizacao.IdMatricula, _user.IdProfessor)
        End If

        BuildControls(_showRelatorios, isEnsinoEspecialOuAdmin)

        Init()
    End Sub

    Private Sub Init()
        Init(True, False)
    End Sub

    ''' <summary>
    ''' Reloads the active process. If there is none, nothing is changed. After a save, revisions
    ''' are not reloaded, and ignorarBloqueioMedidas is True only right after a revision is added.
    ''' </summary>
    Private Sub Init(loadRevisoes As Boolean, ignorarBloqueioMedidas As Boolean)
        Dim processo = DL54_Service.GetProcessoCompletoAtivo(_sinalizacao)

        If processo IsNot Nothing Then
            processo.IgnorarBloqueioMedidas = ignorarBloqueioMedidas
            InitProcesso(processo)
            btnLogs.Visible = Me._user.CanReadLogs(processo.Sinalizacao.DadosTurma)
            ' Revisions can be added only to a closed process.
            btnAddRevisao.Visible = Me._processo.IsProcessoEncerrado AndAlso Me._user.CanAddRevisoes(Me._sinalizacao.DadosTurma)
            btnDatasValidacao.Visible = Me._user.IsAdminOuEMAEIOuDT(Me._sinalizacao.DadosTurma)

            If loadRevisoes Then
                Me.LoadRevisoes()
            End If
        End If
    End Sub

    Private Sub InitProcesso(processo As DL54_ProcessoCompleto)

        'os controlos individuais podem fazer warning, e nessa altura nao pode haver o custom template

        dirtyWarning.SetWarningsToEnableTo(False)
        dirtyWarning.SetOriginalWarningControlTemplate()

        _processo = processo

        Dim isAdminOuEMAEIOuDT = _user.IsAdminOuEMAEIOuDT(processo.Sinalizacao.DadosTurma)

        ' Read-only when the process is inactive, or when the user is neither admin, EMAEI or
        ' director with EMAEI rights nor the proposer. An active process opened by the teacher who
        ' proposed it is editable.
        _isReadOnly = Not processo.Ativo OrElse (Not isAdminOuEMAEIOuDT AndAlso Not _user.IsProfessorProposta(processo.Sinalizacao))

        ' Properties are assigned before Populate so each child populates with the final read-only
        ' state, user and dirty tracker.
        ForeachInterfaceInControls(Sub(x)
                                       x.IsReadOnly = _isReadOnly
                                       x.User = _user
                                       x.DirtyWarning = Me.dirtyWarning
                                       x.OnDirtyChanged = AddressOf OnMenusDirtyChanged
                                       x.OnShouldReload = AddressOf Init
                                       x.Populate(_processo)
                                   End Sub)

        btnSave.Visible = Not _isReadOnly
        btnSubMedidas.Visible = isAdminOuEMAEIOuDT

        UpdateBtnDeleteRevisaoVisibility()

        ' Edit mode is reset after the children populate, so any dirty notifications raised while
        ' loading don't count as user changes.
        dirtyWarning.IsInEditMode = False

        If Not _isReadOnly Then
            ' The whole menu is watched for changes, except the revision combo, so picking a
            ' revision doesn't mark the process as dirty. Warnings are re-enabled only when the
            ' process is editable.
            dirtyWarning.SetControlsToHandlerWhenDirty({Me})
            dirtyWarning.RemoveControlToHandlerWhenDirty(cmbRevisoes)
            dirtyWarning.SetWarningsToEnableTo(True)
        End If

        SetReports(_showRelatorios)
    End Sub

    ''' <summary>
    ''' Writes the student, enrolment and class of the current process into the session report
    ''' context, then builds the print bar. Three reports are always added, RTP/PEI/PIT reports only
    ''' when allowed, and EB209j only for admin or EMAEI.
    ''' </summary>
    Private Sub SetReports(rtp_pei_pit As Boolean)
        Dim session = EnsinoBasico.SessionHelper.GetFromSession
        session.Report.Matriculas = New Dictionary(Of Integer, Integer)
        session.Report.Matriculas.Add(Me._processo.Sinalizacao.IdMatricula, Me._processo.Sinalizacao.IdAluno)
        session.Report.FK_Aluno = Me._processo.Sinalizacao.IdAluno
        session.Report.FK_Matricula = Me._processo.Sinalizacao.IdMatricula
        session.Report.FK_Turma = Me._processo.Sinalizacao.DadosTurma.IdTurma
        session.Report.AppItemTurma = Me._processo.Sinalizacao.DadosTurma.Aplicacao
        session.SetToSession()

        Dim isEb1 = Me._processo.Sinalizacao.DadosTurma.Aplicacao = InovarMais.Core.Shared.AppItem.EB1

        Dim reports As New List(Of EnsinoBasico.IAmReportButton)({
            New EnsinoBasico.EB209a(isEb1, False),
            New EnsinoBasico.EB209e(Me._processo.Id),
            New EnsinoBasico.EB209i(Me._processo.Id)
        })

        If rtp_pei_pit Then
            reports.AddRange({
                             New EnsinoBasico.EB209f(Me._processo.Id, AddressOf Me.CanPrint_RTP_PEI_PIT),
                             New EnsinoBasico.EB209g(Me._processo.Id, AddressOf Me.CanPrint_RTP_PEI_PIT),
                             New EnsinoBasico.EB209h(Me._processo.Id, AddressOf Me.CanPrint_RTP_PEI_PIT),
                             New EnsinoBasico.EB209L(isEb1, False)
                             })
        End If

        If Me._user.IsAdminOuEMAEI Then
            reports.Add(New EnsinoBasico.EB209j())
        End If

        EnsinoBasico.BarraImpressoesHelper.BuildBarraImpressoes(pnlImpressao, reports)
    End Sub

    ''' <summary>
    ''' Loads a specific revision by id; an id of 0 or less, meaning no selection, is ignored.
    ''' Revisions are not reloaded, so the combo keeps its list.
    ''' </summary>
    Private Sub LoadProcesso(id As Integer)
        If id > 0 Then
            Dim processo = DL54_Service.GetProcessoCompletoById(id, Me._processo.Sinalizacao)
            InitProcesso(processo)
        End If
    End Sub

    ''' <summary>
    ''' Callback for the RTP/PEI/PIT report buttons. It reads _processo when the button is used, so
    ''' after switching revision it reflects that revision. Any other type, or a missing
    ''' questionnaire, gives False with a warning.
    ''' </summary>
    Private Function CanPrint_RTP_PEI_PIT(tipo As Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio) As Boolean
        If Me._processo Is Nothing Then
            Return False
        Else
            Dim res = False

            If tipo = Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio.RTP Then
                res = Me._processo.TemRTP
            ElseIf tipo = Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio.PEI Then
                res = Me._processo.TemPEI
            ElseIf tipo = Relatorios.Alunos.EB209_RTP_PEI_PIT.Relatorio.PIT Then
                res = Me._processo.TemPIT
            End If

            If res = False Then
                EnsinoBasico.MyMsg.W(EnsinoBasico.MyMsg.MyWarnings.DL54_Relatorio_NoRTP_PEI_PIT)
            End If

            Return res
        End If
    End Function

#Region "Save"

    ''' <summary>
    ''' Called by children through OnDirtyChanged.
    ''' </summary>
    Private Sub OnMenusDirtyChanged()
        Me.dirtyWarning.IsInEditMode = True
    End Sub

    Private Sub ForeachInterfaceInControls(action As Action(Of IDL54_MenuAlunoControl))
        For Each c In _controls.Values
            If c IsNot Nothing AndAlso TypeOf c Is IDL54_MenuAlunoControl Then
                action.Invoke(c)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Exact type match, so subclasses are not found. Returns Nothing when absent.
    ''' </summary>
    Private Function GetControlByTypeInControls(Of T As Control)() As T
        Dim controls = Me._controls.Values
        Return controls.FirstOrDefault(Function(x) x IsNot Nothing AndAlso x.GetType Is GetType(T))
    End Function

    ''' <summary>
    ''' True when there are no pending changes.
    ''' </summary>
    Friend Function ClearIsInEditMode() As Boolean
        Return Not Me.dirtyWarning.IsInEditMode
    End Function

    ''' <summary>
    ''' A read-only menu never reports edit mode, even if the tracker is dirty.
    ''' </summary>
    Public Function IsInEditMode() As Boolean
        Return Not Me._isReadOnly AndAlso Me.dirtyWarning.IsInEditMode
    End Function

    ''' <summary>
    ''' Returns True only when the save happened right away. False means nothing was pending,
    ''' validation failed, or a confirmation was shown; on Yes, SaveWithoutCheck runs later and then
    ''' calls onOkCallbackAsync. Callers act immediately on True and leave the rest to the callback.
    ''' </summary>
    Friend Function Save(Optional reload As Boolean = True, Optional onOkCallbackAsync As Action = Nothing) As Boolean

        If Me.dirtyWarning.IsInEditMode Then

            Dim invalidos As New List(Of DL54_MenuAlunoCanSaveResult)
            Dim confirmations As New List(Of DL54_MenuAlunoCanSaveResult)

            ForeachInterfaceInControls(Sub(control)
                                           Dim canSave = control.CanSave

                                           If Not canSave.IsValid Then
                                               invalidos.Add(canSave)
                                           ElseIf canSave.NeedsUserConfirmation Then
                                               confirmations.Add(canSave)
                                           End If
                                       End Sub)

            ' Any invalid child blocks the save, even when others need confirmation. All error
            ' messages are shown together.
            If invalidos.Any Then
                EnsinoBasico.MyMsg.W(String.Join(Environment.NewLine, invalidos.Select(Function(x) x.Message).ToArray))
                Return False
            ElseIf confirmations.Any Then
                ShowConfirmation(confirmations, Sub() SaveWithoutCheck(reload, onOkCallbackAsync))
                Return False
            Else
                ' No callback is passed here because callers continue themselves when Save returns
                ' True.
                SaveWithoutCheck(reload)
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Children first copy their edits into the shared _processo, which is then persisted as one
    ''' unit. Edit mode is cleared before the reload so Init starts from a clean state.
    ''' </summary>
    Private Sub SaveWithoutCheck(Optional reload As Boolean = True, Optional onOkCallbackAsync As Action = Nothing)
        ForeachInterfaceInControls(Sub(control) control.SetDataToSave())
        DL54_Service.SaveProcessoCompleto(_processo, _user.Nome, _user.IP, _user.IdUser)

        Me.dirtyWarning.IsInEditMode = False

        If reload Then
            ' Reloads the active process without refreshing the revision list.
            Init(False, False)
        End If

        If onOkCallbackAsync IsNot Nothing Then
            onOkCallbackAsync.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Builds one Yes/No prompt listing every confirmation message, one per line.
    ''' </summary>
    Private Sub ShowConfirmation(confirmations As List(Of DL54_MenuAlunoCanSaveResult), yesCallBack As Action)
        EnsinoBasico.MyMsg.YN(String.Concat("ATENÇÃO: ", Environment.NewLine, String.Join(Environment.NewLine, confirmations.Select(Function(x) x.NeedsUserConfirmationMessage).ToArray), Environment.NewLine, "Prosseguir?"), yesCallBack)
    End Sub

    ''' <summary>
    ''' Skipped in the designer. Makes btnSave the warning control and hooks OnDirtyWarningChanged.
    ''' </summary>
    Private Sub DL54_MenuAluno_Load(sender As Object, e As EventArgs) Handles Me.Load

        If Not DesignMode Then

            Me.dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
            Me.dirtyWarning.SetWarningControl(Me.btnSave, False)
            Me.dirtyWarning.SetExternalActionToDirtyChanged(AddressOf OnDirtyWarningChanged)
        End If
    End Sub

    ''' <summary>
    ''' While changes are pending, revision selection and creation are disabled, since loading
    ''' another process would replace the unsaved one.
    ''' </summary>
    Private Sub OnDirtyWarningChanged()
        pnlRevisoes.Enabled = Not Me.dirtyWarning.IsInEditMode
        btnAddRevisao.Enabled = Not Me.dirtyWarning.IsInEditMode
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' With pending changes the tab switch is cancelled. On Yes, GoToTab saves and switches tabs,
    ''' either at once or from Save's callback after a confirmation.
    ''' </summary>
    Private Sub tabControlMain_SelectedIndexChanging(sender As Object, e As TabControlCancelEventArgs)
        If Me.dirtyWarning.IsInEditMode Then
            e.Cancel = True

            EnsinoBasico.MyMsg.YN("Para prosseguir é necessário gravar as alterações pendentes." & Environment.NewLine &
                                  "Pretende gravar?", Sub()
                                                          GoToTab(e.TabPage)
                                                      End Sub)
        End If
    End Sub

    Private Sub GoToTab(tab As TabPage)
        If Me.Save(True, Sub() Me.tabControlMain.SelectedTab = tab) Then
            Me.tabControlMain.SelectedTab = tab
        End If
    End Sub

#End Region

#Region "Revisões"

    ''' <summary>
    ''' The selection handler is detached while the combo is refilled so filling it doesn't load a
    ''' process. It is re-attached only when the panel is shown.
    ''' </summary>
    Private Sub LoadRevisoes()

        RemoveHandler cmbRevisoes.SelectedValueChanged, AddressOf cmbRevisoes_SelectedValueChanged

        Me.btnDeleteRevisao.Visible = False

        _revisoes = DL54_Service.GetListaRevisoesDaSinalizacao(Me._processo.Sinalizacao.Id)

        ' The panel appears only with more than one revision; a single entry is just the current
        ' process.
        If Me.TemRevisoes = False Then
            pnlRevisoes.Visible = False
        Else
            pnlRevisoes.Visible = True
            UpdateBtnDeleteRevisaoVisibility()
            EnsinoBasico.Gui.FillCombo(cmbRevisoes, _revisoes, "Descricao", "Id")

            AddHandler cmbRevisoes.SelectedValueChanged, AddressOf cmbRevisoes_SelectedValueChanged
        End If
    End Sub

    Private Sub TryAddRevisao()
        Dim msg = "Esta operação cria uma revisão do RTP atual, isto é, cria uma cópia do anterior, para poder ser ajustada, mantendo em histórico o registo anterior."

        If Not _user.CanDeleteRevisoes Then
            msg &= Environment.NewLine & "Depois de criada a revisão, a mesma só poderá ser removida pelo administrador ou Coordenador da equipa EMAEI."
        End If

        msg &= Environment.NewLine & Environment.NewLine & "Pretende prosseguir?"

        EnsinoBasico.MyMsg.YN(msg, Sub() AddRevisao())
    End Sub

    ''' <summary>
    ''' Reinitialises with revisions reloaded and ignorarBloqueioMedidas set, so the new revision's
    ''' measures are not blocked.
    ''' </summary>
    Private Sub AddRevisao()
        DL54_Service.AddRevisao(Me._processo.Sinalizacao.Id, Me._user.Nome, Me._user.IP)
        Init(True, True)
    End Sub

    Private Sub TryDeleteRevisao()
        EnsinoBasico.MyMsg.YN("Atenção: Esta operação é irreversível." & Environment.NewLine & "Tem a certeza que quer eliminar a revisão selecionada?", AddressOf DeleteRevisao)
    End Sub

    ''' <summary>
    ''' The selected id defaults to 0 when nothing is selected, in which case nothing is deleted.
    ''' </summary>
    Private Sub DeleteRevisao()
        Dim idRevisao = EnsinoBasico.UiExtensions.GetValue(Of Integer)(cmbRevisoes, 0)

        If idRevisao > 0 Then
            DL54_Service.DeleteRevisao(Me._processo.Sinalizacao.Id, idRevisao, Me._user.Nome, Me._user.IP)
            Init()
        End If
    End Sub

    ''' <summary>
    ''' Delete needs several revisions, an editable and still open process, and admin or EMAEI
    ''' coordinator rights.
    ''' </summary>
    Private Sub UpdateBtnDeleteRevisaoVisibility()
        btnDeleteRevisao.Visible = TemRevisoes() AndAlso Not _isReadOnly AndAlso Not Me._processo.IsProcessoEncerrado AndAlso _user.CanDeleteRevisoes
    End Sub

    Private Function TemRevisoes() As Boolean
        Return Me._revisoes IsNot Nothing AndAlso Me._revisoes.Count > 1
    End Function

#Region "Events"

    ''' <summary>
    ''' The helper decides whether this change should be skipped; otherwise the chosen revision is
    ''' loaded into the tabs.
    ''' </summary>
    Private Sub cmbRevisoes_SelectedValueChanged(sender As Object, e As EventArgs)
        If EnsinoBasico.UiExtensions.SkipSelectedValueChanged(Of Integer)(Me.cmbRevisoes, False) = False Then
            LoadProcesso(EnsinoBasico.UiExtensions.GetValue(Of Integer)(cmbRevisoes, 0))
        End If
    End Sub

    Private Sub btnAddRevisao_Click(sender As Object, e As EventArgs) Handles btnAddRevisao.Click
        TryAddRevisao()
    End Sub

    Private Sub btnDeleteRevisao_Click(sender As Object, e As EventArgs) Handles btnDeleteRevisao.Click
        TryDeleteRevisao()
    End Sub

    ''' <summary>
    ''' With revisions, the user picks logs of the current revision's process or of all revisions of
    ''' the signal.
    ''' </summary>
    Private Sub btnLogs_Click(sender As Object, e As EventArgs) Handles btnLogs.Click
        If TemRevisoes() Then
            EnsinoBasico.MyMsg.Op("Pretende consultar alterações:",
                                  "da revisão atual",
                                  "todas",
                                  AddressOf ShowLogsProcesso,
                                  AddressOf ShowLogsSinalizacao)
        Else 'só tem estes logs
            ShowLogsProcesso()
        End If
    End Sub

    Private Sub ShowLogsProcesso()
        ShowLogs(DL54_ProcessoLogService.GetLogsProcesso(_processo.Id))
    End Sub

    Private Sub ShowLogsSinalizacao()
        ShowLogs(DL54_ProcessoLogService.GetLogsSinalizacao(_processo.Sinalizacao.Id))
    End Sub

    ''' <summary>
    ''' A Nothing or empty log list only shows a warning. The viewer is disposed when the Using
    ''' block ends.
    ''' </summary>
    Private Sub ShowLogs(logs As IEnumerable(Of DL54_Log))
        If logs Is Nothing OrElse logs.Any = False Then
            EnsinoBasico.MyMsg.W("Não existem registos de alterações")
        Else
            Using jLog = New DL54_JLogViewer
                jLog.ShowDialog()
                jLog.Populate(logs, False, False, _processo.Sinalizacao.NumeroProcesso)
            End Using
        End If
    End Sub

    Private Sub btnSubMedidas_Click(sender As Object, e As EventArgs) Handles btnSubMedidas.Click
        If Me.dirtyWarning.IsInEditMode Then
            EnsinoBasico.MyMsg.YN("Para prosseguir é necessário gravar as alterações pendentes." & Environment.NewLine & "Pretende gravar?", Sub() ShowSubMedidas(True))
        Else
            ShowSubMedidas(False)
        End If
    End Sub

    ''' <summary>
    ''' When saving first, Save's callback calls this again with False, so the dialog opens either
    ''' right after a direct save or after a confirmed one. It doesn't open when validation fails.
    ''' Read-only is taken from the measures tab.
    ''' </summary>
    Private Sub ShowSubMedidas(saveFirst As Boolean)
        If Not saveFirst OrElse Save(True, Sub() ShowSubMedidas(False)) Then
            Dim [readOnly] = GetControlByTypeInControls(Of DL54_AlunoMedidas)().IsReadOnly
            Using subMedidas = New DL54_JAcomodacoesAlunoDisciplinas
                subMedidas.ShowDialog()
                subMedidas.Populate(_processo.Sinalizacao.AlunoNome, _user.IdProfessor, [readOnly], _processo.Id, _processo.Sinalizacao.AnoLetivo, _processo.Sinalizacao.IdAluno, _processo.Sinalizacao.NumeroProcesso, _processo.Sinalizacao.IdMatricula, _processo.Sinalizacao.DadosTurma.IdTurma, _processo.Sinalizacao.DadosTurma.Aplicacao, _processo.Fundamentacao, _processo.EstrategiasDificuldades, _processo.IneficienciaMedidas, AddressOf OnSubMedidasChanged)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Reloads the active process after the dialog reports changes, keeping the revision list as
    ''' is.
    ''' </summary>
    Private Sub OnSubMedidasChanged()
        Init(False, False)
    End Sub

#End Region

#End Region

#Region "Validação"
    Private Sub btnDatasValidacao_Click(sender As Object, e As EventArgs) Handles btnDatasValidacao.Click
        If Me.dirtyWarning.IsInEditMode Then
            EnsinoBasico.MyMsg.YN("Para prosseguir é necessário gravar as alterações pendentes." & Environment.NewLine & "Pretende gravar?", Sub() ShowDatasValidacao(True))
        Else
            ShowDatasValidacao(False)
        End If
    End Sub

    ''' <summary>
    ''' Same save-first flow as ShowSubMedidas. It passes the measures currently selected as
    ''' validated in the measures tab.
    ''' </summary>
    Private Sub ShowDatasValidacao(saveFirst As Boolean)
        If Not saveFirst OrElse Save(True, Sub() ShowDatasValidacao(False)) Then
            Dim alunoMedidas = GetControlByTypeInControls(Of DL54_AlunoMedidas)()
            Using datas = New DL54_JMedidasDataValidacao
                datas.ShowDialog()
                datas.Populate(_processo.Sinalizacao.AlunoNome, alunoMedidas.GetSelectedValidadas(), _user.Nome, _user.IP, AddressOf OnSubMedidasChanged)
            End Using
        End If
    End Sub
#End Region

End Class
