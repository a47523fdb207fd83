' Shows a read-only grid of DL54 measures-efficacy assessments for one subject offering of a
' class, with one column per assessment moment, and lets users open an editor for the active
' moment, export to Excel and mark the clicked student in the session. Populate must run first: it
' stores the context fields, loads the moment configuration and offerings, fills the subject
' combo, builds the grid columns and loads rows. BuildGrid and FillGrid must agree on column
' layout, and FillGrid reruns on subject change, after the editor saves, and from Populate. The
' populated flag keeps the combo's change event from reloading rows while Populate is still
' setting things up.
Imports System.ComponentModel
Imports EnsinoBasico
Imports EnsinoBasico.Extensions
Imports InovarServices
Imports System.Drawing
Imports EnsinoBasico.Msg
Imports Gizmox.WebGUI.Forms

Imports InovarDal
Imports InovarDal.ExtensionsDB
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Shared
Imports InovarServices.EnsinoBasico
Imports InovarServices.InstrumentosDeAvaliacao
Imports InovarServices.Semestres
Imports InovarServices.AcessoMenusAlunos

Public Class DL54_MenuAvaliacao

    Private _getDadosHeaderSessionFunc As Func(Of DL54_Menu.DadosHeaderSession)

    ''' <summary>
    ''' Moments, active moment, semester mode and per-moment extras; read by BuildGrid,
    ''' GetAvaliacoes, the editor launch and the Excel export, so it must be set before any of them
    ''' run.
    ''' </summary>
    Public Property ConfigMomentos As MomentosDeAvaliacaoHelper.MomentoWithAtivo

    ''' <summary>
    ''' Separator columns are named with this prefix plus the moment id, for example "colSep_3" for
    ''' moment 3.
    ''' </summary>
    Friend Property ColumnName_Prefix_Separador As String = "colSep_"

    ''' <summary>
    ''' Rebuilt empty on each BuildGrid call, then filled with one separator column name per moment.
    ''' </summary>
    Public Property SeparadoresColumnNames As List(Of String)

    Dim _anoLetivo, _idTurma, _idAno As Integer
    Dim _ofertasTurma As List(Of OfertasDaTurma) = New List(Of OfertasDaTurma)
    ''' <summary>
    ''' Kept False during Populate so combo changes made there do not trigger FillGrid before the
    ''' columns exist.
    ''' </summary>
    Dim populated As Boolean = False
    Dim _isDTorAdmin As Boolean
    Dim _showProcesso As Boolean
    Private _app As AppItem
    Private _idProfessor As Integer

    Private Function GetDisciplinaSelecionada() As OfertasDaTurma
        ' SelectedValue is an Object, so the match compares both ids as strings; returns Nothing
        ' when no offering has the selected id.
        Return (_ofertasTurma.FirstOrDefault(Function(x) x.IdOfertaCurricular.ToString = cbxDisciplinas.SelectedValue.ToString))
    End Function

    Private _idDisciplina As Integer

    Dim _usaPropostas As Boolean

    Public Sub Populate(app As AppItem,
                        idTurma As Integer,
                        idAno As Integer, idProfessor As Integer,
                        excluirDisciplinasTecnologicas As Boolean,
                        idOfertaCurricular As Integer,
                        isDTOrAdmin As Boolean)
        Dim session = SessionHelper.GetFromSession
        Me._app = app
        Me._idTurma = idTurma
        Me._idProfessor = idProfessor
        Me._anoLetivo = session.AnoLectivo.Inteiro
        Me._isDTorAdmin = isDTOrAdmin
        Me._idAno = idAno


        ' When the class has no DL54 records, only the no-data message is shown and none of the
        ' later setup runs.
        If Not DL54_AvaliacaoMedidasService.VerificaTurmaTemDL54(Me._anoLetivo, Me._app, Me._idTurma) Then
            'Apresentar informação
            Me.SetNoData("Não existem registos do DL54 para a turma selecionada")
            Return
        Else
            Me.RemoveNoData()
        End If

        Me.populated = False

        Me.ConfigMomentos = MomentosDeAvaliacaoHelper.
            MomentoWithAtivo.
            CreateFromSemestresOrClassica(idTurma, app, Me._anoLetivo, session.AnoLectivo.Periodo)
        ' Proposals are used only under SGP with proposals enabled in the moment configuration,
        ' and the year-level check below can still turn them off.
        Me._usaPropostas = app = AppItem.SGP AndAlso ConfigMomentos.UsaPropostas
        If Me._app = AppItem.SGP Then
            Dim turmaService = New TurmaServiceNovoLayout()
            Dim niveis = turmaService.VerificaNivelPeloAno(_idAno)
            ' Secondary or CET years never use proposals, whatever the moment configuration says.
            If niveis(NivelEnsino.Secundario) OrElse niveis(NivelEnsino.CET) Then
                Me._usaPropostas = False
            End If
        End If


        ' The caller's value is overwritten, so the service is always asked with False here.
        excluirDisciplinasTecnologicas = False

        Dim lst_ofertas = DL54_AvaliacaoMedidasService.GetDisciplinasParaAvaliar(app,
                                                                                 idTurma,
                                                                                 excluirDisciplinasTecnologicas)
        ' Directors or admins see every offering; other users get at most the single offering
        ' matching idOfertaCurricular, or an empty list if none matches.
        If Me._isDTorAdmin Then
            Me._ofertasTurma = lst_ofertas
        Else
            Me._ofertasTurma = New List(Of OfertasDaTurma)
            Dim dispseleccionada = lst_ofertas.Find(Function(x) x.IdOfertaCurricular = idOfertaCurricular)
            If dispseleccionada IsNot Nothing Then
                ' An offering split across several shifts is narrowed to the shifts this teacher
                ' has, so later queries only return those students.
                If (dispseleccionada.IDsOfertaTurno.Count > 1 AndAlso Not Me._isDTorAdmin) Then
                    dispseleccionada.IDsOfertaTurno = DL54_AvaliacaoMedidasService.GetIdsOfertaTurnoProfessor(Me._app, Me._idProfessor, Me._idTurma, dispseleccionada.IDDisciplina, dispseleccionada.IDMatrizCurricular).ToArray()
                End If
                _ofertasTurma.Add(dispseleccionada)
            End If
        End If

        FillComboDisciplinas(cbxDisciplinas)

        ' Preselects the requested offering if present; admins otherwise fall back to the first
        ' offering, and anyone else is left with no selection and therefore an empty grid.
        If (Me._ofertasTurma.Any(Function(x) x.IdOfertaCurricular = idOfertaCurricular)) Then
            cbxDisciplinas.SelectedValue = idOfertaCurricular
        ElseIf (Me._isDTorAdmin AndAlso Me._ofertasTurma.Any) Then
            cbxDisciplinas.SelectedValue = Me._ofertasTurma.First.IdOfertaCurricular
        Else
            'fica vazio
        End If
        ' Only directors or admins can switch subjects; everyone else sees just the preselected
        ' one.
        cbxDisciplinas.Visible = Me._isDTorAdmin

        BuildGrid(Me.dg, Me.pnlHeaders)
        FillGrid()


        If Me._isDTorAdmin Then
            BuildBarraImpressoes(pnlImpressaoReports, {
                                     New EB209k(False),
                                     New EB209L(Me._app = AppItem.AEC, True)
                                 })
        End If


        ' From here on a combo change reloads the rows.
        Me.populated = True
    End Sub

    Friend Sub FillComboDisciplinas(cmb As ComboBox)


        ' Key holds the offering id and Value the subject name, matching the value and display
        ' members given to SetDataSource.
        Dim dt As New DataTable
        dt.Columns.Add("Key", GetType(Integer))
        dt.Columns.Add("Value", GetType(String))
        dt.AcceptChanges()

        For Each d In _ofertasTurma
            dt.Rows.Add(d.IdOfertaCurricular, d.Disciplina)
        Next

        dt.AcceptChanges()

        cmb.SetDataSource(dt, "Key", "Value")

    End Sub

    ''' <summary>
    ''' Clears existing columns and header controls, so it can be called again; the column order it
    ''' produces is what FillGrid relies on when writing values.
    ''' </summary>
    Friend Sub BuildGrid(ByVal dg As DataGridView, ByVal pnlHeaders As Panel)
        SeparadoresColumnNames = New List(Of String)

        dg.Columns.Clear()
        pnlHeaders.Controls.Clear()

        Dim groups As New List(Of SemestresDGHelper.GroupColunas)
        Dim grupo As SemestresDGHelper.GroupColunas

        ' The first group has no header control and holds the four fixed student columns.
        grupo = New SemestresDGHelper.GroupColunas(Nothing)

        grupo.AddColumn("colNumero", "N.º", 70)
        grupo.AddColumn("colNome", "Nome", 100, , True, align:=DataGridViewContentAlignment.MiddleLeft)
        grupo.AddColumn("colSit", "Sit.", 40, "Situação")
        grupo.AddColumn("colDataSit", "Data Situação", 100, "Data da situação")

        groups.Add(grupo)

        Dim widthMedidas = 100

        ' Each moment adds a 5-pixel separator group followed by a group with one "Medidas"
        ' column; with two moments the grid has 4 + 2 + 2 = 8 columns.
        For Each periodo In Me.ConfigMomentos.momentos

            Dim idPeriodo = periodo.Id

            groups.Add(SemestresDGHelper.GroupColunas.Separador(Me.ColumnName_Prefix_Separador & idPeriodo, 5))
            SeparadoresColumnNames.Add(Me.ColumnName_Prefix_Separador & idPeriodo)

            Dim header As Control

            ' With proposals the header comes from the moment plus its extra configuration;
            ' otherwise it is a plain header with the moment's name.
            If Not Me._usaPropostas Then
                header = SemestresDGHelper.GroupColunas.BuildHeaderControl(periodo.Designacao, True)
            Else
                Dim configExtra = Me.ConfigMomentos.GetConfigExtraPeriodo(idPeriodo)
                header = AvaliacoesSemestraisDGColumnHeader.CreateFromConfigForDisplay(False, periodo, configExtra)
            End If

            grupo = New SemestresDGHelper.GroupColunas(header)

            groups.Add(grupo)

            grupo.AddColumn("colNota_" & idPeriodo, "Medidas", widthMedidas, periodo)

            ' The active moment's columns get a light blue background to set them apart.
            If periodo.Id = ConfigMomentos.MomentoAtivo.Id Then
                For Each col In grupo.Colunas
                    col.BackColor = Color.FromArgb(227, 239, 255)
                Next
            End If


        Next


        Dim cg As New SemestresDGHelper
        cg.AddGroupedColumns(dg, pnlHeaders, groups)

    End Sub


    ''' <summary>
    ''' Writes one row per student, tagging each row with its assessment object so click handlers
    ''' can read it back.
    ''' </summary>
    Friend Sub FillGrid()
        dg.Clear()


        Dim dispSeleccionada = Me.GetDisciplinaSelecionada()

        ' Resets and, when needed, shows the missing-assessment-type warning before rows load.
        If dispSeleccionada IsNot Nothing Then
            BloqueiaEAvisaCasoNaoTenhaTipoAvaliacao(dispSeleccionada.IDMatrizCurricular, dispSeleccionada.IDDisciplina)

        End If


        Dim avaliacoes = GetAvaliacoes(dispSeleccionada)

        For Each aval In avaliacoes
            Dim row = dg.Rows(dg.Rows.Add())
            Dim valores As New List(Of Object)
            ' Shows the process number when _showProcesso is set, otherwise the class order
            ' number.
            valores.Add(If(_showProcesso, aval.Aluno.Processo, aval.Aluno.NumeroOrdem))
            valores.Add(aval.Aluno.Nome)
            valores.AddRange({aval.Situacao, aval.DataSituacao})
            ' Each moment writes a blank for its separator column and then the efficacy
            ' description, blank when none is set, keeping the values in step with BuildGrid's
            ' columns.
            For Each avaliacaoMomento In aval.Avaliacoes
                valores.Add("")
                Dim efic = ""
                If avaliacaoMomento.EficaciaMedidas IsNot Nothing Then
                    efic = avaliacaoMomento.EficaciaMedidas.Descricao
                End If
                valores.Add(efic)
            Next
            row.SetValues(valores.ToArray)
            dg.LastRow().Tag = aval
        Next


    End Sub

    Private Function GetAvaliacoes(disciplinaSelecionada As OfertasDaTurma) As List(Of DL54_AvaliacaoAlunoDisciplina)

        ' With no subject selected the grid stays empty instead of calling the service.
        If disciplinaSelecionada Is Nothing Then Return New List(Of DL54_AvaliacaoAlunoDisciplina)

        Return DL54_AvaliacaoMedidasService.GetAvaliacoesPorDisciplina(Me._app,
                                                                       Me._anoLetivo,
                                                                       Me._idTurma,
                                                                       disciplinaSelecionada.IDDisciplina,
                                                                       disciplinaSelecionada.IDsOfertaTurno.ToList,
                                                                       disciplinaSelecionada.IDGrupoOpcaoDisciplinar,
                                                                       disciplinaSelecionada.IdTipo,
                                                                       disciplinaSelecionada.IDMatrizCurricular,
                                                                       Me.ConfigMomentos.momentos,
                                                                       Me.ConfigMomentos.MomentoAtivo,
                                                                       Me.ConfigMomentos.IsSemestres)

    End Function

    ''' <summary>
    ''' Convenience overload that uses the subject currently selected in the combo.
    ''' </summary>
    Private Function GetAvaliacoes() As List(Of DL54_AvaliacaoAlunoDisciplina)

        Return GetAvaliacoes(Me.GetDisciplinaSelecionada)

    End Function


    Private Sub cbxDisciplinas_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDisciplinas.SelectedValueChanged
        If Me.populated Then

            Me.FillGrid()

        End If
    End Sub

    ''' <summary>
    ''' Stores the clicked student's enrolment in the session report state and publishes a message
    ''' so other views can show that student's name and photo.
    ''' </summary>
    Private Sub dg_CellClick(ByVal sender As Object, ByVal e As Gizmox.WebGUI.Forms.DataGridViewCellEventArgs) Handles dg.CellClick
        If dg.SkipCellClick(e) Then Exit Sub

        Dim avaliacao = CType(dg.Rows(e.RowIndex).Tag, DL54_AvaliacaoAlunoDisciplina)

        Dim session = SessionHelper.GetFromSession
        session.Report.MatriculaStartAdd(avaliacao.Aluno.IdMatricula, avaliacao.Aluno.Id)
        session.SetToSession()

        Bus.Publish(New AlteraNomeFotoAluno(Me.SessionId, avaliacao.Aluno.Id))

    End Sub

    Private Sub dg_CellDoubleClick(ByVal sender As Object, ByVal e As Gizmox.WebGUI.Forms.DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        ' A double click first does the single-click work, so the student selection is updated
        ' even if the editor does not open.
        dg_CellClick(sender, e)
        Dim dispSeleccionada = Me.GetDisciplinaSelecionada()

        If dispSeleccionada Is Nothing Then Exit Sub
        ' Admins may open the editor only for subjects they teach themselves; other users already
        ' see only their own offering.
        If Me._isDTorAdmin Then
            If Not DL54_AvaliacaoMedidasService.IsProfessorDisciplina(Me._app, Me._idProfessor, Me._idTurma, dispSeleccionada.IDDisciplina, dispSeleccionada.IdOfertaCurricular) Then
                Return
            End If
        End If
        Dim avaliacoes = GetAvaliacoes()

        ' Only enrolled students are passed on, each reduced to their assessment for the active
        ' moment; an empty result shows a warning instead of the editor.
        Dim avaliacoesMomento = avaliacoes.Where(Function(x) x.IsMatriculado).Select(Function(x) x.ToAvalMomento(Me.ConfigMomentos.MomentoAtivo.Id)).ToList

        If Not avaliacoesMomento.Any Then
            MyMsg.W("Não existem alunos passíveis de avaliação.")
            Exit Sub
        End If

        Using f As New DL54_JAvaliarMedidasDisciplina
            f.ShowDialog()
            ' The callback reloads the grid so saved changes show up.
            f.Populate(Me._app, dispSeleccionada.Disciplina, dispSeleccionada.IDMatrizCurricular, Me._anoLetivo, Me._idProfessor, avaliacoesMomento, Me._usaPropostas, Sub()

                                                                                                                                                                       FillGrid()
                                                                                                                                                                   End Sub)
        End Using
        Return

    End Sub

    ''' <summary>
    ''' Resets the warning and re-enables the grid first, so a warning from a previous subject does
    ''' not stick.
    ''' </summary>
    Private Sub BloqueiaEAvisaCasoNaoTenhaTipoAvaliacao(idMatrizCurricular As Integer, idDisciplina As Integer)
        Me.lblAviso.Text = ""
        Me.dg.Enabled = True
        ' The check only runs under SGP with a known curricular matrix and class.
        If Me._app = AppItem.SGP AndAlso idMatrizCurricular <> 0 _
                                       AndAlso Me._idTurma <> 0 Then
            Dim temTipoAvaliacao = (New CurriculosService().DaIDTipoAvaliacaoDisciplina(idMatrizCurricular, Me._idAno) <> 0)

            ' For that one year and subject pair the warning is never shown, even without an
            ' assessment type.
            If Not (Me._idAno = 16 And idDisciplina = 216) Then 'S10 só tem dl54 da expressão
                If temTipoAvaliacao = False Then
                    lblAviso.Text = "A disciplina selecionada não tem tipo de avaliação atribuído"
                    dg.Enabled = False
                End If
            End If
        End If


    End Sub

    <Browsable(False)>
    Public ReadOnly Property ConfAcesso As IConfigureAccess
        Get
            Return _confAcesso
        End Get
    End Property
    ''' <summary>
    ''' Its Configure method is not called anywhere in this class, so the returned object keeps
    ''' whatever configuration others give it.
    ''' </summary>
    Private _confAcesso As New DefineAcesso

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click

        ' Directors or admins are asked whether to export every offering of the class; answering
        ' no, like any other user, exports only the selected subject.
        If Me._isDTorAdmin Then

            MyMsg.YN($"Deseja exportar todas as disciplinas da turma?", Sub()
                                                                           ImprimeExcel(True)
                                                                       End Sub, Sub()
                                                                                    ImprimeExcel(False)
                                                                                End Sub)

        Else
            ImprimeExcel(False)
        End If
    End Sub

    Private Sub ImprimeExcel(todas As Boolean)
        Dim lst_Ofertas As New List(Of OfertasDaTurma)
        If todas Then
            lst_Ofertas = _ofertasTurma
        Else
            Dim disp = Me.GetDisciplinaSelecionada
            ' With no subject selected the list stays empty and the export still runs with it.
            If disp IsNot Nothing Then lst_Ofertas.Add(disp)
        End If

        Dim dts = DL54_AvaliacaoMedidasService.GetAsDataTables(Me._app,
                                                               Me._anoLetivo,
                                                               Me._idTurma,
                                                               lst_Ofertas,
                                                               Me.ConfigMomentos.momentos,
                                                               Me.ConfigMomentos.MomentoAtivo,
                                                               Me.ConfigMomentos.IsSemestres, Me._showProcesso)
        Dim nomeTurma = API.Turmas.TurmaRegularService.TryGetNomeTurma(Me._app, Me._idTurma)

        ' Spaces are removed from the class name and invalid file-name characters are replaced; a
        ' class named "7 A" gives "7A-DL54 Avaliação medidas.xlsx".
        Dim fullFileName = $"{nomeTurma.Replace(" ", "")}-DL54 Avaliação medidas".ReplaceInvalidFileNameChars

        Dim excelFile As New ManageExcel.PretyXLS2007
        ' Each DataTable from the service becomes its own sheet.
        excelFile.AddSheets(dts, 22, 9)

        Me.SendFile(excelFile.AsByteArray, "{0}.xlsx".FormatWith(fullFileName))

    End Sub

    ''' <summary>
    ''' Describes this window to the access-control system, identified by the group and descriptive
    ''' name below.
    ''' </summary>
    Friend Class DefineAcesso
        Implements IConfigureAccess

        Private _configuracao As ConfiguracaoDeAcesso

        ReadOnly Property Grupo As String Implements IConfigureAccess.Grupo
            Get
                Return "Área Docente - Avaliações"
            End Get
        End Property

        ReadOnly Property NomeDescritivo As String Implements IConfigureAccess.NomeDescritivo
            Get
                Return "Medidas DL 54"
            End Get
        End Property

        Sub Configure(container As DL54_Menu)
            ' Looks up the access configuration stored in the application state, keyed by group
            ' and descriptive name.
            Me._configuracao = AcessoPorJanelaHelper.GetFromAppState.DaConfiguracao(Me.Grupo, Me.NomeDescritivo)
        End Sub


        ''' <summary>
        ''' Returns Nothing until Configure has been called.
        ''' </summary>
        Public Function GetConfp() As ConfiguracaoDeAcesso
            Return _configuracao
        End Function
    End Class


End Class
