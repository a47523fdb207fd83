' User control that lists, in a grid, a student's subjects that have accommodation measures, and
' opens a dialog to edit or view them. Populate stores the caller's flags and loads the student's
' identification. Unless the control is read-only, it also loads the subjects the student is
' enrolled in and, for non-admins, the professor's active subjects for the class. LoadDados then
' fills the grid, tags each row with its record and picks an edit or view icon from those lists.
' The icons are set in the Load handler, so rows added before Load has run get an empty icon cell.
' The dialog receives LoadDados as its callback, which is how the grid refreshes after a change.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web
Imports InovarServices
Imports InovarServices.DALDTOs

Partial Public Class DL54_AcomodacoesAlunoMatricula
    Inherits UserControlBase
    Dim _idProfessor As Integer
    Dim _dadosAlunoDisciplina As DadosAlunoDisciplina
    Dim _canAdd As Boolean = False
    Dim _isAlunoMatriculadoDisciplinaAtual As Boolean = False

    Dim _disciplinasAluno As New List(Of DL54_DisciplinaComNome)
    Dim _numeroNomeAlunoParaTitulo As String
    Dim _disciplinasProf As New List(Of DL54_Disciplina)

    Dim _iconEdit As AssemblyResourceHandle
    Dim _iconView As AssemblyResourceHandle
    Dim _isReadonly As Boolean = False
    Dim _isAdmin As Boolean = False
    Dim _isDT As Boolean = False
    Dim _numeroProcesso As Integer

    Public Sub Populate(isReadonly As Boolean, idProfessor As Integer, dadosAlunoDisciplinaSelecionado As DadosAlunoDisciplina, isAdmin As Boolean, isDT As Boolean)

        _isAdmin = isAdmin
        _isDT = isDT
        ' Admins can always add. For non-admins this value is replaced below only when the control
        ' is editable, so a read-only non-admin keeps False.
        _canAdd = isAdmin

        _isReadonly = isReadonly

        ' The student's identification is fetched even in read-only mode, because the title and
        ' process number are always needed. Example: process 123 gives " (123 - Name)".
        Dim aluno As DTOAlunoIdentSimples = New GLOBAL_.AlunoService().GetIdentificacaoSimples(dadosAlunoDisciplinaSelecionado.IdAluno)
        _numeroProcesso = aluno.Processo
        _dadosAlunoDisciplina = dadosAlunoDisciplinaSelecionado
        _numeroNomeAlunoParaTitulo = $" ({aluno.Processo} - {aluno.Nome})"

        _idProfessor = idProfessor

        If Not _isReadonly Then

            _disciplinasAluno = DL54_Service_PorAplicacao.GetDisciplinasAlunoMatriculado(dadosAlunoDisciplinaSelecionado.AplicacaoOrigem, dadosAlunoDisciplinaSelecionado.IdMatricula)
            _isAlunoMatriculadoDisciplinaAtual = IsMatriculado(dadosAlunoDisciplinaSelecionado.Disciplina)

            ' Admins skip the fetch below and keep an empty professor list.
            _disciplinasProf.Clear()
            If Not _isAdmin Then
                _disciplinasProf = DL54_Service_PorAplicacao.GetDisciplinasProfessorActivo(dadosAlunoDisciplinaSelecionado.AplicacaoOrigem, idProfessor, dadosAlunoDisciplinaSelecionado.IdTurma)
                _canAdd = IsDisciplinaProf(_dadosAlunoDisciplina.Disciplina)
            End If
        End If

        ' This visibility is provisional, because LoadDados sets btnAdd again from the loaded
        ' rows.
        btnAdd.Visible = Not isReadonly

        btnLogs.Visible = _canAdd
        LoadDados()
    End Sub

    ''' <summary>
    ''' A subject counts as enrolled when any of the student's enrolled subjects matches it through
    ''' IsEqual.
    ''' </summary>
    Private Function IsMatriculado(d As DL54_Disciplina) As Boolean
        Return _disciplinasAluno.Any(Function(x) x.Disciplina.IsEqual(d))
    End Function

    Private Function IsDisciplinaProf(d As DL54_Disciplina) As Boolean
        Return _disciplinasProf.Any(Function(x) x.IsEqual(d))
    End Function

    Public Sub Clean()
        dg.Clear()
    End Sub

    Private Sub LoadDados()
        ' The grid is rebuilt from scratch each time, since this method also runs as the dialog's
        ' callback.
        dg.Clear()

        Dim acomodacoes = DL54_AcomodacoesAlunoService.GetDisciplinasAlunoComAcomodacoes(_dadosAlunoDisciplina.IdMatricula, _dadosAlunoDisciplina.AplicacaoOrigem)

        For Each a In acomodacoes

            Dim idxRow = dg.Rows.Add(a.DadosAlunoEDisciplina.NomeDisciplina, a.DataPrimeiraSinalizacao.To_ddmmyyyy_ZeroPadded(), a.DataUltimaAlteracao.To_ddmmyyyy_ZeroPadded(), a.Professor)

            ' The record is reset to disabled first, so in read-only mode every row gets the view
            ' icon.
            a.IsEnabled = False

            If Not _isReadonly Then
                Dim isMatriculado = Me.IsMatriculado(a.DadosAlunoEDisciplina.Disciplina)
                Dim isDisciplinaProfDoAluno = IsDisciplinaProf(a.DadosAlunoEDisciplina.Disciplina)
                ' A row is editable only if the student is enrolled in that subject and either the
                ' user is an admin or the professor teaches it. Example: a non-admin, an enrolled
                ' student and another teacher's subject give False, so the row shows the view
                ' icon.
                a.IsEnabled = isMatriculado AndAlso If(_isAdmin, True, isDisciplinaProfDoAluno)
            End If

            Dim celIcone = dg.Item(colEdit.Index, idxRow)

            If a.IsEnabled Then

                celIcone.Value = _iconEdit
                celIcone.ToolTipText = "Editar"
            Else

                celIcone.Value = _iconView
                celIcone.ToolTipText = "Consultar"
            End If

            ' The record is kept on the row so dg_CellClick can read it back.
            dg.Rows(idxRow).Tag = a
        Next

        ' Add is offered only when editable, the student is enrolled in the current subject and
        ' the user may add. It is then hidden if a row already exists for that subject, matched by
        ' Id, IdGrupo and IdTipo rather than IsEqual.
        If Not _isReadonly AndAlso _isAlunoMatriculadoDisciplinaAtual AndAlso _canAdd Then
            btnAdd.Visible = Not acomodacoes.Any(Function(x) x.DadosAlunoEDisciplina.Disciplina.Id = _dadosAlunoDisciplina.Disciplina.Id AndAlso x.DadosAlunoEDisciplina.Disciplina.IdGrupo = _dadosAlunoDisciplina.Disciplina.IdGrupo AndAlso x.DadosAlunoEDisciplina.Disciplina.IdTipo = _dadosAlunoDisciplina.Disciplina.IdTipo)
        Else

            btnAdd.Visible = False
        End If
    End Sub


    Private Sub DL54_AcomodacoesAlunoMatricula_Load(sender As Object, e As EventArgs) Handles Me.Load

        If DesignMode Then
            Return
        End If

        btnAdd.Tag = "IgnoreByReflection"

        _iconEdit = Global.InovarAlunos.EmbeddedResources.MyResources.GetIcon(Global.InovarAlunos.EmbeddedResources.MyResourcesIcons.iconEdit)
        _iconView = Global.InovarAlunos.EmbeddedResources.MyResources.GetIcon(Global.InovarAlunos.EmbeddedResources.MyResourcesIcons.iconView)
    End Sub


    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick

        If dg.SkipCellClick(e) Then
            Return
        End If

        If e.ColumnIndex <> colEdit.Index Then
            Return


        End If

        ' The cast relies on LoadDados having tagged every row with a
        ' DL54_AlunoAcomodacoesDisciplina.
        Dim acomodacao = DirectCast(dg.Rows(e.RowIndex).Tag, DL54_AlunoAcomodacoesDisciplina)

        ' The dialog opens read-only when either the whole control is read-only or this row was
        ' not enabled.
        Dim podeEditar = Not _isReadonly AndAlso acomodacao.IsEnabled
        ShowAddEdit(Not podeEditar, acomodacao.DadosAlunoEDisciplina)


    End Sub


    Private Sub ShowAddEdit(isReadonly As Boolean, d As DadosAlunoDisciplina)

        Using j As New DL54_JAcomodacoesAlunoDisciplina
            j.ShowDialog()
            ' LoadDados is passed as the callback, so the grid reloads when the dialog closes
            ' through its callback path.
            j.Populate(_numeroNomeAlunoParaTitulo, _idProfessor, isReadonly, d, AddressOf LoadDados, True, _numeroProcesso)
        End Using
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Adding always opens an editable dialog for the currently selected subject.
        ShowAddEdit(False, _dadosAlunoDisciplina)
    End Sub

    Private Sub btnLogs_Click(sender As Object, e As EventArgs) Handles btnLogs.Click

        ' Admins and DT users pass an empty list. Other users pass the professor's subjects.
        Dim disProfSemDireitos As New List(Of DL54_Disciplina)

        If Not _isAdmin AndAlso Not _isDT Then
            disProfSemDireitos = _disciplinasProf
        End If
        Using j As New DL54_JLogAcomodacoesAlunoViewer()
            j.ShowDialog()
            j.Populate(_dadosAlunoDisciplina.AplicacaoOrigem, _dadosAlunoDisciplina.IdMatricula, disProfSemDireitos, _numeroProcesso)
            ' When the viewer finds no records, it is closed and a warning is shown instead.
            If Not j.TemRegistos Then
                j.Close()
                MyMsg.W("Não existem registos de alteração")
            End If
        End Using
    End Sub
End Class
