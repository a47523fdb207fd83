' Lets a user rate how effective the support measures were for each student of one subject, in a
' grid with grouped headers, and saves the ratings through a service. Populate stores the context
' and builds the columns, then fills one row per student, keeping that student's record in the
' row's Tag. Cell clicks allow only one rating per row and enable or open the observations cell.
' Saving writes each row's checked rating back into its record, asks for confirmation when
' observations would be dropped, then calls the service and the onSave callback.
Imports System.Drawing
Imports InovarDal.DL54
Imports InovarMais.Core.Shared
Imports EnsinoBasico
Imports InovarMais.Core.Web
Imports InovarMais.Core.Web.Extensions.UI

Public Class DL54_JAvaliarMedidasDisciplina
    Inherits FormBase

    ''' <summary>
    ''' Icon shown in the Obs cell of rated rows; the click handler opens the observations dialog
    ''' only when the cell holds a value, so this icon acts as the switch.
    ''' </summary>
    Private _editIcon As Gizmox.WebGUI.Common.Resources.AssemblyResourceHandle = InovarAlunos.EmbeddedResources.MyResources.GetIcon(InovarAlunos.EmbeddedResources.MyResourcesIcons.MonteLisboa_23)

    Private dirtyWarning As New WarningOnDirty

#Region "Constants"
    ''' <summary>
    ''' Each radio column is named with this prefix followed by the measure's Id, so a cell is
    ''' addressed as prefix &amp; Id, and the click and save code find the four radios by this
    ''' prefix.
    ''' </summary>
    Private Const _colMedidasPrefix = "colMedida_"
#End Region

#Region "Properties"
    Private _showProcesso As Boolean
    Private _idMatrizCurricular As Integer
    Private _anoLetivo As Integer
    Private _app As AppItem
    Private _onSave As Action
    ''' <summary>
    ''' Decides whether the separator and the two proposal columns exist, which shifts every later
    ''' value FillGrid adds to a row.
    ''' </summary>
    Private _usaPropostas As Boolean = True
    Private _idProfessor As Integer

#End Region

    Public Sub Populate(app As AppItem, nomeDisciplina As String, idMatrizCurricular As Integer, anoLetivo As Integer, idProfessor As Integer, alunos As List(Of DL54_AvaliacaoAlunoDisciplinaMomento), usaPropostas As Boolean, onSave As System.Action)
        ' Warnings are off while the columns are rebuilt; dirty handlers are attached to Me only
        ' after BuildGrid has recreated the grid and header panel.
        Me.dirtyWarning.SetWarningsToEnableTo(False)
        Me.dirtyWarning.SetOriginalWarningControlTemplate()

        Me._app = app
        Me._idMatrizCurricular = idMatrizCurricular
        Me._anoLetivo = anoLetivo
        Me._idProfessor = idProfessor
        Me.lblDisciplina.Text = nomeDisciplina
        Me._onSave = onSave
        Me._usaPropostas = usaPropostas

        BuildGrid()

        Me.dirtyWarning.SetControlsToHandlerWhenDirty(Me)
        Me.dirtyWarning.SetWarningsToEnableTo(True)

        FillGrid(alunos)
    End Sub

    ''' <summary>
    ''' Clears existing columns and headers so a repeated Populate does not duplicate them. Column
    ''' order is number, name, optionally separator, previous and current proposal, then separator,
    ''' four radios and Obs; FillGrid must add values in this same order.
    ''' </summary>
    Private Sub BuildGrid()
        Me.dg.Columns.Clear()
        Me.pnlHeaders.Controls.Clear()

        Dim groupsColunas As New List(Of SemestresDGHelper.GroupColunas)

        Dim grupoAlunos As New SemestresDGHelper.GroupColunas
        grupoAlunos.AddColumn("colNumero", "N.º", 70)
        grupoAlunos.AddColumn("colNome", "Nome", 100, "", True, Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleLeft)
        groupsColunas.Add(grupoAlunos)

        If _usaPropostas Then
            groupsColunas.Add(SemestresDGHelper.GroupColunas.Separador("colSep"))

            Dim grupoPropostas As New SemestresDGHelper.GroupColunas("Proposta de nota", True)
            grupoPropostas.AddColumn("colAnterior", "Anterior", 65)
            grupoPropostas.AddColumn("colAtual", "Atual", 65)
            groupsColunas.Add(grupoPropostas)
        End If

        groupsColunas.Add(SemestresDGHelper.GroupColunas.Separador("colSepMedidas"))

        Dim grupoMedidas As New SemestresDGHelper.GroupColunas("Avaliação das medidas", True)
        For Each tmd As DL54_AvaliacaoMedidas In {DL54_AvaliacaoMedidas.Eficazes, DL54_AvaliacaoMedidas.PoucoEficazes, DL54_AvaliacaoMedidas.NadaEficazes, DL54_AvaliacaoMedidas.NaoAplicavel}
            ' The measure object becomes the column's Tag, and dg_CellClick and CheckSave read the
            ' rating back from it.
            grupoMedidas.AddColumnWithTipo(SemestresDGHelper.ColumnType.Radio, _colMedidasPrefix & tmd.Id, tmd.Descricao, 85, tmd)
        Next
        grupoMedidas.AddColumnWithTipo(SemestresDGHelper.ColumnType.Text, "colObs", "Obs.", 40)
        groupsColunas.Add(grupoMedidas)

        Dim gridHelper As New SemestresDGHelper
        gridHelper.AddGroupedColumns(Me.dg, pnlHeaders, groupsColunas)
    End Sub

    Private Sub FillGrid(alunos As List(Of DL54_AvaliacaoAlunoDisciplinaMomento))
        UiExtensions.SetAlunoDefaultFoto(PbAluno)

        For Each al In alunos
            ' Rows.Add returns the new row's index, which picks out the row to fill.
            Dim r = Me.dg.Rows(Me.dg.Rows.Add)
            Dim vals As New List(Of Object)

            vals.Add(If(_showProcesso, al.Aluno.Processo, al.Aluno.NumeroOrdem))
            vals.Add(al.Aluno.Nome)

            If _usaPropostas Then
                ' Empty value for the separator column.
                vals.Add("")
                vals.AddRange(New Object() {al.PropostaAnterior, al.PropostaAtual})
            End If

            vals.Add("")

            Dim aval As DL54_AvaliacaoMedidasMomento = al.Avaliacao
            Dim obs As String = ""
            Dim temAvaliacao As Boolean = False
            ' Without a rating only the leading cells get values: with proposals that is six
            ' values, so the radios and Obs stay unset.
            If aval IsNot Nothing AndAlso aval.EficaciaMedidas IsNot Nothing Then

                For Each tmd As DL54_AvaliacaoMedidas In {DL54_AvaliacaoMedidas.Eficazes, DL54_AvaliacaoMedidas.PoucoEficazes, DL54_AvaliacaoMedidas.NadaEficazes, DL54_AvaliacaoMedidas.NaoAplicavel}
                    Dim eficacia As Boolean = aval.EficaciaMedidas.Id = tmd.Id
                    vals.Add(eficacia)
                    ' Orange marks the checked radio of a rating flagged as computed.
                    If eficacia AndAlso aval.IsCalculada Then
                        r.Cells(_colMedidasPrefix & tmd.Id).Style.BackColor = Color.Orange
                    End If
                Next

                temAvaliacao = DL54_AvaliacaoMedidas.IsAvaliacao(aval.EficaciaMedidas.Id)
                If temAvaliacao Then
                    vals.Add(_editIcon)
                End If

                obs = aval.Obs
            End If

            r.SetValues(vals.ToArray())
            r.Tag = al

            EnableDisableObs(r.Index, temAvaliacao, obs)
        Next

        Me.lblInfo.Visible = False
        ' A computed rating marks the form as edited from the start and shows the info label.
        If alunos.Any(Function(x) x.Avaliacao IsNot Nothing AndAlso x.Avaliacao.IsCalculada) Then
            'HACK: Forçar sai p/ popupMove fechar o dialog
            Me.dirtyWarning.IsInEditMode = True
            Me.lblInfo.Visible = True
        End If
    End Sub

    Private Sub dg_CellClick(sender As Object, e As Gizmox.WebGUI.Forms.DataGridViewCellEventArgs) Handles dg.CellClick
        If dg.SkipCellClick(e) Then Return

        Dim al As DL54_AvaliacaoAlunoDisciplinaMomento = dg.Rows(e.RowIndex).Tag
        UiExtensions.SetAlunoFotoFromCache(PbAluno, al.Aluno.Id)

        Dim isChecked As Boolean
        If dg.Columns(e.ColumnIndex).Name.StartsWith(_colMedidasPrefix) Then
            ' When this radio holds True, the other three radios of the row are cleared, leaving
            ' at most one rating per row.
            isChecked = CBoolean(dg(e.ColumnIndex, e.RowIndex).Value)
            'desmarcar as outras checkboxes desta linha 
            If isChecked Then

                With dg.Rows(e.RowIndex)
                    For Each col As Gizmox.WebGUI.Forms.DataGridViewColumn In dg.Columns
                        If col.Index <> e.ColumnIndex AndAlso col.Name.StartsWith(_colMedidasPrefix) Then
                            .Cells(col.Index).Value = False
                        End If
                    Next
                End With

            End If

            Dim tme As DL54_AvaliacaoMedidas = dg.Columns(e.ColumnIndex).Tag
            ' Obs becomes editable only when a radio is checked and its measure passes
            ' IsAvaliacao; unchecking removes the icon and makes the cell read-only, while the
            ' stored Obs text stays in the record.
            EnableDisableObs(e.RowIndex, isChecked AndAlso DL54_AvaliacaoMedidas.IsAvaliacao(tme.Id), al.Avaliacao.Obs)
        End If

        If dg.Columns(e.ColumnIndex).Name.StartsWith("colObs") Then
            ' No icon means no rating, so no dialog opens.
            If dg(e.ColumnIndex, e.RowIndex).Value Is Nothing Then Return

            Using jObs As New JTextBox
                jObs.Populate("Observações".ToUpper, al.Avaliacao.Obs, Sub(x) SetObservacao(e.RowIndex, e.ColumnIndex, x), True)
                jObs.ShowDialog()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' The cell turns green only when the row is rated and has non-blank text; for example a rated
    ''' row with Obs "   " stays white.
    ''' </summary>
    Private Sub EnableDisableObs(row As Integer, temAvaliacao As Boolean, obs As String)
        Me.dg.Rows(row).Cells("colObs").Value = If(temAvaliacao, _editIcon, Nothing)
        Me.dg.Rows(row).Cells("colObs").ReadOnly = Not temAvaliacao
        Me.dg.Rows(row).Cells("colObs").Style.BackColor = If(Not String.IsNullOrWhiteSpace(obs) AndAlso temAvaliacao, Color.Green, Color.White)
    End Sub

    ''' <summary>
    ''' Writes the text into the record in the row's Tag, not into a cell, which is where CheckSave
    ''' and Save read it; the form is marked edited because the dialog edit does not pass through
    ''' the grid.
    ''' </summary>
    Private Sub SetObservacao(rowIndex As Integer, colIndex As Integer, obs As String)
        Dim al As DL54_AvaliacaoAlunoDisciplinaMomento = Me.dg.Rows(rowIndex).Tag
        al.Avaliacao.Obs = obs

        EnableDisableObs(rowIndex, True, obs)
        Me.dirtyWarning.IsInEditMode = True
    End Sub

    ''' <summary>
    ''' Each row's record gets the first checked radio's measure, or NaoAvaliado when none is
    ''' checked, plus the current teacher. Records are changed here before any confirmation.
    ''' </summary>
    Private Sub CheckSave()
        Dim als As New List(Of DL54_AvaliacaoAlunoDisciplinaMomento)

        For Each r As Gizmox.WebGUI.Forms.DataGridViewRow In dg.Rows
            Dim al As DL54_AvaliacaoAlunoDisciplinaMomento = r.Tag
            Dim aval As DL54_AvaliacaoMedidasMomento = al.Avaliacao

            Dim eficacia As DL54_AvaliacaoMedidas = DL54_AvaliacaoMedidas.NaoAvaliado
            For Each c As Gizmox.WebGUI.Forms.DataGridViewColumn In dg.Columns
                If c.Name.StartsWith(_colMedidasPrefix) AndAlso CBoolean(r.Cells(c.Index).Value) Then
                    eficacia = c.Tag
                    Exit For
                End If
            Next

            aval.EficaciaMedidas = eficacia
            aval.IdProfessor = _idProfessor

            als.Add(al)
        Next

        ' Save runs only after the user confirms when a record reports TemObsSemAvaliacao;
        ' declining leaves the form open.
        If als.Any(Function(x) x.TemObsSemAvaliacao) Then
            MyMsg.YN("As observações de avaliações removidas serão eliminadas." & Environment.NewLine & "Pretende continuar?", Sub() Save(als))
        Else
            Save(als)
        End If
    End Sub

    ''' <summary>
    ''' Observations of records reporting TemObsSemAvaliacao are cleared before all rows go to the
    ''' service together with the session user's name and the caller IP.
    ''' </summary>
    Private Sub Save(als As List(Of DL54_AvaliacaoAlunoDisciplinaMomento))
        For Each al As DL54_AvaliacaoAlunoDisciplinaMomento In als
            If al.TemObsSemAvaliacao Then
                al.Avaliacao.Obs = Nothing
            End If
        Next

        Dim result = DL54_AvaliacaoMedidasService.SaveAvaliacoesMedidas(_app, _anoLetivo, als, EnsinoBasico.SessionHelper.GetFromSession().User.Nome, Me.GetCallerIP)
        If result.IsValid Then
            ' On success the form closes and is disposed before onSave runs; on failure it stays
            ' open with the service's message.
            Me.Close()
            Me.Dispose()

            If _onSave IsNot Nothing Then
                _onSave.Invoke()
            End If
        Else
            MyMsg.W(result.Message)
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
        CheckSave()
    End Sub

    Private Sub DL54_JAvaliarMedidasDisciplina_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Skips the warning setup in the designer.
        If DesignMode Then Return
        Me.dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
        ' btnSave is the control the dirty warning targets, using the template set just above.
        Me.dirtyWarning.SetWarningControl(btnSave, True)
    End Sub

End Class
