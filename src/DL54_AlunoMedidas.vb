' Shows a student's process measures in three grids (universal, selective and additional), lets
' users tick them as proposed or decided, and turns those ticks back into process records.
' Populate must run first: it stores the process, loads the selectable measures and the
' disciplines that use them, applies the read-only rules and fills the grids. Each row's Tag pairs
' the measure id with the student's existing record, if there is one, and GetSelected rebuilds the
' record list from those tags and the tick columns. CanSave validates that list and may return
' warnings, and SetDataToSave writes the list and the justification texts back into the process.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Web
Imports InovarServices

Public Class DL54_AlunoMedidas
    Inherits UserControlBase

    Implements DL54_MenuAluno.IDL54_MenuAlunoControl

    ''' <summary>
    ''' Set to True by SetReadOnly whenever the grids are locked, so a locked process also reads as
    ''' read-only to the host menu.
    ''' </summary>
    Public Property IsReadOnly As Boolean Implements DL54_MenuAluno.IDL54_MenuAlunoControl.IsReadOnly
    Public Property User As DL54_MenuAluno.DL54_MenuAlunoUser Implements DL54_MenuAluno.IDL54_MenuAlunoControl.User
    Public Property OnDirtyChanged As Action Implements DL54_MenuAluno.IDL54_MenuAlunoControl.OnDirtyChanged
    ''' <summary>
    ''' The fundamentacao control's change callback, passed in Populate, sets IsInEditMode on this
    ''' instance.
    ''' </summary>
    Public Property DirtyWarning As WarningOnDirty = New WarningOnDirty Implements DL54_MenuAluno.IDL54_MenuAlunoControl.DirtyWarning
    Public Property OnShouldReload As Action Implements DL54_MenuAluno.IDL54_MenuAlunoControl.OnShouldReload

    ''' <summary>
    ''' Stored by Populate and read by almost every other method, so none of them can run before
    ''' Populate.
    ''' </summary>
    Private _processo As DL54_ProcessoCompleto
    Private _medidas As List(Of DL54_Medida)
    ''' <summary>
    ''' When True, FilterByDG hides every row that has neither the Proposta nor the Decidida tick.
    ''' </summary>
    Private _showOnlySelected As Boolean
    Private _idAcomodacoesCurriculares As Integer = 0
    Private _disciplinasComAcomodacoes As List(Of DL54_AlunoAcomodacoesDisciplina)
    Private _temDisciplinasComAcomodacoes As Boolean = False
    Private _temMedidasAprovadas As Boolean = False
    Private _isEMAEI As Boolean = False
    ''' <summary>
    ''' Created once by BuildControls; every method that uses it therefore depends on BuildControls
    ''' having run first.
    ''' </summary>
    Private _ctrFundamentacao As DL54_FundamentacaoControl

    Private _controlsAlreadyBuilt As Boolean = False
    ''' <summary>
    ''' The _controlsAlreadyBuilt guard lets Populate be called again for another process without
    ''' adding a second fundamentacao control to the panel.
    ''' </summary>
    Private Sub BuildControls()
        If _controlsAlreadyBuilt = True Then Return
        If _ctrFundamentacao Is Nothing Then
            _ctrFundamentacao = New DL54_FundamentacaoControl With {.Dock = DockStyle.Top}
            pnlScroll.Controls.Add(_ctrFundamentacao)
            _ctrFundamentacao.BringToFront()
        End If
        _controlsAlreadyBuilt = True
    End Sub

    Public Sub Populate(processo As DL54_ProcessoCompleto) Implements DL54_MenuAluno.IDL54_MenuAlunoControl.Populate
        BuildControls()

        _processo = processo

        ' Admin, EMAEI or class director rights are judged per class, so this flag can change with
        ' each process passed in.
        _isEMAEI = Me.User.IsAdminOuEMAEIOuDT(processo.Sinalizacao.DadosTurma)

        ' The flag passed here is True only if a decided measure of the additional category
        ' exists, which matches the rule in dgAdicionais_CellValueChanged and SetDataToSave for
        ' the insufficiency text.
        _ctrFundamentacao.PopulateByAluno(_processo.Sinalizacao.AnoLetivo,
                                          _processo.Sinalizacao.IdAluno,
                                          _processo.Fundamentacao,
                                          _processo.EstrategiasDificuldades,
                                          _processo.IneficienciaMedidas,
                                          _processo.Medidas.Any(Function(x) x.Decidida = True AndAlso x.IdCategoria = DL54_Categoria.Adicionais.Id),
                                          _isEMAEI,
                                          Sub() DirtyWarning.IsInEditMode = True)


        ' Must run before FillMedidas, which reads _medidas.
        _medidas = GetMedidasPossiveis()
        _disciplinasComAcomodacoes = DL54_AcomodacoesAlunoService.GetDisciplinasAlunoComAcomodacoesAnoLetivo(_processo.Sinalizacao.AnoLetivo, _processo.Sinalizacao.IdAluno)
        _temDisciplinasComAcomodacoes = _disciplinasComAcomodacoes.Any
        _temMedidasAprovadas = _processo.Medidas.Any(Function(x) x.Decidida)

        ' CheckReadonly can itself set IsReadOnly to True, so for closed or locked processes the
        ' column rules below are skipped.
        CheckReadonly()

        If Not IsReadOnly Then
            ' Only the professor who made the proposal, or an admin, may edit the Proposta column;
            ' for example, another professor with IdProfessor 7 against a proposer with 12 gets
            ' True here and that column is locked.
            Dim cantEdit = User.IdProfessor <> processo.Sinalizacao.IdProfessorProposta AndAlso Not User.IsAdmin

            ' Even for the proposer the Proposta column locks once any measure has been decided.
            dgUniversais_colProposta.ReadOnly = If(cantEdit, True, _temMedidasAprovadas)
            dgSeletivas_colProposta.ReadOnly = If(cantEdit, True, _temMedidasAprovadas)
            dgAdicionais_colProposta.ReadOnly = If(cantEdit, True, _temMedidasAprovadas)

            dgUniversais_colDecidida.ReadOnly = Not _isEMAEI
            dgSeletivas_colDecidida.ReadOnly = Not _isEMAEI
            dgAdicionais_colDecidida.ReadOnly = Not _isEMAEI

            _ctrFundamentacao.txtInsuficienciaMedidas.Enabled = _isEMAEI

            ' After an approval only EMAEI may still edit the justification, and the message tells
            ' the user why the control is disabled.
            If _temMedidasAprovadas AndAlso Not _isEMAEI Then
                _ctrFundamentacao.EnableDisable(False,
                                                    "Edição apenas permitida à equipa EMAEI")
            End If
        End If

        FillMedidas()
    End Sub
    ''' <summary>
    ''' The order of checks matters: an already read-only host wins, then a closed process, then the
    ''' bypass flag, and only then the lock caused by existing RTP, PEI or PIT reports.
    ''' </summary>
    Private Sub CheckReadonly()
        pnlUnblock.Visible = False

        SetReadOnly(IsReadOnly)

        If IsReadOnly Then Return
        If _processo.IsProcessoEncerrado Then
            SetReadOnly(True)
            Return
        End If

        If _processo.IgnorarBloqueioMedidas Then Return
        If _processo.TemRTP OrElse _processo.TemPEI OrElse _processo.TemPIT Then

            SetReadOnly(True)

            lblInfo.Text = "A edição dos dados deste separador está bloqueada porque já existem relatórios associados."
            ' Only users who pass the per-class rights check get the button that lifts the report
            ' lock.
            pnlUnblock.Visible = User.IsAdminOuEMAEIOuDT(_processo.Sinalizacao.DadosTurma)
        End If

    End Sub

    Private Sub SetReadOnly(readOnlyState As Boolean)
        dgUniversais.ReadOnly = readOnlyState
        dgSeletivas.ReadOnly = readOnlyState
        dgAdicionais.ReadOnly = readOnlyState

        _ctrFundamentacao.EnableDisable(Not readOnlyState)

        Me.IsReadOnly = readOnlyState
    End Sub

    Private Function GetMedidasPossiveis() As List(Of DL54_Medida)
        ' The ids already on the process are passed along with the school year, so the grids can
        ' also show measures the student holds that are no longer active; AddToDg marks those in
        ' dark red.
        Return DL54_MedidasService.LoadAtivas(_processo.Sinalizacao.AnoLetivo,
                                              _processo.Medidas.Select(Function(x) x.IdMedida).ToList())
    End Function

    Private Sub FillMedidas()
        ' Keyed by measure id; a lookup returns an empty sequence for an absent key, so
        ' FirstOrDefault yields Nothing for measures the student does not hold.
        Dim doAlunoLookup = _processo.Medidas.ToLookup(Function(x) x.IdMedida)

        AddToDg(dgUniversais, _medidas.Where(Function(x) x.Categoria.Id = DL54_Categoria.Universais.Id), doAlunoLookup)
        AddToDg(dgSeletivas, _medidas.Where(Function(x) x.Categoria.Id = DL54_Categoria.Seletivas.Id), doAlunoLookup)

        ' The handler is detached while the additional grid is filled, so setting the Decidida
        ' values does not toggle the insufficiency field during loading.
        RemoveHandler dgAdicionais.CellValueChanged, AddressOf dgAdicionais_CellValueChanged
        AddToDg(dgAdicionais, _medidas.Where(Function(x) x.Categoria.Id = DL54_Categoria.Adicionais.Id), doAlunoLookup)
        AddHandler dgAdicionais.CellValueChanged, AddressOf dgAdicionais_CellValueChanged
    End Sub

    ''' <summary>
    ''' Column indexes are taken from dgUniversais for every grid, so all three grids must share
    ''' that column layout.
    ''' </summary>
    Private Sub AddToDg(dg As DataGridView, medidas As IEnumerable(Of DL54_Medida), doAlunoLookup As ILookup(Of Integer, DL54_ProcessoMedidas))
        dg.Clear()

        Dim txtSemPrecedencia = "Já existem medidas aprovadas"

        For Each m In medidas.OrderBy(Function(x) x.Ordem)
            Dim doAluno = doAlunoLookup(m.Id).FirstOrDefault

            ' Inactive measures appear only when the student already holds them.
            If Not m.Ativa AndAlso doAluno Is Nothing Then Continue For

            Dim rowIndex = dg.Rows.Add

            Dim txt = m.Descricao
            Dim tooltip As String = ""

            If doAluno IsNot Nothing Then
                dg(dgUniversais_colProposta.Index, rowIndex).Value = doAluno.Proposta
                dg(dgUniversais_colDecidida.Index, rowIndex).Value = doAluno.Decidida
            End If

            ' A measure used by discipline accommodations gets a " *" suffix, a locked Proposta
            ' cell and a double-click hint; otherwise, any decided measure on the process locks
            ' every Proposta cell.
            If _temDisciplinasComAcomodacoes AndAlso MedidaTemDisciplinasComSubMedidas(m.Id) Then
                txt &= " *"
                tooltip = "Duplo clique para consultar lista de disciplinas com a medida"

                dg(dgUniversais_colProposta.Index, rowIndex).ReadOnly = True
                dg(dgUniversais_colProposta.Index, rowIndex).ToolTipText = "Há disciplinas com esta medida"
            ElseIf _temMedidasAprovadas Then
                dg(dgUniversais_colProposta.Index, rowIndex).ReadOnly = True
                dg(dgUniversais_colProposta.Index, rowIndex).ToolTipText = txtSemPrecedencia
            End If

            If m.Ativa = False Then
                ' The deactivation notice goes first, followed by any hint already set above.
                tooltip = String.Join(Environment.NewLine, "Esta medida foi desativada", tooltip)
                dg(0, rowIndex).Style.ForeColor = Drawing.Color.DarkRed
            End If

            dg(0, rowIndex).ToolTipText = tooltip
            dg(0, rowIndex).Value = txt

            ' GetSelectedFromDG and the double-click handler read this tuple back; Item2 is
            ' Nothing when the student had no record for the measure.
            dg.Rows(rowIndex).Tag = New Tuple(Of Integer, DL54_ProcessoMedidas)(m.Id, doAluno)

        Next

        Dim rows = dg.Rows.Count

        ' The grid is sized to show all its rows without scrolling: for example a 25 header, three
        ' rows of 22 and a 1-pixel border on top and bottom give 25 + 66 + 2 = 93, and the check
        ' below makes it 103.
        Dim newHeight = dg.ColumnHeadersHeight
        newHeight += dg.RowTemplate.Height * rows
        If dg.BorderStyle <> BorderStyle.None Then newHeight += dg.BorderWidth.Top + dg.BorderWidth.Bottom

        dg.Height = newHeight

        If rows > 0 Then
            dg.Height += 10
        End If
    End Sub

    Public Sub SetShowMode(showOnlySelected As Boolean)
        _showOnlySelected = showOnlySelected
        Filter()
    End Sub

    Private Sub Filter()
        FilterByDG(dgUniversais)
        FilterByDG(dgAdicionais)
        FilterByDG(dgSeletivas)
    End Sub

    Private Sub FilterByDG(dg As DataGridView)
        For Each row As DataGridViewRow In dg.Rows
            If _showOnlySelected Then
                ' Unset cells convert to False, so rows the student never had are hidden in this
                ' mode.
                row.Visible = row.Cells(dgUniversais_colProposta.Index).Value OrElse row.Cells(dgUniversais_colDecidida.Index).Value
            Else
                row.Visible = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Results come in category order, universal first, then selective, then additional.
    ''' </summary>
    Public Function GetSelected() As List(Of DL54_ProcessoMedidas)
        Dim result As New List(Of DL54_ProcessoMedidas)

        result.AddRange(GetSelectedFromDG(dgUniversais, DL54_Categoria.Universais.Id))
        result.AddRange(GetSelectedFromDG(dgSeletivas, DL54_Categoria.Seletivas.Id))
        result.AddRange(GetSelectedFromDG(dgAdicionais, DL54_Categoria.Adicionais.Id))

        Return result
    End Function

    Public Function GetSelectedValidadas() As List(Of DL54_ProcessoMedidas)
        Return GetSelected.FindAll(Function(x) x.Decidida)
    End Function

    Private Function GetSelectedFromDG(dg As DataGridView, idCategoria As Integer) As List(Of DL54_ProcessoMedidas)
        Dim result = New List(Of DL54_ProcessoMedidas)
        For Each row As DataGridViewRow In dg.Rows
            ' Reads columns 1 and 2 by position, and CBool of an empty cell gives False.
            Dim proposta As Boolean = CBool(row.Cells(1).Value)
            Dim decidida As Boolean = CBool(row.Cells(2).Value)

            If proposta OrElse decidida Then
                Dim data As Tuple(Of Integer, DL54_ProcessoMedidas) = row.Tag
                Dim idMedida As Integer = data.Item1
                Dim medida = data.Item2

                ' A ticked row with no stored record becomes a new record for this process,
                ' measure and category; an existing record is updated in place, so the matching
                ' entry in _processo.Medidas changes too.
                If medida Is Nothing Then medida = New DL54_ProcessoMedidas() With {
                    .IdProcesso = _processo.Id,
                    .IdMedida = idMedida,
                    .IdCategoria = idCategoria
                }

                medida.Proposta = proposta
                medida.Decidida = decidida

                result.Add(medida)
            End If
        Next

        Return result
    End Function

    Private Function CheckIfAnyDecididaFromDG(dg As DataGridView) As Boolean
        For Each row As DataGridViewRow In dg.Rows
            If CBool(row.Cells(2).Value) Then Return True
        Next

        Return False
    End Function

    Private Function ValidateMedidas(validaPrecedencias As Boolean) As ValidationResult
        Return ValidateMedidas(GetSelected(), validaPrecedencias)
    End Function
    Private Function ValidateMedidas(selected As List(Of DL54_ProcessoMedidas), validaPrecedencias As Boolean) As ValidationResult
        ' Passes the justification and insufficiency texts together with their label captions, and
        ' lets the caller choose whether precedence rules are checked.
        Return DL54_ValidadorProcessoMedidas.ValidateMedidas(_processo.Sinalizacao.AnoLetivo,
                                                             selected,
                                                             _ctrFundamentacao.GetFundamentacao(),
                                                             _ctrFundamentacao.lblFundamentacao.Text,
                                                             _ctrFundamentacao.GetInsuficienciaMedidas(),
                                                             _ctrFundamentacao.lblInsuficienciaMedidas.Text,
                                                             validaPrecedencias)
    End Function

    Private Sub ShowDetalhesAcomodacoesCurriculares(idMedida As Integer)
        Dim acDaMedida = GetDisciplinasComSubMedidas(idMedida)
        If acDaMedida.Any Then
            MyMsg.W(String.Join(Environment.NewLine, acDaMedida.Select(Function(x) x.DadosAlunoEDisciplina.NomeDisciplina)),
                    "Disciplinas com a medida selecionada")
        End If
    End Sub

    Private Function GetDisciplinasComSubMedidas(idMedida As Integer) As List(Of DL54_AlunoAcomodacoesDisciplina)
        ' The flag check means an empty list is returned straight away when the student has no
        ' disciplines with accommodations.
        Return If(_temDisciplinasComAcomodacoes,
                  _disciplinasComAcomodacoes.FindAll(Function(x) x.IdsMedidas.Contains(idMedida)),
                  New List(Of DL54_AlunoAcomodacoesDisciplina))
    End Function

    Private Function MedidaTemDisciplinasComSubMedidas(idMedida As Integer) As Boolean
        Return If(_temDisciplinasComAcomodacoes,
                  _disciplinasComAcomodacoes.Any(Function(x) x.IdsMedidas.Contains(idMedida)),
                  False)
    End Function

    Private Sub btnUnblock_Click(sender As Object, e As EventArgs) Handles btnUnblock.Click
        ' Lifting the lock needs the user's confirmation; only the Yes callback makes the grids
        ' and justification editable.
        MyMsg.YN("Este processo já tem relatórios associados." & Environment.NewLine &
                 "Os mesmos serão alterados de acordo com os dados escolhidos neste separador, podendo até ser eliminados se já não existirem medidas que os suportem." & Environment.NewLine &
                 "Prosseguir com a edição?",
                 Sub()
                     pnlUnblock.Visible = False
                     IsReadOnly = False
                     SetReadOnly(False)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Handles all three grids; rows without a tag tuple are ignored.
    ''' </summary>
    Private Sub dgUniversais_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgUniversais.CellDoubleClick, dgAdicionais.CellDoubleClick, dgSeletivas.CellDoubleClick
        Dim dg = CType(sender, DataGridView)

        If dg.SkipCellClick(e) Then Return

        Dim row = dg.Rows(e.RowIndex)

        Dim data As Tuple(Of Integer, DL54_ProcessoMedidas) = row.Tag

        If data IsNot Nothing Then
            Dim idMedida = data.Item1

            ShowDetalhesAcomodacoesCurriculares(idMedida)
        End If
    End Sub

    Private Sub dgAdicionais_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgAdicionais.CellValueChanged
        If dgAdicionais.SkipCellClick(e) Then Return

        ' Locked Decidida cells are ignored. Ticking a cell always shows the insufficiency field;
        ' unticking hides it only when no other row in this grid is still decided.
        If e.ColumnIndex = dgAdicionais_colDecidida.Index AndAlso Not dgAdicionais(e.ColumnIndex, e.RowIndex).ReadOnly Then
            If CBool(dgAdicionais(e.ColumnIndex, e.RowIndex).Value) Then
                _ctrFundamentacao.ShowHideInsuficienciaMedidas(True)
            Else
                _ctrFundamentacao.ShowHideInsuficienciaMedidas(CheckIfAnyDecididaFromDG(dgAdicionais))
            End If
        End If
    End Sub

    Public Function CanSave() As DL54_MenuAluno.DL54_MenuAlunoCanSaveResult Implements DL54_MenuAluno.IDL54_MenuAlunoControl.CanSave
        Dim selected = GetSelected()

        'NOVA VALIDACAO (09-2019): Se for EMAEI, passou a ser possível mudar tudo sem precedências

        If _isEMAEI Then
            ' EMAEI users are first validated without precedence rules, so an invalid selection
            ' fails at once.
            Dim vr = ValidateMedidas(selected, False)
            If Not vr.IsValid Then Return DL54_MenuAluno.DL54_MenuAlunoCanSaveResult.FromResult(vr)

            ' New records made by GetSelectedFromDG have no Id assigned, so any new measure makes
            ' this set differ from the stored ids.
            Dim selectedIdsNovos As New HashSet(Of Integer)(selected.Select(Function(x) x.Id))

            Dim noProcessoIds = _processo.Medidas.Select(Function(x) x.Id)

            ' The report check only runs when the process already has an RTP, PEI or PIT report;
            ' otherwise estadoMedidas stays Nothing and the block below is skipped.
            Dim estadoMedidas = If(_processo.TemRTP OrElse _processo.TemPEI OrElse _processo.TemPIT,
                         DL54_Service.VerificaEstadoProcessoMedidas(_processo.Sinalizacao.AnoLetivo, GetSelected),
                         Nothing)

            If estadoMedidas IsNot Nothing Then
                Dim removedRelatorios As New List(Of String)

                ' A report the process has but the new selection no longer supports is listed, for
                ' example "RTP,PIT", and saving is allowed with a loss warning.
                If _processo.TemRTP AndAlso Not estadoMedidas.RTP Then removedRelatorios.Add("RTP")
                If _processo.TemPEI AndAlso Not estadoMedidas.PEI Then removedRelatorios.Add("PEI")
                If _processo.TemPIT AndAlso Not estadoMedidas.PIT Then removedRelatorios.Add("PIT")

                If removedRelatorios.Any Then
                    Return DL54_MenuAluno.DL54_MenuAlunoCanSaveResult.ValidResult(
                        True,
                        $"A alteração das medidas vai resultar na perda permanente dos seguintes relatórios: {String.Join(",", removedRelatorios)}."
                    )
                End If
            End If

            ' If the selection keeps exactly the stored record ids, the lower-level check is skipped.
            If selectedIdsNovos.SetEquals(noProcessoIds) Then Return DL54_MenuAluno.DL54_MenuAlunoCanSaveResult.ValidResult

            'AVISO de NÍVEL INFERIOR sem MEDIDA
            Dim medidasDecididasNovas As List(Of DL54_ProcessoMedidas) = selected.Where(Function(x) x.Decidida).ToList

            ' Only decided measures are checked for missing lower-level categories, and the
            ' warning names each one in lowercase plural joined by " e ".
            Dim categoriasSemPrecedencia As List(Of DL54_Medida_Categoria) = DL54_ValidadorProcessoMedidas.CheckMedidasSemPrecedencia(medidasDecididasNovas)

            If categoriasSemPrecedencia.Any Then
                Dim aviso = $"Este aluno não tem medidas de nível inferior ({String.Join(" e ", categoriasSemPrecedencia.Select(Function(x) x.DescricaoPlural.ToLower))}) assinaladas."

                Return DL54_MenuAluno.DL54_MenuAlunoCanSaveResult.ValidResult(True, aviso)
            End If
        End If

        ' Non-EMAEI users, and EMAEI users whose changes raised no warning above, reach this full
        ' validation with precedence rules on.
        Return DL54_MenuAluno.DL54_MenuAlunoCanSaveResult.FromResult(ValidateMedidas(selected, True))
    End Function

    Public Sub SetDataToSave() Implements DL54_MenuAluno.IDL54_MenuAlunoControl.SetDataToSave
        ' Replaces the stored measures with the grid selection; unticked rows are dropped.
        _processo.Medidas = GetSelected()

        _processo.Fundamentacao = _ctrFundamentacao.GetFundamentacao()
        _processo.EstrategiasDificuldades = _ctrFundamentacao.GetEstrategias()

        _processo.IneficienciaMedidas = _ctrFundamentacao.GetInsuficienciaMedidas()
        ' The insufficiency text is kept only while a decided additional measure exists, the same
        ' rule that controls the field's visibility.
        If Not _processo.Medidas.Any(Function(x) x.IdCategoria = DL54_Categoria.Adicionais.Id AndAlso x.Decidida) Then
            _processo.IneficienciaMedidas = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Does nothing beyond the design-mode check; all setup happens in Populate.
    ''' </summary>
    Private Sub DL54_AlunoMedidas_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Me.IsInDesignMode Then Return
    End Sub

End Class
