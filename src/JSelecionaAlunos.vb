' Lets the user tick students from a class and passes the ticked ones to a callback. PopulateForm
' stores the ids, the ignore list and the callback, then takes one of two paths. For admins it
' shows a class filter whose selection reloads the grid. Otherwise it loads enrolled students
' directly. FillGridAlunos filters and sorts the rows and tags each with its DTO, which the click,
' publish and confirm handlers cast back. The current student's id is published on the bus, and
' confirming closes the form before invoking the callback.
Option Strict On
Option Explicit On
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarServices.DALDTOs


Public Class JSelecionaAlunos
    Inherits InovarMais.Core.Web.FormBase


    ''' <summary>
    ''' Invoked at most once per confirm, with the ticked students, after the form is closed.
    ''' </summary>
    Public OnAlunosSelectedAction As Action(Of List(Of DTOAlunosDaDisciplinaDoProfessor))
    Private inicio As Boolean = True

    ''' <summary>
    ''' Student whose id PublicaAlunoAtual publishes: set by a cell click, or from the current row
    ''' on initial load.
    ''' </summary>
    Private cAluno As DTOAlunosDaDisciplinaDoProfessor
    Private _app As InovarMais.Core.Shared.AppItem
    Private _idTurma As Int32
    Private _idProfessor As Int32, _idDisciplina As Int32, _idOfertaTurno As Int32
    Private _idsOfertaTurnoProfessor As List(Of Int32)
    Private _idsAlunoIgnorar As List(Of Int32)

    Sub PopulateForm(ByVal isAdmin As Boolean, ByVal isDT As Boolean, idProfessor As Int32, ByVal app As InovarMais.Core.Shared.AppItem, idTurma As Int32, idDisciplina As Int32, idOfertaTurno As Int32, ByVal idsOfertaTurnoProfessor As List(Of Int32), idsAlunoIgnorar As List(Of Int32), onAlunosSelected As Action(Of List(Of DTOAlunosDaDisciplinaDoProfessor)))
        _idProfessor = idProfessor

        _app = app
        _idTurma = idTurma
        _idDisciplina = idDisciplina
        _idOfertaTurno = idOfertaTurno
        _idsOfertaTurnoProfessor = idsOfertaTurnoProfessor

        _idsAlunoIgnorar = idsAlunoIgnorar
        OnAlunosSelectedAction = onAlunosSelected

        ' Admins pick any class through the filter; other users get the grid filled immediately.
        If (isAdmin) Then
            InitFiltroTurmas()
        Else
            InitByProfessor(isDT)
        End If

        inicio = False

    End Sub


    Private Sub InitFiltroTurmas()
        pnlFiltroTurmas.Visible = True
        ctrTurmas.PopulateForm(AddressOf SelectedTurmaChanged)
    End Sub

    Private Sub InitByProfessor(ByVal isDT As Boolean)
        pnlFiltroTurmas.Visible = False
        Dim lMatriculas As New List(Of DTOAlunosDaDisciplinaDoProfessor)
        ' A DT gets every enrolled student of the class; otherwise the list is limited by
        ' professor, discipline and shift offerings.
        If (isDT) Then
            lMatriculas = InovarServices.GLOBAL_.TurmaService.GetAlunosMatriculadosTurma(_app, _idTurma)
        Else
            lMatriculas = InovarServices.GLOBAL_.TurmaService.GetAlunosMatriculadosTurmaProfessor(_app, _idTurma, _idProfessor, _idDisciplina, _idOfertaTurno, _idsOfertaTurnoProfessor)
        End If

        ' True makes FillGridAlunos select the first row and publish it.
        FillGridAlunos(True, lMatriculas)
    End Sub

    Private Sub SelectedTurmaChanged(t As DTOTurmas)
        ' A cleared class selection empties the grid without publishing anything.
        If t Is Nothing Then
            DGSeleccaoAluno.Clear()
            Return
        End If

        Dim lMatriculas = InovarServices.GLOBAL_.TurmaService.GetAlunosMatriculadosTurma(t.AppItem_, t.PK_Turma)
        FillGridAlunos(False, lMatriculas)
    End Sub

    Private Sub FillGridAlunos(ByVal inicio As Boolean, ByVal lAlunos As List(Of DTOAlunosDaDisciplinaDoProfessor))

        Me.Cursor = Cursors.WaitCursor
        DGSeleccaoAluno.Clear()
        ' A student is dropped when Situacao matches one of these codes case-insensitively, so
        ' "tr" is skipped too; a blank or missing Situacao always keeps the student.
        Dim situacoesNaoMatriculado As New List(Of String)({"AM", "TR", "MT", "F", "EF"})
        For Each m In lAlunos
            If String.IsNullOrWhiteSpace(m.Situacao) OrElse Not situacoesNaoMatriculado.Contains(m.Situacao, StringComparer.OrdinalIgnoreCase) Then
                ' Requires _idsAlunoIgnorar to be set, so PopulateForm must run first.
                If Not _idsAlunoIgnorar.Contains(m.FK_Aluno) Then
                    DGSeleccaoAluno.Rows.Add(False, m.NumOrdem, m.NomeAluno, m.Idade, m.Situacao, m.Processo)
                    ' The DTO stored in Tag is what later handlers read back.
                    DGSeleccaoAluno.LastRow.Tag = m
                End If
            End If

        Next


        ' The config flag chooses sorting by name; otherwise rows sort by the number column.
        Dim colOrdenacao As String = If(ApplicationHelper.GetFromApplication.Config.NumPautaTurmaProcesso, Nome.Name, colNumero.Name)
        DGSeleccaoAluno.Sort(DGSeleccaoAluno.Columns(colOrdenacao), System.ComponentModel.ListSortDirection.Ascending)

        If (inicio) Then
            If DGSeleccaoAluno.Rows.Count > 0 Then
                ' Runs after sorting, so the selected row is the first in sorted order and becomes
                ' CurrentRow for PublicaAlunoAtual.
                DGSeleccaoAluno.CurrentCell = DGSeleccaoAluno.Rows(0).Cells(Nome.Name)
            End If
            ' Also runs on an empty grid, which then publishes id 0.
            PublicaAlunoAtual(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DGSeleccaoAluno_CellClick(ByVal sender As System.Object, ByVal e As Gizmox.WebGUI.Forms.DataGridViewCellEventArgs) Handles DGSeleccaoAluno.CellClick


        If DGSeleccaoAluno.SkipCellClick(e) Then Return


        Dim row As DataGridViewRow = DGSeleccaoAluno.Rows(e.RowIndex)
        cAluno = CType(row.Tag, DTOAlunosDaDisciplinaDoProfessor)

        ' False keeps the clicked student in cAluno instead of re-reading CurrentRow.
        PublicaAlunoAtual(False)


    End Sub

    Private Sub PublicaAlunoAtual(ByVal inicio As Boolean)

        ' With no rows or no current row, id 0 is published.
        If DGSeleccaoAluno.Rows.Count = 0 Or DGSeleccaoAluno.CurrentRow Is Nothing Then
            Bus.Publish(New Msg.AlteraNomeFotoAluno(SessionId, 0))
            Exit Sub
        End If

        ' Later calls rely on cAluno already set by a click.
        If inicio Then cAluno = CType(DGSeleccaoAluno.CurrentRow.Tag, DTOAlunosDaDisciplinaDoProfessor)

        Bus.Publish(New Msg.AlteraNomeFotoAluno(SessionId, cAluno.FK_Aluno))
    End Sub

    '	Check
    '	-----

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        DGSeleccaoAluno.Visible = False

        For Each r As DataGridViewRow In DGSeleccaoAluno.Rows
            ' Column 0 is the tick column, filled with False when rows are added.
            r.Cells(0).Value = CheckBox1.Checked
        Next
        DGSeleccaoAluno.Visible = True
    End Sub

    Private Sub btnConfirm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConfirm.Click
        Dim selecionados As New List(Of DTOAlunosDaDisciplinaDoProfessor)
        For Each r As DataGridViewRow In Me.DGSeleccaoAluno.Rows
            If (CBool(r.Cells(0).Value)) Then
                selecionados.Add(CType(r.Tag, DTOAlunosDaDisciplinaDoProfessor))
            End If
        Next

        ' With nothing ticked, a warning is shown and the form stays open.
        If Not selecionados.Any Then
            MyMsg.W("Não selecionou nenhum aluno.")
            Exit Sub
        End If
        ' The form is closed before the callback runs, so the callback works only with the list
        ' passed to it.
        CloseAndDispose()

        If OnAlunosSelectedAction IsNot Nothing Then
            OnAlunosSelectedAction.Invoke(selecionados)
        End If
    End Sub

    Sub CloseAndDispose()
        Me.Close()
        MyBase.Dispose()
    End Sub

End Class
