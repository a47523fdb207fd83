' A user control that lists a student's accommodations (sub-measures) for one discipline as
' checkbox grids grouped by parent measure, lets the user tick or untick them, and saves the
' changes. Populate stores the context, and LoadDados fetches the list and hands it to
' BuildControl, which rebuilds mainPnl with one header and grid per parent measure, followed by
' the justification control. Each grid row keeps its DL54_AlunoAcomodacoes in Tag, and the
' checkbox in cell 2 is what GetSelectedToSave and Filter read. Save validates, persists through
' the services and publishes a bus message for some results, then FinishSave clears the dirty
' flag, runs the callback and may reload. dirtyWarning is shared state: cell clicks and
' justification edits set it, and FinishSave clears it.
Imports System.Collections.Generic
Imports DL54
Imports InovarMais.Core.Web.Extensions.UI
Imports InovarMais.Core.Web.Style
Imports EnsinoBasico
Imports System.Drawing
Imports System.Globalization
Imports Gizmox.WebGUI.Forms

Partial Public Class DL54_AcomodacoesAlunoDisciplina
    Inherits InovarMais.Core.Web.UserControlBase

#Region "Members"
    ''' <summary>
    ''' Tracks unsaved edits. Load attaches it to btnSave, and Populate turns its warnings on only
    ''' in editable mode.
    ''' </summary>
    Private dirtyWarning As New WarningOnDirty
    Private _dadosAlunoDisciplina As DadosAlunoDisciplina
    ''' <summary>
    ''' Stays Nothing until LoadDados first runs, which is why TemDados checks for Nothing before
    ''' Any.
    ''' </summary>
    Private _acomodacoes As List(Of DL54_AlunoAcomodacoes)
    Private _idProfessor As Integer
    Private _isReadonly As Boolean
    Private _onSave As Action
    Private _reloadAfterSave As Boolean
    Private _isDocente As Boolean
    Private _numeroProcesso As Integer
    ''' <summary>
    ''' A single instance is kept for the control's lifetime, and BuildControl re-adds it to mainPnl
    ''' after every clear.
    ''' </summary>
    Private _ctrFundamentacao As New DL54_FundamentacaoControl With {.Dock = DockStyle.Top}
#End Region

    ''' <summary>
    ''' TRUE se tem informação a mostrar. NOTA: se vier a NULL, não houve leitura dos dados, logo não tem informação de acomodações.
    ''' </summary>
    Public ReadOnly Property TemDados As Boolean
        Get
            Return _acomodacoes IsNot Nothing AndAlso _acomodacoes.Any()
        End Get
    End Property

    ''' <summary>
    ''' Must run before Save or ShowLogs, since both read _dadosAlunoDisciplina. Warnings are
    ''' switched off while the data is loaded and the grids are built, and they are switched back on
    ''' only when the control is editable.
    ''' </summary>
    Public Sub Populate(idProfessor As Integer,
                        isReadonly As Boolean,
                        dadosAlunoDisciplina As DadosAlunoDisciplina,
                        onSave As Action,
                        reloadAfterSave As Boolean,
                        isDocente As Boolean,
                        numeroProcesso As Integer)
        Me.dirtyWarning.SetWarningsToEnableTo(False)
        Me.dirtyWarning.SetOriginalWarningControlTemplate()

        _idProfessor = idProfessor
        _isReadonly = isReadonly
        _dadosAlunoDisciplina = dadosAlunoDisciplina
        _onSave = onSave
        _reloadAfterSave = reloadAfterSave
        _isDocente = isDocente
        _numeroProcesso = numeroProcesso

        LoadDados()
        SetReadOnly(isReadonly)


        If isReadonly = False Then
            Me.dirtyWarning.SetWarningsToEnableTo(True)
            ' An IdProfessor of -1 marks a sub-measure that was selected without being assigned to
            ' a teacher. The user is warned, and the control starts out dirty, so these rows are
            ' treated as pending changes. Save later gives them the current teacher.
            If _acomodacoes.Any(Function(x) x.IdProfessor = -1) Then
                MyMsg.W(DL54_AcomodacoesAlunoService.GetMessageSubmedidasImportadas)
                Me.dirtyWarning.IsInEditMode = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Hides only the save panel and the justification inputs. The grids get their read-only state
    ''' separately, through BuildControl and AddGrid.
    ''' </summary>
    Private Sub SetReadOnly(isReadonly As Boolean)
        pnlSave.Visible = Not isReadonly

        _ctrFundamentacao.EnableDisable(Not isReadonly)


    End Sub

    Private Sub LoadDados()

        ' The second argument is True only when the control is editable.
        Dim acomodacoesAlunoDisciplina = DL54_AcomodacoesAlunoService.GetAcomodacoesAlunoDisciplina(_dadosAlunoDisciplina, Not _isReadonly)

        ' Há casos em que docentes que não podem ver dsub-medidas que a sua equipa EMAEI assinalou que não está disponível para eles.
        ' --> Isto acontece quando a sub-medida não é do grupo de "Estratégias gerais de suporte para o ensino" (id_medida_parent = NULL).
        ' Esta validação tem relação com a regra de (só) remover da listagem de acomodações do aluno as acomodações não válidas para o grupo de disciplinas ao qual pertence a disciplina do aluno,
        ' confirmada na reunião --> vERCOMENTADO NA FUNÇÃO "GetAcomodacoesAlunoDisciplina"

        If Me._isDocente Then
            ' Teachers lose only unsaved rows (Id = 0) that are not available to teachers, while
            ' saved rows stay and FillGrid shows them read-only. For example, with rows A (Id 0,
            ' unavailable), B (Id 5, unavailable) and C (Id 0, available), B and C are kept. The
            ' Any check skips the FindAll copy when nothing would be removed.
            If acomodacoesAlunoDisciplina.Any(Function(x) Not x.Acomodacao.DisponivelDocentes AndAlso x.Id = 0) Then
                acomodacoesAlunoDisciplina = acomodacoesAlunoDisciplina.FindAll(Function(x) x.Acomodacao.DisponivelDocentes OrElse x.Id > 0)
            End If
        End If

        _acomodacoes = acomodacoesAlunoDisciplina
        BuildControl(_acomodacoes, Me._isReadonly)
    End Sub

    Public Function CheckIsDirty() As Boolean
        Return Me.dirtyWarning.IsInEditMode
    End Function

    ''' <summary>
    ''' Builds the change set from the grid checkboxes. A checked row is included, and if it is not
    ''' yet persisted (Id &lt;= 0) it is stamped with the current time and teacher. An unchecked
    ''' persisted row is flagged Deleted and included, and an unchecked unsaved row is left out. The
    ''' objects are changed in place, so the stamps stay on them even if Save later stops at
    ''' validation.
    ''' </summary>
    Private Function GetSelectedToSave() As List(Of DL54_AlunoAcomodacoes)
        Dim res As New List(Of DL54_AlunoAcomodacoes)
        For Each dg As MyDataGridViewNoFocus In Me.mainPnl.GetControlsOfType(GetType(MyDataGridViewNoFocus))
            For Each dr As DataGridViewRow In dg.Rows
                Dim acomodacao As DL54_AlunoAcomodacoes = dr.Tag
                If acomodacao IsNot Nothing Then
                    ' Cell 2 is the colSelect checkbox column built by AddGrid.
                    Dim selected As Boolean = CBool(dr.Cells(2).Value)
                    If selected Then
                        If acomodacao.Id <= 0 Then
                            acomodacao.Data = Now
                            acomodacao.IdProfessor = _idProfessor
                        End If
                        res.Add(acomodacao)
                    Else
                        If Not selected AndAlso acomodacao.Id > 0 Then
                            acomodacao.Deleted = True
                            res.Add(acomodacao)
                        End If
                    End If
                End If
            Next
        Next
        Return res
    End Function


    Public Sub Save()

        ' In read-only mode the method does nothing at all.
        If Not _isReadonly Then
            'GET CHECKED ACOMODACOES + REMOVED
            Dim acomodacoes = GetSelectedToSave()

            'NOTA: correção do "todos os dados" (ver se valida ou não com 'Validate...') -->
            '       É para manter igual ao JAVA -->  ver AcomodacoesEditController.saveAcomodacoesMap(...)

            If Not acomodacoes.Any(Function(x) Not x.Deleted) AndAlso
               Not String.IsNullOrEmpty(_ctrFundamentacao.GetFundamentacao()) AndAlso
               Not String.IsNullOrEmpty(_ctrFundamentacao.GetEstrategias()) Then

                ' Fires only when no kept selection remains (the list is empty or holds only
                ' deletions) and both justification texts are filled. For example, unticking every
                ' measure while both texts have content blocks the save and scrolls to the
                ' justification section.
                MyMsg.W($"Para preencher a secção '{_ctrFundamentacao.lblFundamentacao.Text}' ou '{_ctrFundamentacao.lblEstrategias.Text}', precisa de ter alguma medida assinalada.")
                mainPnl.ScrollControlIntoView(_ctrFundamentacao)
                Exit Sub
            End If

            'validate
            Dim validationResult = DL54_ValidadorProcessoMedidas.ValidateSubMedidasPropostas(
                                      DL54_Service.GetIdProcessoAtivo(_dadosAlunoDisciplina.IdAluno, _dadosAlunoDisciplina.AnoLetivo),
                                      _dadosAlunoDisciplina.AnoLetivo,
                                      acomodacoes,
                                      _ctrFundamentacao.GetFundamentacao,
                                      _ctrFundamentacao.lblFundamentacao.Text)

            ' A failed validation shows the validator's message and stops before anything is
            ' written.
            If Not validationResult.IsValid Then
                MyMsg.W(validationResult.Message)
                Exit Sub
            End If

            'save
            Dim user = SessionHelper.GetFromSession.User
            Dim ip = GetCallerIP(Me)

            ' Sends only actual changes: deletions, rows not yet persisted (Id = 0) and rows still
            ' without an assigned teacher. Checked rows that were already saved with a teacher are
            ' left out.
            Dim acomodacoesToSave As List(Of DL54_AlunoAcomodacoes) = acomodacoes.Where(Function(x) x.Deleted OrElse x.Id = 0 OrElse x.IdProfessor = -1).ToList()

            'este processo é para quando SIM foi selecionado (ficou a -1) mas não foi preenchido --> Agora vai ser definido com o id_professor atual
            For Each ac As DL54_AlunoAcomodacoes In acomodacoesToSave.Where(Function(x) x.IdProfessor = -1)
                ' Both the teacher and the date are overwritten, so the record is attributed to
                ' whoever saves it now.
                ac.IdProfessor = _idProfessor
                ac.Data = Now
            Next

            Dim resultado As DL54_ResultadoGravacaoAcomodacoes =
                DL54_AcomodacoesAlunoService.SaveAcomodacoesAlunoAndCheckEstadoProcesso(
                    _idProfessor,
                    user.ID,
                    _dadosAlunoDisciplina,
                    acomodacoesToSave,
                    _ctrFundamentacao.GetFundamentacao(),
                    _ctrFundamentacao.GetEstrategias(),
                    user.Nome,
                    ip,
                    user.ID
                )

            'Caso haja alterações no _ctrFundamentacao, é necessário guardar na bd para conseguir validar com a que está na bd e não avisar ao guardar uma Medida
            If _ctrFundamentacao.GetHasChanges() Then DL54_FundamentacaoProfessorService.Save(_dadosAlunoDisciplina,
                    _ctrFundamentacao.GetFundamentacao(),
                    _ctrFundamentacao.GetEstrategias(),
                    _idProfessor,
                    user.Nome,
                    ip)

            Dim mensagem As String = ""

            ' Only these two result types produce a user message and a SinalizacaoAlteradaMessage
            ' carrying the session id. Any other result finishes silently.
            If resultado.TipoResultado = DL54_TipoResultadoGravacaoAcomodacoes.SENT_TO_DOCENT Then
                mensagem = $"Foi criado um registo para este aluno em 'Área Docente » DL 54'."
                Bus.Publish(Of SinalizacaoAlteradaMessage)(New SinalizacaoAlteradaMessage(Me.SessionId, resultado.IdSinalizacao, SinalizacaoAlteradaMessage.TipoAlteracaoEnum.Criada))
            ElseIf resultado.TipoResultado = DL54_TipoResultadoGravacaoAcomodacoes.REMOVED_EA Then
                mensagem = $"Foi eliminado o registo deste aluno em 'Área Docente » DL 54'."
                Bus.Publish(Of SinalizacaoAlteradaMessage)(New SinalizacaoAlteradaMessage(Me.SessionId, resultado.IdSinalizacao, SinalizacaoAlteradaMessage.TipoAlteracaoEnum.Apagada))
            End If

            If Not String.IsNullOrEmpty(mensagem) Then
                ' FinishSave is passed as the warning's callback, so completion is chained to the
                ' message rather than run inline.
                MyMsg.W(mensagem, AddressOf FinishSave)
            Else
                FinishSave()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Clears the dirty flag before invoking the callback. When reload is requested, LoadDados
    ''' rebuilds the grids from the service, which discards the in-memory objects stamped during
    ''' Save.
    ''' </summary>
    Private Sub FinishSave()
        Me.dirtyWarning.IsInEditMode = False
        If _onSave IsNot Nothing Then _onSave.Invoke
        If _reloadAfterSave Then LoadDados()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' Hides unchecked rows when apenasSelecionadas is True, otherwise shows every row. A grid with
    ''' no visible rows is hidden together with its header label, and a grid left with exactly one
    ''' visible row gets the same column width adjustment that FillGrid applies.
    ''' </summary>
    Private Sub Filter(apenasSelecionadas As Boolean)
        For Each dg As MyDataGridViewNoFocus In Me.mainPnl.GetControlsOfType(GetType(MyDataGridViewNoFocus))
            For Each dr As DataGridViewRow In dg.Rows
                dr.Visible = (Not apenasSelecionadas OrElse CBool(dr.Cells(2).Value))
            Next
            dg.SetAutoHeightExtended
            Dim count As Integer = dg.Rows.GetRowCount(DataGridViewElementStates.Visible)
            If count = 1 Then dg.TryAjustFillColumnsWidth(True, 23)
            Dim vis As Boolean = (count > 0)
            ' Relies on BuildControl having stored each grid's header Label in its Tag, so a grid
            ' created any other way would fail this cast.
            Dim lbl As Label = DirectCast(dg.Tag, Label)
            lbl.Visible = vis
            dg.Visible = vis
        Next
        Me.mainPnl.Update()
    End Sub

#Region "LOGS"

    Private Sub cbxApenasSelecionadas_CheckedChanged(sender As Object, e As EventArgs) Handles cbxApenasSelecionadas.CheckedChanged
        Filter(cbxApenasSelecionadas.Checked)
    End Sub

    Private Sub btnLogs_Click(sender As Object, e As EventArgs) Handles btnLogs.Click
        ShowLogs()
    End Sub

    ''' <summary>
    ''' Logs are looked up by origin application, enrolment, discipline, group and type. If none
    ''' exist, a warning is shown instead of the viewer.
    ''' </summary>
    Private Sub ShowLogs()
        Dim logs = DL54_AcomodacoesAlunoLogService.GetLogs(CInt(_dadosAlunoDisciplina.AplicacaoOrigem), _dadosAlunoDisciplina.IdMatricula,
                                            _dadosAlunoDisciplina.Disciplina.Id, _dadosAlunoDisciplina.Disciplina.IdGrupo,
                                            _dadosAlunoDisciplina.Disciplina.IdTipo)

        If logs Is Nothing OrElse Not logs.Any Then
            MyMsg.W("Não existem registos de alterações")
            Exit Sub
        End If

        Using vis As New DL54_JLogViewer
            vis.ShowDialog()
            vis.Populate(logs, True, False, CStr(_numeroProcesso))
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Skipped in the designer. At run time it registers btnSave as the control that shows the
    ''' unsaved-changes warning.
    ''' </summary>
    Private Sub DL54_AcomodacoesAlunoDisciplina_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not (Me.DesignMode) Then
            Me.dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
            Me.dirtyWarning.SetWarningControl(btnSave, False)
        End If
    End Sub


    ''' <summary>
    ''' Rows are grouped by IdMedidaParent, the parent measures are loaded, and the groups are
    ''' ordered by category order and then measure order. Each header and grid is docked to the top
    ''' and brought to the front, so the controls stack in the order they are added, with the
    ''' justification control placed last. Calling this again discards all existing grids.
    ''' </summary>
    Public Sub BuildControl(source As IEnumerable(Of DL54_AlunoAcomodacoes), isReadOnly As Boolean)

        mainPnl.SuspendLayout()
        ' Clearing also removes _ctrFundamentacao, which is why BuildControl adds it again further
        ' down.
        mainPnl.Controls.Clear()

        If source IsNot Nothing AndAlso source.Any() Then
            Dim medidas As List(Of DL54_Medida) = DL54_MedidasService.LoadByIds(source.Select(Function(x) x.Acomodacao.IdMedidaParent).Distinct)
            Dim lookup As ILookup(Of Integer, DL54_AlunoAcomodacoes) = source.ToLookup(Function(x) x.Acomodacao.IdMedidaParent)

            For Each med In medidas.OrderBy(Function(x) x.Categoria.Ordem).ThenBy(Function(x) x.Ordem)
                Dim lst = lookup(med.Id)
                ' Uses the teacher visibility rule from FillGrid, so a parent whose rows would all
                ' be hidden from a teacher gets neither a header nor an empty grid.
                If lst.Any AndAlso lst.Any(Function(x) x.Id > 0 OrElse Not (_isDocente) OrElse x.Acomodacao.DisponivelDocentes) Then

                    Dim head As Label = AddHeader(med.Categoria.Descricao & ": " & med.Descricao)
                    Dim gr As DataGridView = AddGrid(isReadOnly)
                    FillGrid(gr, lst)
                    ' Filter reads this Tag to hide the header together with its grid.
                    gr.Tag = head
                End If
            Next

            ' Re-populated on every rebuild. Any edit to the justification marks the control
            ' dirty.
            _ctrFundamentacao.PopulateByAlunoDisciplina(_dadosAlunoDisciplina, Sub()
                                                                                   dirtyWarning.IsInEditMode = True
                                                                               End Sub)
            mainPnl.Controls.Add(_ctrFundamentacao)
            _ctrFundamentacao.BringToFront()

            If Me.mainPnl.Controls.Count > 0 Then
                Me.mainPnl.Controls(Me.mainPnl.Controls.Count - 1).Focus()
            End If

            dirtyWarning.SetControlsToHandlerWhenDirty({mainPnl})
        End If
        ' When the source is Nothing or empty, the panel stays empty and the justification control
        ' is not shown either.
        mainPnl.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The grid is hidden while it is filled and shown again at the end. A row's checkbox starts
    ''' checked only if the accommodation is already persisted (Id &gt; 0).
    ''' </summary>
    Private Function FillGrid(dg As DataGridView, source As IEnumerable(Of DL54_AlunoAcomodacoes)) As DataGridView

        dg.Visible = False

        For Each acc In source.OrderBy(Function(x) x.Acomodacao.Categoria.Ordem).ThenBy(Function(x) x.Acomodacao.Ordem)
            If acc.Id <> 0 OrElse Not _isDocente OrElse acc.Acomodacao.DisponivelDocentes Then
                Dim rIdx As Integer = dg.Rows.Add({acc.Acomodacao.Categoria.Descricao,
                                 acc.Acomodacao.Descricao,
                                 acc.Id > 0})
                Dim r As DataGridViewRow = dg.Rows(rIdx)

                Dim isRowReadOnly As Boolean = False

                ' A teacher cannot toggle a sub-measure that is unavailable to teachers, because
                ' the row is marked ReadOnly and the cell click handler checks that. A deactivated
                ' sub-measure gets only the tooltip and the red text: its row is not marked
                ' ReadOnly, so it can still be toggled.
                If _isDocente AndAlso Not acc.Acomodacao.DisponivelDocentes Then
                    isRowReadOnly = True
                    r.ReadOnly = True
                    ToolTipText(r, "Esta sub-medida só pode ser desmarcada pela equipa EMAEI")
                ElseIf Not acc.Acomodacao.Ativa Then
                    isRowReadOnly = True
                    ToolTipText(r, "Esta sub-medida foi desativada")
                End If

                If isRowReadOnly Then
                    r.Cells(0).Style.ForeColor = Color.DarkRed
                    r.Cells(1).Style.ForeColor = Color.DarkRed
                End If

                r.Tag = acc
            End If
        Next
        dg.SetAutoHeightExtended
        If dg.Rows.Count = 1 Then dg.TryAjustFillColumnsWidth(True, 23)

        dg.Visible = True
        Return dg
    End Function

    ''' <summary>
    ''' Creates one three-column grid (type, description, checkbox) with headers hidden and adds it
    ''' to mainPnl. The grid's ReadOnly follows isReadOnly, and every cell click is routed to
    ''' DataGridView_CellClick.
    ''' </summary>
    Private Function AddGrid(isReadOnly As Boolean) As DataGridView

        Dim colSeccao As New DataGridViewTextBoxColumn With {
            .HeaderText = "Tipo",
            .Name = "colSeccao",
            .ReadOnly = True,
            .Width = 200
        }

        Dim colDescr As New DataGridViewTextBoxColumn With {
           .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill,
           .HeaderText = "Medida",
           .Name = "colDescr",
           .ReadOnly = True
       }

        ' Read-only so the grid's built-in editing never toggles the checkbox.
        ' DataGridView_CellClick flips the value by hand instead, which also lets it mark the
        ' control dirty.
        Dim colSelect As New DataGridViewCheckBoxColumn With {
            .HeaderText = " ",
            .Name = "colSelect",
            .Width = 50,
            .ReadOnly = True
        }

        Dim dg As New MyDataGridViewNoFocus
        dg.BeginInit()
        dg.AllowDrag = False
        dg.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        dg.Columns.AddRange(New DataGridViewColumn() {colSeccao, colDescr, colSelect})
        dg.CustomTemplate = "TemporarioNovoStyle"
        dg.Dock = DockStyle.Top
        dg.Location = New Point(0, 31)
        dg.Name = "dg"
        dg.RowTemplate.DefaultCellStyle.FormatProvider = New CultureInfo("pt-PT")
        dg.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dg.Size = New Size(728, 445)
        dg.TabIndex = 0

        dg.UseInternalPaging = False

        dg.ColumnHeadersVisible = False
        dg.RowHeadersVisible = False
        dg.ReadOnly = isReadOnly

        dg.Margin = New Padding(0, 0, 10, 0)
        mainPnl.Controls.Add(dg)
        dg.BringToFront()

        dg.EndInit()
        AddHandler dg.CellClick, AddressOf DataGridView_CellClick
        Styler.ForceApply(dg)
        Return dg
    End Function
    ''' <summary>
    ''' Clicks rejected by SkipCellClick and clicks on column 0 are ignored. For any other click,
    ''' the value is flipped only when the clicked cell is a checkbox and the row is not ReadOnly,
    ''' and each flip marks the control dirty.
    ''' </summary>
    Private Sub DataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs)
        Dim dg As DataGridView = sender

        If Not SkipCellClick(dg, e) AndAlso e.ColumnIndex <> 0 Then
            Dim row As DataGridViewRow = dg.Rows(e.RowIndex)
            If Not row.ReadOnly AndAlso dg.Columns(e.ColumnIndex).CellType Is GetType(DataGridViewCheckBoxCell) Then
                Dim cell As DataGridViewCell = row.Cells(e.ColumnIndex)
                cell.Value = Not CBool(cell.Value)
                dirtyWarning.IsInEditMode = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates a bold, white-on-black, top-docked label for a parent-measure heading and adds it to
    ''' mainPnl just before its grid.
    ''' </summary>
    Private Function AddHeader(text As String) As Label
        Dim lbl As New Label(text)
        lbl.AutoSize = False
        lbl.Dock = DockStyle.Top
        lbl.Height = 25
        lbl.TextAlign = ContentAlignment.MiddleLeft

        lbl.BackColor = Color.Black
        lbl.ForeColor = Color.White

        lbl.SetFontStyleBold()
        lbl.Margin = New Padding(0, 0, 10, 0)
        lbl.Padding = New Padding(3, 0, 0, 0)
        mainPnl.Controls.Add(lbl)
        lbl.BringToFront()
        Return lbl
    End Function

End Class
