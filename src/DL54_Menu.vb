' Lists the students flagged for learning-support measures in the current school year, lets the
' user filter and search them, opens the selected one in the embedded menuAluno control, and
' starts the add, delete, import and bulk actions. Populate(func) must run first: it stores the
' header callback, checks that measures are configured, builds _user from the session, fills the
' action and filter combos, and then loads through LoadAlunos, FiltrarAlunos, FillGridAlunos and
' SelectAluno. _alunos holds every loaded record, and each grid row carries its DL54_Sinalizacao
' in Tag, so handlers read the record straight from the row. After Load registers the control on
' the Bus, React keeps both _alunos and the grid in step with created and deleted flags announced
' elsewhere.
Imports System.Runtime.CompilerServices
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms
Imports EnsinoBasico
Imports EnsinoBasico.Gui
Imports EnsinoBasico.Msg
Imports InovarAlunos.EmbeddedResources
Imports InovarMais.Core
Imports InovarMais.Core.Bus
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Collections.Dictionaries
Imports InovarMais.Core.Shared
Imports InovarMais.Core.Web
Imports InovarMais.Core.Web.Extensions.UI
Imports InovarMais.Core.Web.Style
Imports InovarServices
Imports InovarServices.DALDTOs
Imports InovarServices.EnsinoBasico
Imports InovarServices.SessionObject
Imports InovarServices.AcessoMenusAlunos

Public Class DL54_Menu
    Inherits UserControlBase
    Implements IHandle(Of SinalizacaoAlteradaMessage)


    ''' <summary>
    ''' Keys of the cmbFiltroRTP entries. Nenhum means no RTP-status filter, and every other value
    ''' also requires the active process to have an RTP.
    ''' </summary>
    Private Enum FiltroRTPEnum
        Nenhum
        PorHomologar
        Homologado
        Publicado
        PorPublicar
        PEIPublicado
        PEIPorPublicar
        PITPublicado
        PITPorPublicar
    End Enum


#Region "Disponível para permissões"

    ''' <summary>
    ''' Snapshot of the header's current selection (professor, program, class, subject, shift
    ''' offers), handed to the student-selection dialog. A fresh one is taken through the stored
    ''' callback each time that dialog opens.
    ''' </summary>
    Public Class DadosHeaderSession
        Public Sub New(idProf As Integer, programa As AppItem, idTurma As Integer, idDiscip As Integer, idOfertaTurno As Integer, idsOfertaTurnoProfessor As List(Of Integer))
            IDProfessor = idProf
            ProgramaEscolhido = programa
            Me.IDTurma = idTurma
            IDDisciplina = idDiscip
            Me.IDOfertaTurno = idOfertaTurno
            Me.IDsOfertaTurnoProfessor = idsOfertaTurnoProfessor
        End Sub

        Public Property IDProfessor As Integer
        Public Property ProgramaEscolhido As AppItem
        Public Property IDTurma As Integer
        Public Property IDDisciplina As Integer
        Public Property IDOfertaTurno As Integer

        Public Property IDsOfertaTurnoProfessor As List(Of Integer)
    End Class

    Private _confAcesso As New DefineAcesso
    ''' <summary>
    ''' Supplies the group and descriptive name under which this screen's access configuration is
    ''' looked up. GetConfp returns Nothing until Configure has run.
    ''' </summary>
    Friend Class DefineAcesso
        Implements IConfigureAccess

        Private _configuracao As AcessoMenusAlunos.ConfiguracaoDeAcesso

        Public ReadOnly Property Grupo As String Implements IConfigureAccess.Grupo
            Get
                Return "Área Docente"
            End Get
        End Property

        Public ReadOnly Property NomeDescritivo As String Implements IConfigureAccess.NomeDescritivo
            Get
                Return "DL 54"
            End Get
        End Property

        Public Sub Configure(container As DL54_Menu)
            ' The lookup is keyed only by the Grupo and NomeDescritivo strings, so changing either
            ' text changes which configuration is read.
            _configuracao = AcessoPorJanelaHelper.GetFromAppState.DaConfiguracao(Grupo, NomeDescritivo)
        End Sub

        Public Function GetConfp() As AcessoMenusAlunos.ConfiguracaoDeAcesso
            Return _configuracao
        End Function
    End Class

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ConfAcesso() As IConfigureAccess
        Get
            Return _confAcesso
        End Get
    End Property
#End Region

    ''' <summary>
    ''' _user stays Nothing until Populate passes the configuration check, and LoadAlunos, FillAcoes
    ''' and the row-permission checks all read it.
    ''' </summary>
    Private _anoLetivo As Integer
    Private _idProfessor As Integer?
    Private _alunosFiltered As New List(Of DL54_Sinalizacao)
    ''' <summary>
    ''' Full list of loaded flags, including local adds and removes. Filtering always starts again
    ''' from this list, never from the grid's contents.
    ''' </summary>
    Private _alunos As New List(Of DL54_Sinalizacao)
    Private _deleteIcon As AssemblyResourceHandle
    Private _user As DL54_MenuAluno.DL54_MenuAlunoUser
    Private _isReadOnly As Boolean = False
    ''' <summary>
    ''' Kept so the parameterless Populate can rebuild the view with the same header source when a
    ''' dialog or import asks for a refresh.
    ''' </summary>
    Private _getDadosHeaderSessionFunc As Func(Of DadosHeaderSession)

    ''' <summary>
    ''' Refresh callback handed to the import, assignment and publishing dialogs. It reruns the full
    ''' setup rather than only reloading rows.
    ''' </summary>
    Private Sub Populate()
        Populate(_getDadosHeaderSessionFunc)
    End Sub

    ''' <summary>
    ''' When no measures are configured for the year, shows the message on pnlMain and returns
    ''' False, and Populate then skips the rest of the setup. Otherwise it clears any message left
    ''' by an earlier call.
    ''' </summary>
    Private Function CheckTemConfigs(anoLetivo As Integer) As Boolean
        Dim existe As Boolean = DL54_ConfigService.ExistemMedidasConfiguradas(anoLetivo)
        If Not existe Then
            Dim msg As String = "Não é possível sinalizar alunos, por não haver medidas configuradas para este ano letivo." & Environment.NewLine & "Para fazê-lo, deve contactar-se o administrador de sistema"
            pnlMain.SetNoData(msg)
            Return existe
        Else
            pnlMain.RemoveNoData
        End If

        Return existe
    End Function

    Public Sub Populate(getDadosHeaderSessionFunc As Func(Of DadosHeaderSession))
        crtPesquisa.Populate("Pesquisar (nome, processo, turma)", AddressOf PesquisarAlunos)
        ' Tag True means the advanced-search panel is collapsed and the next click expands it, as
        ' btnPesquisaEx_Click reads it.
        btnPesquisaEx.Tag = True
        _confAcesso.Configure(Me)

        _getDadosHeaderSessionFunc = getDadosHeaderSessionFunc

        Dim sessionH = SessionHelper.GetFromSession
        _anoLetivo = sessionH.AnoLectivo.Inteiro

        'SE HÁ CONFIGURAÇÕES
        If CheckTemConfigs(_anoLetivo) Then
            ' The session's professor id is kept only when positive. A non-admin user without one
            ' therefore loads no rows in LoadAlunos.
            If sessionH.User.IDProfessorInicioSessao > 0 Then _idProfessor = sessionH.User.IDProfessorInicioSessao

            DL54_EquipaEMAEIService.IsEquipaEMAEI_Atual(sessionH.User.ID)
            ' Item1 is team membership and Item2 is coordinator status, as mapped into _user
            ' below.
            Dim equipaOuCoord As Tuple(Of Boolean, Boolean) = DL54_EquipaEMAEIService.IsEquipaOuCoordenadorEMAEI_Atual(sessionH.User.ID)

            ' Classes the user directs, keyed by application: EMAEI for regular classes and
            ' InovarProfi for professional ones. It is filled only for professors, and only for
            ' keys that have classes.
            Dim idsTurmaDT As New Dictionary(Of AppItem, HashSet(Of Integer))
            If sessionH.User.E_Professor() Then
                If sessionH.User.IDsTurmaDirectorTurma.Any Then idsTurmaDT(AppItem.EMAEI) = New HashSet(Of Integer)(sessionH.User.IDsTurmaDirectorTurma)
                If sessionH.User.IDsTurmaDirectorTurmaProfissional.Any Then idsTurmaDT(AppItem.InovarProfi) = New HashSet(Of Integer)(sessionH.User.IDsTurmaDirectorTurmaProfissional)
            End If

            Dim idsTurmaDTNaoEMAEI As Dictionary(Of AppItem, HashSet(Of Integer)) = DL54_Service_PorAplicacao.GetTurmasConfigEMAEI(idsTurmaDT, False)

            _user = New DL54_MenuAluno.DL54_MenuAlunoUser With {
                .IdProfessor = sessionH.User.IDProfessorInicioSessao,
                .IsProfessor = sessionH.User.E_Professor(),
                .IsAdmin = sessionH.User.E_Administrador(),
                .IsCoordenadorEMAEI = equipaOuCoord.Item2,
                .IsEquipaEMAEI = equipaOuCoord.Item1,
                .IsEnsinoEspecial = sessionH.User.E_DocenteEducacaoEspecial(),
                .Nome = sessionH.User.Nome,
                .IdUser = sessionH.User.ID,
                .IP = GetCallerIP(Me),
                .IdsTurmaDiretorTurma = idsTurmaDT,
                .IsInovar = sessionH.User.E_INOVAR(),
                .IdsTurmaDiretorTurmaNaoEMAEI = idsTurmaDTNaoEMAEI}

            ' Loaded once here and reused for every row the user may delete.
            _deleteIcon = MyResources.GetIcon(MyResourcesIcons.Delete)
            pnlFiltroEducEspecial.Visible = _user.IsEnsinoEspecial

            ' Combos are filled before loading, so FiltrarAlunos sees the RTP filter at its empty
            ' Nenhum entry on the first pass.
            FillAcoes()
            FillFiltros()
            LoadAlunos(True)
        End If
    End Sub

    ''' <summary>
    ''' Admin, EMAEI and special-education users load every proposed student. Other users load only
    ''' those tied to their professor id. The third argument is the negation of chkTodosAlunos. If
    ''' neither branch applies, _alunos keeps its previous content. With filter False the grid shows
    ''' every loaded record, whatever the filter controls hold.
    ''' </summary>
    Private Sub LoadAlunos(Optional filter As Boolean = False)

        If _user.IsAdmin OrElse _user.IsEMAEI OrElse _user.IsEnsinoEspecial Then
            _alunos = DL54_Service.GetAlunosPropostos_V2(_anoLetivo, Nothing, Not chkTodosAlunos.Checked)
        ElseIf _idProfessor.HasValue AndAlso _idProfessor.Value > 0 Then
            _alunos = DL54_Service.GetAlunosPropostos_V2(_anoLetivo, _idProfessor, Not chkTodosAlunos.Checked)
        End If

        If filter Then
            FiltrarAlunos()
        Else
            FillGridAlunos(_alunos)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the given list sorted by year id, then class name, then student name.
    ''' For example, year 5 rows come before year 7, and within one year class A comes before class
    ''' B. An empty list hides the student menu and shows a zero total. Otherwise the first sorted
    ''' record is opened at index 0.
    ''' </summary>
    Private Sub FillGridAlunos(alunos As List(Of DL54_Sinalizacao))

        dgAlunos.Clear

        If Not alunos.Any Then
            lblTotal.Text = "Alunos: 0"
            ChangeStatus(True)
        Else

            Dim alunosOrdenados As List(Of DL54_Sinalizacao) = alunos.OrderBy(Function(x) x.DadosTurma.IdAno).ThenBy(Function(x) x.DadosTurma.Turma).ThenBy(Function(x) x.AlunoNome).ToList

            ' The paginator is sized from the final count before any rows are added.
            dgAlunos.AutoPaginator(alunosOrdenados.Count)

            For Each a As DL54_Sinalizacao In alunosOrdenados
                AddRowToDG(a)
            Next

            lblTotal.Text = "Alunos: " & alunosOrdenados.Count
            Me.SelectAluno(alunosOrdenados.FirstOrDefault, 0)
        End If

    End Sub

    ''' <summary>
    ''' Appends a row at the bottom and stores the record in Tag. The delete column gets the icon,
    ''' or Nothing when the user may not delete.
    ''' </summary>
    Private Sub AddRowToDG(al As DL54_Sinalizacao)
        Dim rowIndex As Integer = dgAlunos.Rows.Add(
                                                     al.DadosTurma.NomeTurmaComAno,
                                                     al.AlunoNome,
                                                     al.DataSinalizacao.To_ddmmyyyy_ZeroPadded,
                                                     GetDeleteIconSeTemPermissoes(al))
        dgAlunos.Rows(rowIndex).Tag = al
    End Sub

    ''' <summary>
    ''' Inserts at the top regardless of the sort order, so freshly added flags show first and row 0
    ''' can be selected right away.
    ''' </summary>
    Private Sub InsertRowToDG(al As DL54_Sinalizacao)
        dgAlunos.Rows.Insert(0, al.DadosTurma.NomeTurmaComAno,
                                al.AlunoNome,
                                al.DataSinalizacao.To_ddmmyyyy_ZeroPadded,
                                GetDeleteIconSeTemPermissoes(al))
        dgAlunos.Rows(0).Tag = al
    End Sub

    ''' <summary>
    ''' Builds the action combo. Keys are the ids dispatched in cbxAccoes_SelectedValueChanged, and
    ''' 0 is the placeholder entry. Entries are ordered by their text, not by their key.
    ''' </summary>
    Private Sub FillAcoes()

        Dim acoes As New Dictionary(Of Integer, String)
        acoes.Add(0, "<Outras ações>")

        ' Importing from the previous year is offered only for school years from 2019 onwards.
        If _anoLetivo >= 2019 AndAlso _user.IsAdminOuEMAEI Then acoes.Add(1, "Importar registos do ano anterior")

        If _user.IsAdminOuEMAEI() Then
            acoes.Add(2, "Imprimir relatórios em massa")
            acoes.Add(4, "Atribuir docente de educação especial a aluno com RTP")
            acoes.Add(5, "Disponibilizar documentos ao encarregado de educação")
        End If
        If _user.CanReadLogsGerais Then acoes.Add(3, "Registo de alterações")

        ' With only the placeholder left there is nothing to run, so the combo is hidden.
        cbxAccoes.Visible = acoes.Count > 1

        ' The handler is detached before rebinding, so clearing the data source and setting the
        ' index does not run an action. It is reattached only when the combo has real entries.
        ' Because Populate can run several times, this also stops the handler from piling up.
        RemoveHandler cbxAccoes.SelectedValueChanged, AddressOf cbxAccoes_SelectedValueChanged
        cbxAccoes.DataSource = Nothing
        If acoes.Count > 1 Then
            cbxAccoes.FillCombo(acoes.OrderBy(Function(x) x.Value).ToList, "Value", "Key")
            cbxAccoes.SelectedIndex = 0
            AddHandler cbxAccoes.SelectedValueChanged, AddressOf cbxAccoes_SelectedValueChanged
        End If
        cbxAccoes.DropDownWidth = 300
    End Sub

    ''' <summary>
    ''' Runs the chosen action and then resets the combo to index 0, so the same action can be
    ''' picked again. If index 0 holds the key-0 placeholder, the change event fired by that reset
    ''' does nothing, because only positive ids act.
    ''' </summary>
    Private Sub cbxAccoes_SelectedValueChanged(sender As Object, e As EventArgs)
        If cbxAccoes.SelectedValue Is Nothing Then Return

        Dim idAcao As Integer = CType(cbxAccoes.SelectedValue, Integer)
        If idAcao > 0 Then
            Select Case idAcao
                Case 1
                    ShowImportarAlunos
                Case 2
                    ShowPrintMany()
                Case 3
                    ShowLogs()
                Case 4
                    ShowAtribuirDocenteEduEspecial()
                Case 5
                    ShowPublicarRTP()
            End Select
            cbxAccoes.SelectedIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' Returning Nothing leaves the delete cell blank for rows the user cannot remove.
    ''' </summary>
    Private Function GetDeleteIconSeTemPermissoes(al As DL54_Sinalizacao) As AssemblyResourceHandle
        If Not UserCanRemoveProcesso(al) Then Return Nothing
        Return _deleteIcon
    End Function

    ''' <summary>
    ''' Allowed for admin, EMAEI or the class director of the record's class, or for the professor
    ''' who made the proposal.
    ''' </summary>
    Private Function UserCanRemoveProcesso(al As DL54_Sinalizacao) As Boolean
        Return _user.IsAdminOuEMAEIOuDT(al.DadosTurma) OrElse _user.IsProfessorProposta(al)
    End Function

    ''' <summary>
    ''' Asks the service whether deletion is allowed, then asks for confirmation. Admins see a
    ''' message about removing all related records and the others a message about this record. Both
    ''' confirmations call RemoveProcesso, passing True only for admins.
    ''' </summary>
    Private Sub CheckRemoveProcesso(al As DL54_Sinalizacao, rowIndex As Integer)

        If CheckCanRemoveProcesso(al) Then
            If _user.IsAdmin Then
                MyMsg.YN($"Deseja eliminar todos os registos relativos a medidas de suporte à aprendizagem e à inclusão, do aluno {al.AlunoNome}?", "Confirmação de Eliminação", Sub()
                                                                                                                                                                                          RemoveProcesso(rowIndex, al, True)
                                                                                                                                                                                      End Sub)
            Else
                MyMsg.YN($"Eliminar o registo relativo a medidas de suporte à aprendizagem e à inclusão, do aluno {al.AlunoNome}?", "Confirmação de Eliminação", Sub()
                                                                                                                                                                  RemoveProcesso(rowIndex, al, False)
                                                                                                                                                              End Sub)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A refusal from the service is shown as a warning with the service's own message, and nothing
    ''' is deleted.
    ''' </summary>
    Private Function CheckCanRemoveProcesso(al As DL54_Sinalizacao) As Boolean
        Dim result As ValidationResult = DL54_Service.CanDeleteSinalizacao(al.Id, _user.IsAdminOuEMAEIOuDT(al.DadosTurma))
        If Not result.IsValid Then
            MyMsg.W("Não é possivel remover este processo:" & Environment.NewLine & result.Message)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Deletes through the service first, then drops the record from _alunos and its row from the
    ''' grid. Afterwards it opens the grid's current row, or falls back to row 0, which clears the
    ''' menu when the grid is empty.
    ''' </summary>
    Private Sub RemoveProcesso(rowIndex As Integer, al As DL54_Sinalizacao, removeRelacoes As Boolean)
        DL54_Service.DeleteSinalizacao(al.Id, _user.Nome, _user.IP)

        _alunos.Remove(al)
        RemoveRowFromDG(rowIndex)
        If dgAlunos.CurrentRow IsNot Nothing Then
            SelectAluno(dgAlunos.CurrentRow.Tag, dgAlunos.CurrentRow.Index)
        Else
            SelectRowAndAluno(0)
        End If
    End Sub

    Private Sub RemoveRowFromDG(index As Integer)
        dgAlunos.Rows.RemoveAt(index)
        dgAlunos.Update()
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row is current, so callers must handle an empty grid.
    ''' </summary>
    Private Function TryGetSelectedAluno() As DL54_Sinalizacao
        If dgAlunos.CurrentRow Is Nothing Then Return Nothing
        Return CType(dgAlunos.CurrentRow.Tag, DL54_Sinalizacao)
    End Function

    ''' <summary>
    ''' An empty grid or an index outside 0..Count-1 clears the selection instead, so calling this
    ''' with 0 on an empty grid just hides the menu.
    ''' </summary>
    Private Sub SelectRowAndAluno(rIndex As Integer)
        If dgAlunos.Rows.Count = 0 OrElse rIndex < 0 OrElse rIndex > dgAlunos.Rows.Count - 1 Then
            SelectAluno(Nothing, 0)
            Return
        End If

        dgAlunos.SelectAndSetCurrentRow(rIndex)
        SelectAluno(dgAlunos.Rows(rIndex).Tag, rIndex)
        _currentRowIndex = rIndex
    End Sub


    ''' <summary>
    ''' In edit mode the user is asked to save before switching. Yes goes through
    ''' TrySaveAoMudarDeAluno, and No opens the grid's current row, dropping the pending edits.
    ''' </summary>
    Private Sub dgAlunos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgAlunos.CellClick
        'Exit the cell click to avoid triggering click twice in Gizmox framework
        If dgAlunos.SkipCellClick(e) Then
            Return
        End If

        'Apresentar mensagem de confirmação
        If menuAluno.IsInEditMode Then
            MyMsg.YN("Pretende gravar as alterações?", AddressOf TrySaveAoMudarDeAluno, AddressOf SelectCurrentAluno)
        Else

            ' Makes the clicked row current before reading its Tag, so the record, the index and
            ' the delete check all refer to the clicked row.
            If dgAlunos.CurrentRow.Index <> e.RowIndex Then dgAlunos.SelectAndSetCurrentRow(e.RowIndex)

            Dim sinal As DL54_Sinalizacao = TryGetSelectedAluno()
            ' A click in the delete column by a permitted user starts the deletion checks, and the
            ' clicked student is still opened afterwards.
            If e.ColumnIndex = dgColDelete.Index AndAlso UserCanRemoveProcesso(sinal) Then
                CheckRemoveProcesso(sinal, e.RowIndex)
            End If
            SelectAluno(sinal, dgAlunos.CurrentRow.Index)
        End If
    End Sub

    ''' <summary>
    ''' Index of the row whose student is loaded in menuAluno, used to put the grid back on that row
    ''' when saving fails.
    ''' </summary>
    Private _currentRowIndex As Integer
    Private Sub SelectCurrentAluno()
        Dim aluno As DL54_Sinalizacao = dgAlunos.CurrentRow.Tag
        SelectAluno(aluno, dgAlunos.CurrentRow.Index)
    End Sub

    ''' <summary>
    ''' Clears the menu's edit flag before loading, so the next row change does not prompt again.
    ''' The header name and photo are updated through the Bus with the student's id. Nothing hides
    ''' the menu instead.
    ''' </summary>
    Private Sub SelectAluno(aluno As DL54_Sinalizacao, rIndex As Integer)

        menuAluno.ClearIsInEditMode()


        If aluno Is Nothing Then
            ChangeStatus(True)
        Else
            Bus.Publish(Of EnsinoBasico.Msg.AlteraNomeFotoAluno)(New AlteraNomeFotoAluno(SessionId, aluno.IdAluno))
            ChangeStatus(False)
            menuAluno.Populate(aluno, _user)
            Threading.Thread.Sleep(200)
            _currentRowIndex = rIndex
        End If

    End Sub

    ''' <summary>
    ''' The grid selection moves only if the save succeeded. On failure the grid returns to
    ''' _currentRowIndex, so it still points at the student whose edits are pending.
    ''' </summary>
    Private Sub TrySaveAoMudarDeAluno()
        Dim done As Boolean = menuAluno.Save(False, Sub()
                                                        SelectCurrentAluno()
                                                    End Sub)
        'Só mudar de select, se foi gravado com sucesso
        If Not done Then
            dgAlunos.SelectAndSetCurrentRow(_currentRowIndex)
            Return
        End If

        SelectCurrentAluno()

    End Sub

    Private Sub btnSinalizar_Click(sender As Object, e As EventArgs) Handles btnSinalizar.Click
        ShowSinalizarAlunos
    End Sub

    ''' <summary>
    ''' Does nothing without a header callback. The ids of already loaded students are passed to the
    ''' dialog, and chosen students come back through AddAlunos.
    ''' </summary>
    Private Sub ShowSinalizarAlunos()
        If _getDadosHeaderSessionFunc Is Nothing Then Return

        Dim alunosIn As List(Of Integer) = _alunos.Select(Function(x) x.IdAluno).ToList

        Dim jSel As New JSelecionaAlunos


        ' Admin and EMAEI users pick from the EMAEI program. Director status is checked against
        ' the header's program and class.
        Dim useProgEMAEI As Boolean = _user.IsAdmin OrElse _user.IsEMAEI
        Dim dadosHead As DadosHeaderSession = _getDadosHeaderSessionFunc.Invoke
        Dim isDT As Boolean = _user.IsDT(dadosHead.ProgramaEscolhido, dadosHead.IDTurma)
        jSel.PopulateForm(useProgEMAEI, isDT, dadosHead.IDProfessor, dadosHead.ProgramaEscolhido, dadosHead.IDTurma, dadosHead.IDDisciplina, dadosHead.IDOfertaTurno, dadosHead.IDsOfertaTurnoProfessor, alunosIn, AddressOf AddAlunos)


        jSel.ShowDialog()
    End Sub

    ''' <summary>
    ''' Flags each chosen student not yet flagged this year, fills in the returned record locally
    ''' from the dialog's data, and inserts it at the top of the grid. Class names are fetched in
    ''' one batch per application over distinct class ids rather than once per student. Students
    ''' already flagged are skipped and reported together in one warning.
    ''' </summary>
    Private Sub AddAlunos(toAdd As IEnumerable(Of DTOAlunosDaDisciplinaDoProfessor))
        If Not (toAdd IsNot Nothing AndAlso toAdd.Any) Then Return

        Dim alreadySinalizados As New List(Of String)

        Dim hashNomeTurmasEMAEI As New Dictionary(Of Integer, String)
        Dim hashNomeTurmasEMAEIProfi As New Dictionary(Of Integer, String)

        If toAdd.Any(Function(x) x.AplicacaoOrigem = AppItem.EMAEI) Then hashNomeTurmasEMAEI = UtilService.HashNomesTurmas(toAdd.Where(Function(x) x.AplicacaoOrigem = AppItem.EMAEI).Select(Function(x) x.FK_Turma).Distinct, True, " ", "")

        If toAdd.Any(Function(x) x.AplicacaoOrigem = AppItem.InovarProfi) Then hashNomeTurmasEMAEIProfi = UtilService.HashNomesTurmasProfissional(toAdd.Where(Function(x) x.AplicacaoOrigem = AppItem.InovarProfi).Select(Function(x) x.FK_Turma).Distinct, True, False, " ", "")

        Dim dadosAdded As Boolean = False
        For Each al In toAdd

            If DL54_Service.ExisteSinalizacao(al.FK_Aluno, _anoLetivo) Then
                alreadySinalizados.Add(al.NomeAluno)
                Continue For
            End If

            Dim nomeTurma As String = ""
            If al.AplicacaoOrigem = AppItem.InovarProfi Then
                ' A class id missing from the lookup gives Nothing as the class name.
                nomeTurma = hashNomeTurmasEMAEIProfi.Try(al.FK_Turma, Nothing)
            Else
                nomeTurma = hashNomeTurmasEMAEI.Try(al.FK_Turma, Nothing)
            End If

            Dim dadosTurma As New DL54_Turma(al.AplicacaoOrigem, al.FK_Ano, "", al.FK_Turma, "", nomeTurma)

            ' The service creates both the flag and its process. Name, class, enrolment and
            ' process number are then set on the returned object for display.
            Dim addedSinal As DL54_Sinalizacao = DL54_Service.AddSinalizacaoEProcesso(_anoLetivo, al.FK_Aluno, _user.IdProfessor, _user.IdUser, _user.Nome, _user.IP)
            addedSinal.AlunoNome = al.NomeAluno
            addedSinal.DadosTurma = dadosTurma
            addedSinal.IdMatricula = al.IDMatricula
            addedSinal.NumeroProcesso = al.Processo

            _alunos.Add(addedSinal)
            InsertRowToDG(addedSinal)
            dadosAdded = True
        Next

        If alreadySinalizados.Count > 0 Then
            MyMsg.W("Os alunos seguintes já estão sinalizados:" & Environment.NewLine & String.Join(Environment.NewLine, alreadySinalizados), "Aviso")
        End If

        ' Each new row goes in at index 0, so the last student added ends up on top and is the one
        ' selected. For example, adding A then B leaves B at row 0 and A at row 1.
        If dadosAdded Then SelectRowAndAluno(0)
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs)
        ShowImportarAlunos()
    End Sub

    ''' <summary>
    ''' The import dialog gets the loaded student ids and calls OnImportAlunos when it finishes.
    ''' </summary>
    Private Sub ShowImportarAlunos()
        Dim alunosIn As List(Of Integer) = _alunos.Select(Function(x) x.IdAluno).ToList

        Dim jImp As New DL54_JImportarProcessos
        jImp.ShowDialog()
        jImp.Populate(_anoLetivo, _user.IdProfessor, _user.IdUser, _user.Nome, _user.IP, alunosIn, AddressOf OnImportAlunos)
    End Sub

    ''' <summary>
    ''' The import result is not inspected. The whole view is rebuilt through Populate.
    ''' </summary>
    Private Sub OnImportAlunos(res As DL54_ImportService.DL54_ImportResult)
        Populate()
    End Sub

    ''' <summary>
    ''' Always clears the menu's previous no-data text. When empty, it hides the menu, sends id 0 to
    ''' clear the header's student, and shows the "no flagged students" message.
    ''' </summary>
    Private Sub ChangeStatus(isEmpty As Boolean)
        menuAluno.Visible = Not isEmpty
        menuAluno.RemoveNoData()

        If isEmpty Then
            Bus.Publish(Of EnsinoBasico.Msg.AlteraNomeFotoAluno)(New AlteraNomeFotoAluno(SessionId, 0))
            menuAluno.SetNoData("Não há alunos sinalizados")
        End If
    End Sub

    Private Sub btnLogs_Click(sender As Object, e As EventArgs)
        ShowLogs()
    End Sub
    ''' <summary>
    ''' Opens the change log scoped to the loaded students and starting on the selected one, if any.
    ''' When there are no records, it closes the dialog and warns instead.
    ''' </summary>
    Private Sub ShowLogs()
        Dim alunosIDsIn As New List(Of Integer)
        If _alunos IsNot Nothing AndAlso _alunos.Any Then alunosIDsIn = _alunos.Select(Function(x) x.IdAluno).ToList

        'get selected aluno ID -> if not null
        Dim idAlunoStart As Integer? = Nothing
        Dim al As DL54_Sinalizacao = TryGetSelectedAluno
        If al IsNot Nothing Then idAlunoStart = al.IdAluno


        Using jLog As New DL54_JLogAlunoViewer
            jLog.ShowDialog()
            jLog.Populate(_anoLetivo, idAlunoStart, alunosIDsIn, _user)

            If Not jLog.TemRegistos Then
                jLog.Close()
                MyMsg.W("Não existem registos de alterações")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Registration is skipped in the designer. Once registered, the control receives
    ''' SinalizacaoAlteradaMessage through React, identified by SessionId.
    ''' </summary>
    Private Sub DL54_Menu_Load(sender As Object, e As EventArgs) Handles Me.Load
        If DesignMode Then Return
        Bus.Register(Of SinalizacaoAlteradaMessage)(Me)
    End Sub

    ''' <summary>
    ''' In edit mode the user is asked to save first. Both answers end with an unfiltered reload,
    ''' and No drops the pending edits.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        If menuAluno.IsInEditMode Then
            MyMsg.YN("Pretende gravar as alterações?", AddressOf SaveAndRefreshAlunos, Sub() LoadAlunos(False))
        Else
            LoadAlunos()
        End If
    End Sub

    ''' <summary>
    ''' The reload happens either through the save callback or right after a successful save.
    ''' </summary>
    Private Sub SaveAndRefreshAlunos()
        Dim done As Boolean = menuAluno.Save(False, Sub() LoadAlunos(False))
        If done Then
            LoadAlunos()
        End If
    End Sub

    Private Sub btnPrintMany_Click(sender As Object, e As EventArgs)
        ShowPrintMany()
    End Sub

    Private Sub ShowPrintMany()
        Using jp As New DL54_JReports
            jp.ShowDialog()
            jp.Populate(_anoLetivo)
        End Using
    End Sub


    ''' <summary>
    ''' Works on the loaded list and rebuilds the view through the parameterless Populate when the
    ''' dialog asks.
    ''' </summary>
    Private Sub ShowAtribuirDocenteEduEspecial()
        Using jUes As New DL54_JUserEducEspecialAlunos
            jUes.Populate(_alunos, AddressOf Populate, _user.Nome, _user.IP)
            jUes.ShowDialog()
        End Using
    End Sub

    Private Sub ShowPublicarRTP()
        Using jPrtp As New DL54_JPublicarRTPs
            jPrtp.Populate(_alunos, AddressOf Populate, _user.Nome, _user.IP)
            jPrtp.ShowDialog()
        End Using
    End Sub

    Public ReadOnly Property Identity As String Implements IHandle(Of SinalizacaoAlteradaMessage).Identity
        Get
            Return SessionId
        End Get
    End Property
    ''' <summary>
    ''' A message with id 0 is ignored. A created flag is fetched and appended at the bottom,
    ''' unsorted and without the current filters, only when it is not already loaded. A deleted flag
    ''' is removed from _alunos, and the grid is scanned from the bottom, removing only the first
    ''' matching row found. The selection and the total label are left as they were.
    ''' </summary>
    Public Sub React(message As SinalizacaoAlteradaMessage) Implements IHandle(Of SinalizacaoAlteradaMessage).React

        If message.IdSinalizacao = 0 Then Return

        If message.TipoAlteracao = SinalizacaoAlteradaMessage.TipoAlteracaoEnum.Criada Then
            If (Not _alunos.Any(Function(x) x.Id = message.IdSinalizacao)) Then
                Dim addedSinal As DL54_Sinalizacao = DL54_Service.GetSinalizacao(message.IdSinalizacao)
                If addedSinal IsNot Nothing Then
                    _alunos.Add(addedSinal)
                    AddRowToDG(addedSinal)
                End If
            End If
        ElseIf message.TipoAlteracao = SinalizacaoAlteradaMessage.TipoAlteracaoEnum.Apagada Then

            _alunos.RemoveAll(Function(x) x.Id = message.IdSinalizacao)
            For i As Integer = dgAlunos.Rows.Count - 1 To 0 Step -1
                Dim sin As DL54_Sinalizacao = dgAlunos.Rows(i).Tag

                If sin IsNot Nothing AndAlso sin.Id = message.IdSinalizacao Then
                    RemoveRowFromDG(i)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Nenhum, with empty text, comes first and is selected, meaning no RTP filter. The handler is
    ''' detached while filling so this does not trigger filtering.
    ''' </summary>
    Private Sub FillFiltros()
        Dim filtros As New Dictionary(Of FiltroRTPEnum, String)
        filtros.Add(FiltroRTPEnum.Nenhum, "")
        filtros.Add(FiltroRTPEnum.PorHomologar, "RTP por homologar")
        filtros.Add(FiltroRTPEnum.Homologado, "RTP homologado")
        filtros.Add(FiltroRTPEnum.Publicado, "RTP homologado publicado")
        filtros.Add(FiltroRTPEnum.PorPublicar, "RTP homologado por publicar")

        filtros.Add(FiltroRTPEnum.PEIPublicado, "PEI publicado")
        filtros.Add(FiltroRTPEnum.PEIPorPublicar, "PEI por publicar")

        filtros.Add(FiltroRTPEnum.PITPublicado, "PIT publicado")
        filtros.Add(FiltroRTPEnum.PITPorPublicar, "PIT por publicar")

        RemoveHandler cmbFiltroRTP.SelectedIndexChanged, AddressOf cmbFiltroRTP_SelectedIndexChanged
        cmbFiltroRTP.FillCombo(filtros.ToList, "Value", "Key")
        cmbFiltroRTP.SelectedIndex = 0
        AddHandler cmbFiltroRTP.SelectedIndexChanged, AddressOf cmbFiltroRTP_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Builds one predicate, starting from always-true and ANDing one condition per active control,
    ''' then refills the grid from _alunos. Records without an active process fail every active
    ''' filter. For example, PEIPorPublicar keeps only records whose process has RTP, has PEI, and
    ''' has PEI_Publicado False.
    ''' </summary>
    Private Sub FiltrarAlunos()

        Dim preds As Func(Of DL54_Sinalizacao, Boolean) = Function(x) True


        If chkRTP.Checked Then
            preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso x.ProcessoAtivo.RTP)
        End If

        If chkPEI.Checked Then
            preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso x.ProcessoAtivo.PEI)
        End If

        If chkPIT.Checked Then
            preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso x.ProcessoAtivo.PIT)
        End If

        If chkRedutorTurma.Checked Then
            preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso x.ProcessoAtivo.RTP_ReduzTurma)
        End If


        If pnlFiltroEducEspecial.Visible AndAlso chkEducEspecialAlunos.Checked Then
            preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso _user.IsEnsinoEspecialDoProcesso(x.ProcessoAtivo))
        End If

        If cmbFiltroRTP.SelectedValue IsNot Nothing Then
            Dim f As FiltroRTPEnum = CType(cmbFiltroRTP.SelectedValue, FiltroRTPEnum)
            If f <> FiltroRTPEnum.Nenhum Then

                preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso x.ProcessoAtivo.RTP)

                If f = FiltroRTPEnum.PorHomologar Then
                    preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso Not x.ProcessoAtivo.Homologacao.HasValue)
                Else 'Neste caso ja temos garantidas as anteriores. Só verificar as posteriores
                    ' The predicates below dereference ProcessoAtivo directly and rely on this
                    ' guard being combined ahead of them.
                    preds = preds.And(Function(x) x.ProcessoAtivo IsNot Nothing)

                    If f = FiltroRTPEnum.Homologado Then
                        preds = preds.And(Function(x) x.ProcessoAtivo.Homologacao.HasValue)

                    ElseIf f = FiltroRTPEnum.Publicado OrElse f = FiltroRTPEnum.PorPublicar Then
                        ' Both RTP publication options also require homologation, and Publicado
                        ' keeps only RTP_Publicado True.
                        preds = preds.And(Function(x) x.ProcessoAtivo.Homologacao.HasValue AndAlso
                                                    x.ProcessoAtivo.RTP_Publicado = (f = FiltroRTPEnum.Publicado))

                    ElseIf f = FiltroRTPEnum.PEIPublicado OrElse f = FiltroRTPEnum.PEIPorPublicar Then
                        preds = preds.And(Function(x) x.ProcessoAtivo.PEI AndAlso
                                                    x.ProcessoAtivo.PEI_Publicado = (f = FiltroRTPEnum.PEIPublicado))
                    ElseIf f = FiltroRTPEnum.PITPublicado OrElse f = FiltroRTPEnum.PITPorPublicar Then
                        preds = preds.And(Function(x) x.ProcessoAtivo.PIT AndAlso
                                                    x.ProcessoAtivo.PIT_Publicado = (f = FiltroRTPEnum.PITPublicado))
                    End If
                End If

            End If
        End If

        ' A student name, with accents stripped, must contain every space-separated word in any
        ' order, so "ana silva" matches "Ana Maria Silva". Otherwise the class name must contain
        ' the whole text, accents kept, or the process number must equal it exactly. Any one of
        ' the three is enough.
        If Not String.IsNullOrWhiteSpace(crtPesquisa.SearchText) Then
            Dim searchTextLower As String = crtPesquisa.SearchText.ToLower
            Dim words As String() = Split(StripAccents(searchTextLower), " ")

            preds = preds.And(Function(x)
                                  If ContainsAllStrings(StripAccents(x.AlunoNome.ToLower), words) Then Return True
                                  If x.DadosTurma IsNot Nothing AndAlso x.DadosTurma.NomeTurmaComAno.ToLower.Contains(searchTextLower) Then Return True
                                  If x.NumeroProcesso.ToString = searchTextLower Then Return True
                                  Return False
                              End Function)
        End If

        FillGridAlunos(_alunos.Where(preds).ToList)
    End Sub

    ''' <summary>
    ''' The passed text is ignored, because FiltrarAlunos reads crtPesquisa.SearchText itself.
    ''' </summary>
    Private Sub PesquisarAlunos(searchFilter As String)
        FiltrarAlunos()
    End Sub

    ''' <summary>
    ''' An empty word array returns True. Doubled spaces in the search produce empty words, which
    ''' every string contains.
    ''' </summary>
    Private Function ContainsAllStrings(source As String, toFind As String()) As Boolean

        For Each w As String In toFind
            If Not source.Contains(w) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns False for an empty array, since no word is found.
    ''' </summary>
    Private Function ContainsAnyString(source As String, toFind As String()) As Boolean

        For Each w As String In toFind
            If source.Contains(w) Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Toggles the advanced-search panel. It opens 120 high when the special-education filter row
    ''' is visible, and 96 otherwise.
    ''' </summary>
    Private Sub btnPesquisaEx_Click(sender As Object, e As EventArgs) Handles btnPesquisaEx.Click
        Dim expand As Boolean = CType(btnPesquisaEx.Tag, Boolean)

        If expand Then
            btnPesquisaEx.CustomTemplate = "BtBarraCollapse"
            ToolTip1.SetToolTip(btnPesquisaEx, "Ocultar pesquisa avançada")
            pnlPesquisaEx.Height = If(pnlFiltroEducEspecial.Visible, 120, 96)
        Else
            btnPesquisaEx.CustomTemplate = "BtBarraExpand"
            ToolTip1.SetToolTip(btnPesquisaEx, "Mostrar pesquisa avançada")
            pnlPesquisaEx.Height = 0
        End If
        btnPesquisaEx.Tag = Not expand
        btnPesquisaEx.ForceApply
    End Sub

    ''' <summary>
    ''' The option changes the service query, so it reloads
    ''' from the service and then refilters.
    ''' </summary>
    Private Sub chkTodosAlunos_Click(sender As Object, e As EventArgs) Handles chkTodosAlunos.Click
        LoadAlunos(True)
    End Sub

    ''' <summary>
    ''' These checkboxes only refilter the already loaded list. Unlike chkTodosAlunos, they make no
    ''' service call.
    ''' </summary>
    Private Sub chkFiltros_Click(sender As Object, e As EventArgs) Handles chkRTP.Click, chkPIT.Click, chkPEI.Click, chkRedutorTurma.Click, chkEducEspecialAlunos.Click
        FiltrarAlunos()
    End Sub

    Private Sub cmbFiltroRTP_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFiltroRTP.SelectedIndexChanged
        FiltrarAlunos()
    End Sub
End Class
