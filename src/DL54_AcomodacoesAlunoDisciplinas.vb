' Edits a student's per-subject accommodations as check-box grids, with one column per subject and
' one row per sub-measure, grouped under black header labels by measure and category. Populate
' stores the context. LoadDados fetches the student's records for the school year and the subjects
' of the current enrolment. BuildControl then rebuilds the grids for either the current enrolment
' or a past one picked in cmbTurma. Cell clicks toggle values and set the dirty-warning edit mode,
' and on save GetMedidasParaValidar reads the grids back into new, kept or deleted records, which
' Save or SaveOutrasMatriculas filter before calling the service. _subMedidasAluno and
' _idMatricAplicacaoSelecionada are shared by building and reading the grids, so BuildControl must
' run before any read.
Imports System.ComponentModel
Imports System.Drawing
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Shared
Imports InovarMais.Core.Web.Extensions.UI
Imports InovarMais.Core.Web.Style
Imports InovarServices

Public Class DL54_AcomodacoesAlunoDisciplinas

    ''' <summary>
    ''' Tracks unsaved edits; its IsInEditMode is what CheckIsDirty returns and what disables pnlTop
    ''' while edits are pending.
    ''' </summary>
    Private dirtyWarning As New WarningOnDirty
    ''' <summary>
    ''' Sub-measures shown for the selected enrolment, replaced on every BuildControl; TemDados
    ''' reads it.
    ''' </summary>
    Private _subMedidas As List(Of DL54_Medida)
    ''' <summary>
    ''' Every stored record for the student and school year, across all enrolments and applications;
    ''' records with IdProfessor -1 are treated as imported.
    ''' </summary>
    Private _subMedidasAluno As List(Of DL54_Sub_MedidaAlunoDisciplina)
    ''' <summary>
    ''' Subjects of the current enrolment; BuildGrid uses it to flag columns whose subject still
    ''' belongs to the enrolment.
    ''' </summary>
    Private _disciplinasMatricula As List(Of DL54_DisciplinaComNome)
    Private _idProfessor As Integer
    Private _isReadonly As Boolean
    Private _onSave As Action
    Private _reloadAfterSave As Boolean
    ''' <summary>
    ''' Populate sets this to False, and while it is False the row lock for sub-measures not
    ''' available to teachers in FillGrid is skipped.
    ''' </summary>
    Private _isDocente As Boolean

    Private _idProcesso As Integer
    Private _anoLetivo As Integer
    Private _idAluno As Integer
    Private _idMatricula As Integer
    Private _aplicacao As AppItem
    Private _idTurma As Integer
    Private _fundamentacao As String
    Private _estrategiasDificuldades As String
    Private _insuficienciaMedidas As String
    Private _numeroProcesso As Integer
    ''' <summary>
    ''' True while LoadDados runs, so the radio and combo change handlers do not rebuild the grids
    ''' halfway through loading.
    ''' </summary>
    Private _aCarregar As Boolean = False

    ''' <summary>
    ''' Enrolment id and application whose grids are on screen, set by BuildControl and matched
    ''' against in GetMedidasParaValidar.
    ''' </summary>
    Private _idMatricAplicacaoSelecionada As Tuple(Of Integer, AppItem)

    ''' <summary>
    ''' One fundamentação control is reused across rebuilds; BuildControl adds it back only for the
    ''' current enrolment.
    ''' </summary>
    Private _ctrFundamentacao As New DL54_FundamentacaoControl With {
        .Dock = DockStyle.Top
    }

    ''' <summary>
    ''' Indica se tem Medidas Adicionais registadas no Processo
    ''' </summary>
    Public ReadOnly Property TemDados As Boolean
        Get
            ' False both when nothing was built yet and when no sub-measure applies to the
            ' selected enrolment.
            Return _subMedidas IsNot Nothing AndAlso _subMedidas.Any
        End Get
    End Property

    Public Sub Populate(idProfessor As Integer, isReadonly As Boolean, idProcesso As Integer, anoLetivo As Integer, idAluno As Integer, numeroProcesso As Integer, idMatricula As Integer,
                        idTurma As Integer, app As AppItem,
                        fundamentacao As String, estrategias As String, insuficienciaMedidas As String,
                        onSave As Action, reloadAfterSave As Boolean)
        ' Warnings stay off while the grids are built, so filling them does not mark the form
        ' dirty; they are switched back on only when the form is editable.
        dirtyWarning.SetWarningsToEnableTo(False)
        dirtyWarning.SetOriginalWarningControlTemplate()
        ' Disabling the enrolment selector while dirty stops the user from switching enrolment,
        ' because a switch rebuilds the grids and would discard the pending checks.
        dirtyWarning.SetExternalActionToDirtyChanged(Sub()
                                                         pnlTop.Enabled = Not dirtyWarning.IsInEditMode
                                                     End Sub)
        Me._idProfessor = idProfessor
        Me._isReadonly = isReadonly
        Me._onSave = onSave
        Me._reloadAfterSave = reloadAfterSave
        Me._isDocente = False
        Me._anoLetivo = anoLetivo
        Me._idAluno = idAluno
        Me._idMatricula = idMatricula
        Me._idTurma = idTurma
        Me._aplicacao = app
        Me._idProcesso = idProcesso
        Me._fundamentacao = fundamentacao
        Me._estrategiasDificuldades = estrategias
        Me._insuficienciaMedidas = insuficienciaMedidas
        Me._numeroProcesso = numeroProcesso
        LoadDados()
        SetReadOnly(isReadonly)
        If Not isReadonly Then
            dirtyWarning.SetWarningsToEnableTo(True)
            ' Records with IdProfessor -1 came in without an owner, so the user is warned and the
            ' form starts dirty; Save then writes them under the current professor.
            If _subMedidasAluno.Any(Function(x) x.IdProfessor = -1) Then
                MyMsg.W(DL54_AcomodacoesAlunoService.GetMessageSubmedidasImportadas())
                dirtyWarning.IsInEditMode = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only hides the save and filter controls and locks the justification; whether grid cells can
    ''' be toggled is decided in BuildGrid and FillGrid.
    ''' </summary>
    Private Sub SetReadOnly(isReadonly As Boolean)
        btnSave.Visible = Not isReadonly
        cbxApenasSelecionadas.Visible = Not isReadonly
        _ctrFundamentacao.EnableDisable(Not isReadonly)
    End Sub

    Private Sub LoadDados()
        _aCarregar = True
        ' Resetting to the current enrolment happens while _aCarregar is True, so
        ' rbMatricAtual_CheckedChanged does not trigger a second rebuild.
        rbMatricAtual.Checked = True
        pnlTurma.Visible = False
        _subMedidasAluno = DL54_AcomodacoesAlunoService.GetAcomodacoesAlunoDisciplinas(_idAluno, _anoLetivo)
        ' A null result becomes an empty list, so the Find and FindAll calls later in the class
        ' always have a list to search.
        If _subMedidasAluno Is Nothing Then
            _subMedidasAluno = New List(Of DL54_Sub_MedidaAlunoDisciplina)
        End If
        _disciplinasMatricula = DL54_Service_PorAplicacao.GetDisciplinasAlunoMatriculado(_aplicacao, _idMatricula)
        ' Records belonging to another enrolment or application decide whether the past-enrolment
        ' selector in pnlTop is offered at all.
        Dim subMedidas = _subMedidasAluno.FindAll(Function(x) x.DadosAlunoDisciplina.IdMatricula <> _idMatricula OrElse
                                                                   x.DadosAlunoDisciplina.AplicacaoOrigem <> _aplicacao)
        pnlTop.Visible = False
        If subMedidas.Any Then
            pnlTop.Visible = True
            Dim turmas = GetTurmasDistintasFromSubMedidas(subMedidas)
            ' The handler is detached while the combo is filled so filling it does not rebuild;
            ' BuildControl runs once before the handler is attached again.
            RemoveHandler cmbTurma.SelectedValueChanged, AddressOf cmbTurma_SelectedValueChanged
            Gui.FillCombo(cmbTurma, turmas, "Value", "Key")
            BuildControl(_isReadonly)
            AddHandler cmbTurma.SelectedValueChanged, AddressOf cmbTurma_SelectedValueChanged
        Else
            ' Without records from other enrolments only the current enrolment exists, so the
            ' grids are built straight away.
            BuildControl(_isReadonly)
        End If
        _aCarregar = False
    End Sub

    Public Function CheckIsDirty() As Boolean
        Return dirtyWarning.IsInEditMode
    End Function

    ''' <summary>
    ''' Validates the records read back from the grids together with the justification texts, then
    ''' writes the filtered records, then the justifications, then runs FinishSave.
    ''' </summary>
    Public Sub Save()
        If Not _isReadonly Then
            Dim medidasParaGravar = GetMedidasParaValidar()
            Dim validacao = DL54_ValidadorProcessoMedidas.ValidateSubMedidasEMAEI(_idProcesso, _anoLetivo,
                                                                                  medidasParaGravar, _ctrFundamentacao.GetFundamentacao(), _ctrFundamentacao.lblFundamentacao.Text,
                                                                                  _ctrFundamentacao.GetInsuficienciaMedidas(), _ctrFundamentacao.lblInsuficienciaMedidas.Text)
            ' When validation fails, the message is shown, nothing is written and the form stays
            ' dirty.
            If Not validacao.IsValid Then
                MyMsg.W(validacao.Message)
                Exit Sub
            End If
            Dim user = SessionHelper.GetFromSession().User
            Dim ip As String = Me.GetCallerIP()
            Dim medidasParaGravarFiltered = New List(Of DL54_SubMedidasAlunoDisciplina)
            ' Keeps only records that need a write: new ones (Id 0), deleted stored ones, and
            ' imported ones (IdProfessor -1), which are taken over by the current professor. A
            ' check added and then cleared again (Deleted with Id 0) is skipped. For example, a
            ' stored record with Id 7 that is still checked and has IdProfessor 12 is dropped as
            ' unchanged, while a new check is kept with Id 0.
            For Each m In medidasParaGravar
                Dim subMedidasFinal = New List(Of DL54_Sub_MedidaAlunoDisciplina)
                For Each s In m.AcomodacoesAlunosDisciplinas
                    If s.Deleted AndAlso s.Id = 0 Then
                        Continue For
                    End If
                    If s.Id = 0 Then
                        subMedidasFinal.Add(s)
                    ElseIf s.Deleted Then
                        subMedidasFinal.Add(s)
                    ElseIf s.IdProfessor = -1 Then
                        s.IdProfessor = _idProfessor
                        subMedidasFinal.Add(s)
                    End If
                Next
                m.AcomodacoesAlunosDisciplinas = subMedidasFinal
                ' A measure left with no records after filtering is not sent to the service.
                If m.AcomodacoesAlunosDisciplinas.Any Then
                    medidasParaGravarFiltered.Add(m)
                End If
            Next
            DL54_AcomodacoesAlunoService.SaveAcomodacoesAlunoAndAtualizaMedidasEMAEI(medidasParaGravarFiltered, user.Nome, ip, user.ID)
            Dim insuficiencia As String = _ctrFundamentacao.GetInsuficienciaMedidas()
            ' The insufficiency text is kept only if the process has additional measures decided;
            ' otherwise it is stored as empty.
            If Not String.IsNullOrWhiteSpace(insuficiencia) AndAlso Not DL54_Service.TemMedidasAdicionaisDecididas(_idProcesso) Then
                insuficiencia = String.Empty
            End If
            DL54_Service.UpdateFundamentacoesProcesso(_idProcesso, _ctrFundamentacao.GetFundamentacao(), _ctrFundamentacao.GetEstrategias(), insuficiencia, user.Nome, ip)
            FinishSave()
        End If
    End Sub

    ''' <summary>
    ''' For a past enrolment, cells can only be unchecked, so only removals are written, with no
    ''' validation and no update of the justifications.
    ''' </summary>
    Public Sub SaveOutrasMatriculas()
        If Not _isReadonly Then
            Dim medidasParaGravar = GetMedidasParaValidar()
            Dim user = SessionHelper.GetFromSession().User
            Dim ip As String = Me.GetCallerIP()
            Dim medidasParaGravarFiltered = New List(Of DL54_SubMedidasAlunoDisciplina)
            For Each m In medidasParaGravar
                Dim subMedidasFinal = New List(Of DL54_Sub_MedidaAlunoDisciplina)
                For Each s In m.AcomodacoesAlunosDisciplinas
                    ' Only stored records (Id other than 0) marked Deleted pass into the list to
                    ' save.
                    If s.Deleted AndAlso s.Id <> 0 Then
                        If s.Deleted AndAlso s.Id = 0 Then
                            Continue For
                        End If
                        subMedidasFinal.Add(s)
                    End If
                Next
                m.AcomodacoesAlunosDisciplinas = subMedidasFinal
                If m.AcomodacoesAlunosDisciplinas.Any Then
                    medidasParaGravarFiltered.Add(m)
                End If
            Next
            DL54_AcomodacoesAlunoService.SaveAcomodacoesAlunoAndAtualizaMedidasEMAEI(medidasParaGravarFiltered, user.Nome, ip, user.ID)
            FinishSave()
        End If
    End Sub

    ''' <summary>
    ''' Walks every grid in mainPnl, where each row's Tag is its sub-measure and each check-box
    ''' column's Tag is the subject tuple from BuildGrid. A checked cell yields the stored record,
    ''' or a new one with Id 0 when none exists. An unchecked cell with a stored record yields that
    ''' record flagged Deleted, and an unchecked cell without one yields nothing.
    ''' </summary>
    Public Function GetMedidasParaValidar() As List(Of DL54_SubMedidasAlunoDisciplina)
        Dim medidasParaValidar = New List(Of DL54_SubMedidasAlunoDisciplina)
        For Each dg As MyDataGridViewNoFocus In mainPnl.GetControlsOfType(GetType(MyDataGridViewNoFocus))
            Dim dgCols = dg.Columns.OfType(Of DataGridViewCheckBoxColumn)()
            For Each row As DataGridViewRow In dg.Rows

                Dim subMedida = CType(row.Tag, DL54_Medida)
                ' Rows without a sub-measure in their Tag carry no data and are skipped.
                If subMedida Is Nothing Then Continue For
                Dim medidasAlunos = New List(Of DL54_Sub_MedidaAlunoDisciplina)
                For Each dgCol As DataGridViewCheckBoxColumn In dgCols
                    Dim tdgCol = DirectCast(dgCol.Tag, Tuple(Of DL54_DisciplinaComNome, Boolean))
                    Dim d = tdgCol.Item1
                    ' Only check-box columns are iterated, so the description and scroll columns
                    ' are never read as subjects.
                    If d Is Nothing Then Continue For

                    Dim selecionado = CBool(row.Cells(dgCol.Index).Value)
                    ' The lookup covers the loaded records of the enrolment on screen, matched by
                    ' sub-measure id and subject.
                    Dim subMedidaAluno = _subMedidasAluno.Find(Function(x) x.IdAcomodacao = subMedida.Id AndAlso
                                                              d.Disciplina.IsEqual(x.DadosAlunoDisciplina.Disciplina) AndAlso
                                                              x.DadosAlunoDisciplina.IdMatricula = _idMatricAplicacaoSelecionada.Item1 AndAlso
                                                              x.DadosAlunoDisciplina.AplicacaoOrigem = _idMatricAplicacaoSelecionada.Item2)
                    If selecionado Then 'gravar
                        If subMedidaAluno Is Nothing Then
                            ' A new record is stamped with the current enrolment's ids, the
                            ' current professor and the current time.
                            Dim dadosAlunoDisciplina As New DadosAlunoDisciplina(_idAluno, _anoLetivo, _idTurma, _aplicacao, _idMatricula, d.Disciplina)
                            subMedidaAluno = New DL54_Sub_MedidaAlunoDisciplina(0, subMedida.Id, _idProfessor, Now, dadosAlunoDisciplina, False, Nothing, "")
                        End If
                        medidasAlunos.Add(subMedidaAluno)
                    Else 'remove
                        If Not selecionado AndAlso subMedidaAluno IsNot Nothing Then
                            subMedidaAluno.Deleted = True
                            medidasAlunos.Add(subMedidaAluno)
                        End If
                    End If
                Next
                ' Sub-measures that gave no records are left out, so only rows with a check or a
                ' removal reach validation.
                If medidasAlunos.Any Then
                    medidasParaValidar.Add(New DL54_SubMedidasAlunoDisciplina(subMedida, medidasAlunos))
                End If
            Next
        Next
        Return medidasParaValidar
    End Function

    ''' <summary>
    ''' The dirty flag is cleared before the callback, and the optional reload rebuilds the grids
    ''' from freshly stored data.
    ''' </summary>
    Private Sub FinishSave()
        dirtyWarning.IsInEditMode = False
        If _onSave IsNot Nothing Then
            _onSave.Invoke()
        End If
        If _reloadAfterSave Then
            LoadDados()
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The enrolment radio decides between a full save and a save that only writes removals.
        If rbMatricAtual.Checked Then
            Save()
        Else
            SaveOutrasMatriculas()
        End If
    End Sub


    ''' <summary>
    ''' With apenasSelecionadas set, a row stays visible only if at least one of its check boxes is
    ''' checked; otherwise every row is shown again.
    ''' </summary>
    Private Sub Filter(apenasSelecionadas As Boolean)

        For Each dg As MyDataGridViewNoFocus In mainPnl.GetControlsOfType(GetType(MyDataGridViewNoFocus))
            Dim hasRows As Boolean
            For Each row As DataGridViewRow In dg.Rows
                If Not apenasSelecionadas Then
                    row.Visible = True
                Else
                    row.Visible = False
                    For Each c As DataGridViewCheckBoxCell In row.Cells.OfType(Of DataGridViewCheckBoxCell)()
                        If CBool(c.Value) Then
                            row.Visible = True
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Height is recomputed after visibility changes; with a single visible row the column
            ' widths are adjusted separately.
            dg.SetAutoHeightExtended()
            Dim rowCount = dg.Rows.GetRowCount(DataGridViewElementStates.Visible)
            If rowCount = 1 Then
                dg.TryAjustFillColumnsWidth(True, 23)
            End If
            hasRows = rowCount > 0
            ' dg.Tag holds the header label set in BuildControl, so a grid with no visible rows
            ' hides together with its header.
            DirectCast(dg.Tag, Label).Visible = hasRows
            dg.Visible = hasRows
        Next
        mainPnl.Update()
    End Sub

    Private Sub cbxApenasSelecionadas_CheckedChanged(sender As Object, e As EventArgs) Handles cbxApenasSelecionadas.CheckedChanged
        Filter(cbxApenasSelecionadas.Checked)
    End Sub


    Private Sub btnLogs_Click(sender As Object, e As EventArgs) Handles btnLogs.Click
        ShowLogs()
    End Sub


    Private Sub ShowLogs()
        ' Logs are looked up by the application's numeric value and the current enrolment id,
        ' whichever enrolment is selected on screen.
        Dim logs = DL54_AcomodacoesAlunoLogService.GetLogs(CInt(_aplicacao), _idMatricula)
        If logs Is Nothing OrElse Not logs.Any Then
            MyMsg.W("Não existem registos de alterações")
            Exit Sub
        End If
        Using f = New DL54_JLogViewer
            f.ShowDialog()
            f.Populate(logs, True, True, CStr(_numeroProcesso))
        End Using

    End Sub

    Private Sub DL54_AcomodacoesAlunoDisciplinas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The designer check keeps the warning template and save-button binding out of design
        ' time.
        If Not DesignMode Then
            dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
            dirtyWarning.SetWarningControl(btnSave, True)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole editing area for the enrolment chosen by the radios and the combo, and
    ''' records that choice in _idMatricAplicacaoSelecionada for later reads.
    ''' </summary>
    Public Sub BuildControl(ByVal isReadOnly As Boolean)
        mainPnl.SuspendLayout()
        mainPnl.Controls.Clear()
        Dim idMatricula = _idMatricula
        Dim app = _aplicacao
        Dim matriculaAtual As Boolean = True
        If Not rbMatricAtual.Checked Then
            ' Combo values are the (enrolment id, application) tuples built in
            ' GetTurmasDistintasFromSubMedidas.
            Dim matriculaAplicacao = CType(cmbTurma.SelectedValue, Tuple(Of Integer, AppItem))
            idMatricula = matriculaAplicacao.Item1
            app = matriculaAplicacao.Item2
            matriculaAtual = False
        End If
        _idMatricAplicacaoSelecionada = Tuple.Create(idMatricula, app)

        If _subMedidasAluno Is Nothing Then
            _subMedidasAluno = New List(Of DL54_Sub_MedidaAlunoDisciplina)
        End If
        Dim subMedidasAlunoFiltered = _subMedidasAluno.FindAll(Function(x) x.DadosAlunoDisciplina.AplicacaoOrigem = app AndAlso
                                                                           x.DadosAlunoDisciplina.IdMatricula = idMatricula)
        _subMedidas = New List(Of DL54_Medida)
        ' When read-only or on a past enrolment, only the sub-measures the student already has are
        ' loaded by id; otherwise LoadAtivas gets the school year and those same ids.
        If _isReadonly OrElse Not matriculaAtual Then
            _subMedidas = DL54_AcomodacoesService.LoadByIds(subMedidasAlunoFiltered.Select(Function(x) x.IdAcomodacao).Distinct)
        Else
            _subMedidas = DL54_AcomodacoesService.LoadAtivas(_anoLetivo, subMedidasAlunoFiltered.Select(Function(x) x.IdAcomodacao).Distinct.ToList, Nothing)
        End If
        Dim medidas = DL54_MedidasService.LoadByIds(_subMedidas.Select(Function(x) x.IdMedidaParent).Distinct)
        ' Groups the sub-measures by parent measure so that each measure below can fetch its own
        ' rows.
        Dim subMedidasPorMedida = _subMedidas.ToLookup(Function(x) x.IdMedidaParent)
        Dim disciplinas = New List(Of DL54_DisciplinaComNome)
        If matriculaAtual Then
            disciplinas = New List(Of DL54_DisciplinaComNome)(_disciplinasMatricula) 'registos nas disciplinas da matricula selecionada
            'disciplinas que têm medidas do aluno, mas já não estão associadas
            Dim disciplinasForaDaMatricula As List(Of DL54_Disciplina) = subMedidasAlunoFiltered.Where(Function(x) Not disciplinas.Any(Function(z) x.DadosAlunoDisciplina.Disciplina.Id = z.Disciplina.Id)).Select(Function(x) x.DadosAlunoDisciplina.Disciplina).ToList()
            ' Subjects that have records but no longer belong to the enrolment are added as extra
            ' columns, so those checks stay visible and can be removed; FillGrid paints them
            ' yellow.
            If disciplinasForaDaMatricula.Any Then
                disciplinas.AddRange(DL54_Service_PorAplicacao.GetDisciplinasComNome(app, disciplinasForaDaMatricula))
            End If
        Else
            ' On a past enrolment, the columns are only the subjects that have records there.
            disciplinas = DL54_Service_PorAplicacao.GetDisciplinasComNome(app, subMedidasAlunoFiltered.Select(Function(x) x.DadosAlunoDisciplina.Disciplina).ToList)
        End If

        pnlHeaders.Controls.Clear()
        ' Only this header grid in pnlHeaders shows column headers and the scroll-bar spacer; the
        ' body grids use the same subject list so their columns line up under it.
        BuildGrid(isReadOnly, True, True, pnlHeaders, disciplinas) 'headers
        ' Measures are ordered by category order, then by their own order. Each category group of
        ' sub-measures gets a label and a grid, and docking at Top with BringToFront stacks them
        ' top-down in creation order.
        For Each area In medidas.OrderBy(Function(x) x.Categoria.Ordem).ThenBy(Function(x) x.Ordem)
            Dim subMedidasDaMedida = subMedidasPorMedida(area.Id)
            If subMedidasDaMedida.Any Then
                Dim areaText = String.Format("{0}: {1}", area.Categoria.Descricao, area.Descricao)
                For Each item In subMedidasDaMedida.OrderBy(Function(x) x.Categoria.Ordem) _
                                      .GroupBy(Function(x) x.Categoria.Id)
                    Dim tCategoria = item.First.Categoria
                    Dim catText As String = If(Not String.IsNullOrWhiteSpace(tCategoria.Descricao), areaText & " » " & tCategoria.Descricao, areaText)
                    Dim lbl = BuildHeader(catText)
                    Dim dg = BuildGrid(isReadOnly, False, False, mainPnl, disciplinas)
                    FillGrid(dg, item, disciplinas, subMedidasAlunoFiltered)
                    ' Filter uses this link from grid to label to hide both together.
                    dg.Tag = lbl
                Next
            End If
        Next
        If matriculaAtual Then
            ' The justification block belongs to the current enrolment only; its change callback
            ' marks the form dirty.
            _ctrFundamentacao.PopulateByAluno(_anoLetivo, _idAluno, _fundamentacao, _estrategiasDificuldades, _insuficienciaMedidas, True, Not isReadOnly,
            Sub()
                dirtyWarning.IsInEditMode = True
            End Sub)
            mainPnl.Controls.Add(_ctrFundamentacao)
            _ctrFundamentacao.BringToFront()
        End If
        If mainPnl.Controls.Count > 0 Then
            ' The last control added is the top-most docked one, so focus goes to the top of the
            ' panel.
            mainPnl.Controls(mainPnl.Controls.Count - 1).Focus()
        End If
        mainPnl.ResumeLayout(False)
        ' Hooks the newly created controls into the dirty tracking, since Controls.Clear removed
        ' the previous ones.
        dirtyWarning.SetControlsToHandlerWhenDirty(mainPnl)
    End Sub

    ''' <summary>
    ''' Adds one row per sub-measure, in category order and then sub-measure order. A cell is True
    ''' when a non-deleted record exists for that sub-measure and subject. The row's Tag is set to
    ''' the sub-measure for GetMedidasParaValidar.
    ''' </summary>
    Private Function FillGrid(ByVal dg As DataGridView,
                              ByVal subMedidas As IEnumerable(Of DL54_Medida),
                              ByVal disciplinas As List(Of DL54_DisciplinaComNome),
                              ByVal subMedidasAluno As IEnumerable(Of DL54_Sub_MedidaAlunoDisciplina)) As DataGridView

        Dim subMedidasIdAluno = subMedidasAluno.ToLookup(Function(x) x.IdAcomodacao)

        DataGrids.Clear(dg)
        Dim matriculaAtual = IsMatriculaAtual()

        For Each sm In subMedidas.OrderBy(Function(x) x.Categoria.Ordem) _
                               .ThenBy(Function(x) x.Ordem)
            Dim valoresLinha As New List(Of Object) From {
                 sm.Descricao
            }
            Dim sa = subMedidasIdAluno(sm.Id).ToList
            For Each dis In disciplinas
                ' Records flagged Deleted in memory show as unchecked, so a rebuild before saving
                ' keeps pending removals.
                valoresLinha.Add(sa.Any(Function(x) Not x.Deleted AndAlso x.DadosAlunoDisciplina.Disciplina.IsEqual(dis.Disciplina)))
            Next
            Dim idx = dg.Rows.Add(valoresLinha.ToArray())
            Dim row = dg.Rows(idx)
            Dim isReadOnly As Boolean = False
            ' Applies only when _isDocente is True: the whole row locks, and
            ' DataGridView_CellClick ignores read-only rows.
            If _isDocente AndAlso Not sm.DisponivelDocentes Then
                row.ReadOnly = True
                row.ToolTipText("Esta sub-medida só pode ser desmarcada pela equipa EMAEI")
            Else
                If Not sm.Ativa OrElse Not matriculaAtual Then
                    isReadOnly = True
                End If
                For Each c As DataGridViewCheckBoxCell In row.Cells.OfType(Of DataGridViewCheckBoxCell)()
                    Dim isChecked As Boolean = CBool(c.Value)
                    Dim isValidForMatricula = True
                    If matriculaAtual Then
                        Dim md = DirectCast(c.OwningColumn.Tag, Tuple(Of DL54_DisciplinaComNome, Boolean))
                        isValidForMatricula = md.Item2
                    End If
                    ' Cells for subjects no longer in the enrolment turn yellow and can only be
                    ' cleared.
                    If Not isValidForMatricula Then
                        c.Style.BackColor = Color.Yellow
                        c.ToolTipText = "O aluno já não está matriculado a esta disciplina. As submedidas só podem ser removidas."
                        isReadOnly = False
                    End If
                    ' Unchecked cells of inactive sub-measures, past enrolments or dropped
                    ' subjects get the "readonly" tag, so they cannot be checked, while checked
                    ' ones can still be cleared. For example, on an inactive sub-measure with
                    ' subject A checked and B unchecked, A can be cleared but B cannot be set.
                    If Not sm.Ativa OrElse Not matriculaAtual OrElse Not isValidForMatricula Then
                        If Not isChecked Then
                            c.Tag = "readonly"
                        End If
                    End If
                Next
                If Not matriculaAtual Then
                    row.ToolTipText("Esta sub-medida só pode ser removida")
                ElseIf Not sm.Ativa Then
                    row.ToolTipText("Esta sub-medida foi desativada")
                End If
            End If
            ' A red description marks rows that allow only removal; a yellow cell in the row
            ' resets this flag.
            If isReadOnly Then
                row.Cells(0).Style.ForeColor = Color.DarkRed
            End If
            row.Tag = sm
        Next
        dg.SetAutoHeightExtended()
        If dg.Rows.Count = 1 Then
            dg.TryAjustFillColumnsWidth(True, 23)
        End If
        Return dg
    End Function

    ''' <summary>
    ''' Every check-box column is ReadOnly; toggling is done by hand in DataGridView_CellClick so
    ''' the row lock and the "readonly" cell tags are honoured.
    ''' </summary>
    Friend Function BuildGrid(ByVal isReadOnly As Boolean, ByVal withScrollColumn As Boolean, ByVal showHeaders As Boolean, ByVal container As Panel, ByVal disciplinas As List(Of DL54_DisciplinaComNome)) As DataGridView
        Dim cols As New List(Of DataGridViewColumn)
        Dim colDescr As New DataGridViewTextBoxColumn
        With colDescr
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .HeaderText = "Medida"
            .Name = "colDescr"
            .ReadOnly = True
        End With
        cols.Add(colDescr)
        For Each dm In disciplinas
            Dim colDisciplina As New DataGridViewCheckBoxColumn
            With colDisciplina
                .HeaderText = dm.Sigla
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                .Width = 40
                .ReadOnly = True
            End With
            Dim idDisciplina = dm.Disciplina.Id
            ' Item2 is True only on the current enrolment and only for subjects it still contains;
            ' FillGrid reads it to find dropped subjects.
            Dim disciplinaNaMatricula As Boolean = IsMatriculaAtual() AndAlso _disciplinasMatricula.Any(Function(x) x.Disciplina.Id = idDisciplina)
            colDisciplina.Tag = Tuple.Create(dm, disciplinaNaMatricula)
            cols.Add(colDisciplina)
        Next
        If withScrollColumn Then 'esta coluna serve apenas para ter espaco para o scrollbar
            Dim colScroll As New DataGridViewTextBoxColumn
            With colScroll
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                .Width = 21
                .HeaderText = " "
                .ReadOnly = True
            End With
            cols.Add(colScroll)
        End If
        Dim dg As New MyDataGridViewNoFocus
        DirectCast(dg, ISupportInitialize).BeginInit()
        With dg
            .AllowUserToAddRows = False
            .AllowDrag = False
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .Columns.AddRange(cols.ToArray)
            .CustomTemplate = "TemporarioNovoStyle NoSelectionColor"
            .Dock = DockStyle.Top
            .Location = New Point(0, 31)
            .Name = "dg"
            .RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .Size = New Size(728, 445)
            .TabIndex = 0
            .UseInternalPaging = False
            .RowHeadersVisible = False 'oculta coluna com ->
            .ReadOnly = isReadOnly
            ' Scroll bars are off because each grid is sized to its rows and the panel does the
            ' scrolling.
            .ScrollBars = ScrollBars.None
            .ColumnHeadersVisible = showHeaders
        End With
        container.Controls.Add(dg)
        dg.BringToFront()
        DirectCast(dg, ISupportInitialize).EndInit()
        AddHandler dg.CellClick, AddressOf DataGridView_CellClick
        Styler.ForceApply(dg)
        Return dg
    End Function

    ''' <summary>
    ''' Creates a black, bold, 25-pixel-high category header docked at the top of mainPnl and
    ''' brought to the front, so it sits just above the grid created after it.
    ''' </summary>
    Friend Function BuildHeader(ByVal text As String) As Label
        Dim lbl As New Label(text) With {
            .AutoSize = False,
            .Dock = DockStyle.Top,
            .Height = 25,
            .TextAlign = ContentAlignment.MiddleLeft,
            .BackColor = Color.Black,
            .ForeColor = Color.White,
            .Padding = New Padding(3, 0, 5, 0)
        }
        lbl.Font = New Font(lbl.Font.FontFamily, 8.25F, FontStyle.Bold)

        mainPnl.Controls.Add(lbl)
        lbl.BringToFront()
        Return lbl
    End Function

    ''' <summary>
    ''' Height is 5 plus the row height times the visible rows, plus the top and bottom border
    ''' widths when there is a border; for example, 22-pixel rows with 3 visible give 71 without a
    ''' border.
    ''' </summary>
    Friend Shared Sub SetDataGridHeight(ByVal dg As DataGridView)
        Dim rowCount As Integer = dg.Rows.GetRowCount(DataGridViewElementStates.Visible)
        Dim height As Integer = 5 + dg.RowTemplate.Height * rowCount
        If dg.BorderStyle <> BorderStyle.None Then
            height += dg.BorderWidth.Top + dg.BorderWidth.Bottom
        End If
        dg.Height = height
    End Sub

    Private Sub DataGridView_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim dg = CType(sender, DataGridView)
        If dg.SkipCellClick(e) Then Exit Sub
        ' Column 0 is the description and is never toggled.
        If e.ColumnIndex <> 0 Then
            Dim row = dg.Rows(e.RowIndex)
            If Not row.ReadOnly AndAlso dg.Columns(e.ColumnIndex).CellType = GetType(DataGridViewCheckBoxCell) Then
                Dim c = row.Cells(e.ColumnIndex)
                ' Cells tagged "readonly" by FillGrid stay as they are, and every other toggle
                ' marks the form dirty.
                If CStr(c.Tag) <> "readonly" Then
                    c.Value = Not CBool(c.Value)
                    dirtyWarning.IsInEditMode = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one combo entry per application and turma, whose value is the (enrolment id,
    ''' application) of the first record in that group. Turma names are fetched once per
    ''' application, and "-Sem turma-" is used when a turma id has no name. Two records from the
    ''' same application and turma give a single entry.
    ''' </summary>
    Public Function GetTurmasDistintasFromSubMedidas(ByVal subMedidas As List(Of DL54_Sub_MedidaAlunoDisciplina)) As DataTable
        Dim dt = New DataTable()
        dt.SetStructure(Of Tuple(Of Integer, AppItem), String)()
        Dim aplicacoes = subMedidas.GroupBy(Function(x) x.DadosAlunoDisciplina.AplicacaoOrigem)
        For Each ga In aplicacoes
            Dim dicTurmaNome = InovarServices.API.Turmas.TurmaRegularService.GetNomesTurmas(ga.Key, ga.Select(Function(x) x.DadosAlunoDisciplina.IdTurma).Distinct.ToList)
            For Each turmaGrp In ga.GroupBy(Function(x) x.DadosAlunoDisciplina.IdTurma)
                Dim m = turmaGrp.First
                Dim turmaNome = "-Sem turma-"
                If dicTurmaNome.ContainsKey(m.DadosAlunoDisciplina.IdTurma) Then
                    turmaNome = dicTurmaNome(m.DadosAlunoDisciplina.IdTurma).Nome
                End If
                dt.Rows.Add(Tuple.Create(m.DadosAlunoDisciplina.IdMatricula, m.DadosAlunoDisciplina.AplicacaoOrigem), turmaNome)
            Next
        Next
        Return dt
    End Function

    Private Function IsMatriculaAtual() As Boolean
        Return rbMatricAtual.Checked
    End Function

    Private Sub cmbTurma_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbTurma.SelectedValueChanged
        ' Skips rebuilds while LoadDados is running and when SkipSelectedValueChanged reports the
        ' selection should be ignored.
        If _aCarregar Then Exit Sub
        If cmbTurma.SkipSelectedValueChanged(Of Tuple(Of Integer, AppItem))(False) Then Exit Sub
        BuildControl(_isReadonly)
    End Sub

    Private Sub rbMatricAtual_CheckedChanged(sender As Object, e As EventArgs) Handles rbMatricAtual.CheckedChanged, rbMatricAnteriores.CheckedChanged
        If _aCarregar Then Exit Sub
        ' The turma selector is shown only when past enrolments are chosen, and every radio change
        ' rebuilds the grids.
        pnlTurma.Visible = rbMatricAnteriores.Checked
        BuildControl(_isReadonly)
    End Sub

End Class
