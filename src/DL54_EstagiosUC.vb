' Keeps an editable grid of DL54_Estagio records: each row shows Local, Calendarizacao and
' Responsavel and holds the record itself in its Tag. Populate must run first, since it sets
' read-only mode, stores the dirty callback and fills the grid. Adding and editing then go through
' a DL54_JAddEstagio dialog, deleting goes through a grid click, and each change fires the
' callback. GetEstagios rebuilds the list from the row tags.
Imports InovarDal
Imports System.Linq
Imports InovarMais.Core
Imports EnsinoBasico

Partial Public Class DL54_Estagios
    Private _onDirtyChanged As Action
    Private _isReadOnly As Boolean = False

    ''' <summary>
    ''' Clears the grid first, so a second call replaces the rows instead of appending to them. A
    ''' Nothing or empty list leaves the grid empty, and loading never raises the dirty callback.
    ''' </summary>
    Public Sub Populate(isReadonly As Boolean, estagios As List(Of DL54_Estagio), onDirtyChanged As Action)
        _isReadOnly = isReadonly
        _onDirtyChanged = onDirtyChanged

        colEdit.Visible = Not isReadonly
        colDelete.Visible = Not isReadonly
        btnAddElemento.Visible = Not isReadonly
        If Not isReadonly Then
            colEdit.SetBtEditTemplate()
            colDelete.SetBtDeleteTemplate(True)
        End If

        dgResponsaveis.Clear()
        If (estagios IsNot Nothing AndAlso estagios.Any()) Then
            For Each est In estagios
                AddEstagio(est)
            Next
        End If
    End Sub

    Public Function GetEstagios() As List(Of DL54_Estagio)
        ' Rows whose Tag is Nothing are skipped, so the result holds only the records placed by
        ' AddEstagio or UpdateEstagio, in grid order.
        Return dgResponsaveis.Rows.GetTags(Of DL54_Estagio)().Where(Function(x) x IsNot Nothing).ToList
    End Function

    Private Sub btnAddElemento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddElemento.Click
        ShowAddEstagio()
    End Sub

    Private Sub ShowAddEstagio()
        If _isReadOnly Then Return
        Dim diag As New DL54_JAddEstagio()
        diag.Populate(AddressOf AddEstagioWithDirtyChanged)
        diag.ShowDialog()
    End Sub

    Private Sub AddEstagioWithDirtyChanged(elemento As DL54_Estagio)
        AddEstagio(elemento)
        RaiseDirtyChanged()
    End Sub

    Private Sub AddEstagio(est As DL54_Estagio)
        ' The array order must match the column order of the grid.
        Dim indx = dgResponsaveis.Rows.Add(New Object() {est.Local, est.Calendarizacao, est.Responsavel})
        dgResponsaveis.Rows(indx).Tag = est
        dgResponsaveis.Focus()
    End Sub

    Private Sub RaiseDirtyChanged()
        If _onDirtyChanged IsNot Nothing Then
            _onDirtyChanged()
        End If
    End Sub

    ''' <summary>
    ''' Clicks on columns other than edit and delete do nothing, and the delete column removes the
    ''' row with no further check here.
    ''' </summary>
    Private Sub dgResponsaveis_CellClick(sender As Object, ByVal e As Gizmox.WebGUI.Forms.DataGridViewCellEventArgs) Handles dgResponsaveis.CellClick
        If dgResponsaveis.SkipCellClick(e) Then Exit Sub

        If _isReadOnly Then Exit Sub

        If (e.ColumnIndex = colEdit.Index) Then
            Dim elemento = DirectCast(dgResponsaveis.Rows(e.RowIndex).Tag, DL54_Estagio)
            ShowEditEstagio(elemento)
        ElseIf (e.ColumnIndex = colDelete.Index) Then
            dgResponsaveis.Rows.RemoveAt(e.RowIndex)
            RaiseDirtyChanged()
        End If
    End Sub

    Private Sub ShowEditEstagio(elemento As DL54_Estagio)
        If _isReadOnly Then Exit Sub

        Dim diag As New DL54_JAddEstagio()
        diag.Populate(elemento, AddressOf UpdateEstagio)
        diag.ShowDialog()
    End Sub

    Private Sub UpdateEstagio(est As DL54_Estagio)
        ' Relies on the edited row still being the current row.
        dim editRow = dgResponsaveis.CurrentRow
        If editRow Is Nothing Then Exit Sub

        Dim tag = DirectCast(editRow.Tag, DL54_Estagio)
        ' If the selection moved to a row with a different Id, the edit is dropped and the dirty
        ' callback is not raised.
        If tag IsNot Nothing AndAlso tag.Id = est.Id Then
            editRow.Cells(colNome.Index).Value = est.Local
            editRow.Cells(colFuncao.Index).Value = est.Calendarizacao
            editRow.Cells(colResp.Index).Value = est.Responsavel
            editRow.Tag = est
            dgResponsaveis.Focus()
            RaiseDirtyChanged()
        End If
    End Sub

End Class
