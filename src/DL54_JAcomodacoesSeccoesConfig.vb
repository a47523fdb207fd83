' Lists the sections of one school year and measure in a grid, sorted by Ordem, and lets the user
' add, edit, remove, reorder and activate them. Populate builds the view-model and passes it
' OnAddEdit, which rebuilds the whole grid. Each row's Tag holds its category, and CellClick reads
' it to decide the action from the clicked column. Official sections get no edit or delete icons,
' and their clicks are also ignored in code. Closing the form invokes the caller's onClose action,
' if one was given.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarAlunos
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web
Imports Gizmox.WebGUI.Common.Resources

Public Class DL54_JAcomodacoesSeccoesConfig
    Inherits FormBase

    Private _onClose As Action

    Private _vm As DL54AcomodacoesSeccoesConfigVM

    Private _iconEdit, _iconDelete As AssemblyResourceHandle
    Public Sub Populate(ByVal anoLetivo As Integer, ByVal idMedida As Integer, onClose As Action, ByVal user As String, ip As String)
        _iconEdit = EmbeddedResources.MyResources.GetIcon(EmbeddedResources.MyResourcesIcons.edit16)
        _iconDelete = EmbeddedResources.MyResources.GetIcon(EmbeddedResources.MyResourcesIcons.del16)
        EnsinoBasico.UiExtensions.SetBtSetaCimaTemplate(Me.dgColUp, "Subir")
        EnsinoBasico.UiExtensions.SetBtSetaBaixoTemplate(Me.dgColDown, "Descer")
        _onClose = onClose
        _vm = New DL54AcomodacoesSeccoesConfigVM(anoLetivo, idMedida, AddressOf OnAddEdit, user, ip)
        FillGrid()
    End Sub
    Private Sub FillGrid()
        ' The grid is emptied first, so repeated calls do not duplicate rows.
        dg.Clear
        For Each m In _vm.Categorias.OrderBy(Function(x) x.Ordem)
            With dg
                Dim rowIndex = .Rows.Add({m.Descricao, m.Ativa})
                If Not m.Oficial Then
                    EnsinoBasico.UiExtensions.SetToolTipAndIcon(dg(Me.dgColEdit.Index, rowIndex), "Editar", _iconEdit)
                    EnsinoBasico.UiExtensions.SetToolTipAndIcon(dg(Me.dgColDelete.Index, rowIndex), "Eliminar", _iconDelete)
                End If
                ' The category is stored in the row so that click handlers can find it without
                ' searching.
                dg.Rows(rowIndex).Tag = m
            End With
        Next
    End Sub
    Private Sub Move(ByVal moveUp As Boolean, ByVal m As DL54_Categoria, rowIndex As Integer)
        ' The view-model receives the grid and the row index so it can reorder both the data and
        ' the rows.
        _vm.Move(moveUp, m, rowIndex, dg)
    End Sub

    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick
        If dg.SkipCellClick(e) Then Exit Sub
        ' The Tag cast depends on FillGrid having stored a category in every row.
        Dim m As DL54_Categoria = CType(dg.Rows(e.RowIndex).Tag, DL54_Categoria), c = e.ColumnIndex
        If c = dgColAtiva.Index Then
            ToggleAtivaStatus(dg(c, e.RowIndex), m)
        ElseIf c = dgColEdit.Index AndAlso Not m.Oficial Then
            Edit(m)
        ElseIf c = dgColDelete.Index AndAlso Not m.Oficial Then
            CheckRemove(e.RowIndex, m)
        ElseIf c = dgColUp.Index Then
            Move(True, m, e.RowIndex)
        ElseIf c = dgColDown.Index Then
            Move(False, m, e.RowIndex)
        End If
    End Sub

    Private Sub ShowAddEdit(ByVal m As DL54_Categoria)
        Dim jAddEdit As New DL54_JAcomodacoesSeccoesAddEdit
        jAddEdit.Populate(_vm, m)
        jAddEdit.ShowDialog
    End Sub
    Private Sub Edit(ByVal m As DL54_Categoria)
        If m.Oficial Then Exit Sub
        ShowAddEdit(m)
    End Sub
    Private Sub OnAddEdit(m As DL54_Categoria)
        FillGrid()
    End Sub
    Private Sub CheckRemove(rowIndex As Integer, m As DL54_Categoria)
        ' Removal stops without a prompt for official sections and for sections in use; in the
        ' second case CheckIsEmUso shows a warning containing "removida".
        If m.Oficial OrElse CheckIsEmUso(m.Id, "removida") Then Exit Sub
        ' The section is removed only if the user answers yes, and the row index captured at click
        ' time is reused.
        MyMsg.YN("Tem a certeza que pretende eliminar a secção selecionada e as respetivas submedidas?", Sub() Remove(rowIndex, m))
    End Sub
    Private Sub Remove(rowIndex As Integer, m As DL54_Categoria)
        _vm.Remove(m)
        dg.Rows.RemoveAt(rowIndex)
    End Sub
    Private Sub ToggleAtivaStatus(cell As DataGridViewCell, ByVal m As DL54_Categoria)
        ' The warning only informs the user: an active section that is in use is still
        ' deactivated.
        If m.Ativa AndAlso _vm.IsEmUso(m.Id) Then _
            MyMsg.W("Esta secção está em uso." & Environment.NewLine & "Caso seja desativada, as respetivas submedidas deixarão de estar disponível em novas sinalizações.")
        _vm.ToggleAtivaStatus(m)
        ' The cell is refreshed from the model after the toggle, so it shows the stored state.
        cell.Value = m.Ativa
    End Sub
    Private Function CheckIsEmUso(id As Integer, acao As String) As Boolean
        If _vm.IsEmUso(id) Then
            ' For example, acao "removida" yields "Esta secção não pode ser removida, porque já
            ' está em uso.".
            MyMsg.W("Esta secção não pode ser {0}, porque já está em uso.".FormatWith(acao))
            Return True
        End If
        Return False
    End Function

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' Passing Nothing makes the dialog create a new category.
        ShowAddEdit(Nothing)
    End Sub
    Private Sub DL54_JAcomodacoesSeccoesConfig_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If _onClose IsNot Nothing Then _onClose()
    End Sub
End Class
