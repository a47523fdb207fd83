' Shows the students who have process log entries for one school year and loads the chosen
' student's logs into ctr. Populate must run first. It loads the students and, unless the user is
' admin or EMAEI, keeps only those whose class passes user.IsDTAndEMAEI. It also decides whether
' the filter options appear. FillAlunos rebuilds the combo from _alunos, optionally dropping
' flagged students, and OnAlunoChanged reloads ctr for the selection.
Imports Gizmox.WebGUI.Common.Resources

Imports DL54
Imports EnsinoBasico

Public Class DL54_JLogAlunoViewer

    Private _anoLetivo As Integer
    ''' <summary>
    ''' Ids of flagged students given to Populate; a student counts as not flagged when its Id is
    ''' absent here.
    ''' </summary>
    Private _idsAlunosSinalizados As List(Of Integer)
    ''' <summary>
    ''' When True, FillAlunos lists only students not in _idsAlunosSinalizados;
    ''' rbOpcoes_CheckedChanged sets it from rbSemSinalizacao.
    ''' </summary>
    Private _apenasNaoSinalizados As Boolean = False
    Private _alunos As New List(Of DL54_Aluno)
    Private _temRegistos As Boolean = False

    Public ReadOnly Property TemRegistos() As Boolean
        Get
            Return _temRegistos
        End Get
    End Property

    Friend Sub Populate(ByVal anoLetivo As Integer, ByVal selectedIdAluno As Integer?, idsAlunosSinalizados As List(Of Integer), user As DL54_MenuAluno.DL54_MenuAlunoUser)
        _anoLetivo = anoLetivo
        _idsAlunosSinalizados = idsAlunosSinalizados
        ' Detaching first means a repeated Populate call never attaches the handler twice; it is
        ' reattached below only when the options panel is shown.
        RemoveHandler rbTodos.CheckedChanged, AddressOf rbOpcoes_CheckedChanged
        ctr.IsExcelButtonVisible = False

        _alunos = DL54_ProcessoLogService.GetAlunosComLogs(_anoLetivo)
        If Not user.IsAdminOuEMAEI Then
            _alunos = _alunos.FindAll(Function(x As DL54_Aluno) user.IsDTAndEMAEI(x.DadosTurma))
        End If

        _temRegistos = _alunos.Any()

        ' If every student is flagged, filtering would change nothing, so the panel stays hidden;
        ' students 3 and 7 with flagged ids {3, 7} give False.
        Dim existemAlunosNaoSinalizados = _alunos.Any(Function(x As DL54_Aluno) (Not _idsAlunosSinalizados.Contains(x.Id)))
        pnlOpcoes.Visible = existemAlunosNaoSinalizados

        FillAlunos(selectedIdAluno)

        If existemAlunosNaoSinalizados Then
            AddHandler rbTodos.CheckedChanged, AddressOf rbOpcoes_CheckedChanged
        End If
    End Sub

    Private Sub FillAlunos(ByVal selected As Integer?)

        ' Detached while the combo is refilled so rebinding does not trigger log loads;
        ' OnAlunoChanged is then called once explicitly.
        RemoveHandler cmbAluno.SelectedValueChanged, AddressOf cmbAluno_SelectedValueChanged

        Dim alunos As New List(Of DL54_Aluno)
        If _apenasNaoSinalizados Then
            alunos = _alunos.Where(Function(x As DL54_Aluno) (Not _idsAlunosSinalizados.Contains(x.Id))).ToList()
        Else
            alunos = _alunos
        End If

        FillCombo(Of DL54_Aluno)(Me.cmbAluno, alunos, "Descricao", "Id")
        AddHandler cmbAluno.SelectedValueChanged, AddressOf cmbAluno_SelectedValueChanged

        If alunos.Any() Then
            ' The requested student is kept if it survives the filter, otherwise the first entry
            ' is chosen; a filter change passes Nothing, so it always resets to the first.
            If selected.HasValue AndAlso alunos.Any(Function(x As DL54_Aluno) x.Id = selected.Value) _
                Then Me.cmbAluno.SelectedValue = selected.Value _
                Else Me.cmbAluno.SelectedIndex = 0

            OnAlunoChanged()
        End If
    End Sub

    Private Sub OnAlunoChanged()
        ctr.Clear()

        If cmbAluno.SelectedValue IsNot Nothing Then
            Dim selectedIdAluno = Me.cmbAluno.GetValue(Of Integer)(0)
            Dim logs = DL54_ProcessoLogService.GetLogsAluno(_anoLetivo, selectedIdAluno)
            ctr.Populate(logs, False, False)
        End If
    End Sub

    Private Sub cmbAluno_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbAluno.SelectedValueChanged
        If Not cmbAluno.SkipSelectedValueChanged(Of Integer)(False) Then
            OnAlunoChanged()
        End If
    End Sub

    Private Sub DL54_JLogAlunoViewer_FormClosed(sender As Object, e As Gizmox.WebGUI.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub rbOpcoes_CheckedChanged(sender As Object, e As EventArgs)
        _apenasNaoSinalizados = rbSemSinalizacao.Checked

        FillAlunos(Nothing)
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        Dim idAluno = cmbAluno.GetValue(Of Integer)(0)
        Dim aluno = _alunos.Find(Function(x As DL54_Aluno) x.Id = idAluno)

        ' If the combo's id matches no loaded student, nothing is exported.
        If aluno IsNot Nothing Then
            ctr.NomeFicheiroExcel = CStr(aluno.Processo)
            ctr.ExportToExcel()
        End If
    End Sub

End Class
