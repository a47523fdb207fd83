' Manages the sub-measures shown for one selected measure in a school year. Populate must run
' first: it stores the year, user and IP, prepares the icons and colours, and then calls
' LoadMedidas. LoadMedidas fills the measure combo and then calls LoadRegistos, which loads the
' records for _idMedida into _acomodacoes and redraws the grid. Each grid row keeps its
' DL54_Medida in Tag. dg_CellClick reads that object and routes it to the toggle, edit, delete or
' move logic. Those handlers save changes through DL54_AcomodacoesService and patch the grid in
' place instead of reloading it.
Imports System.Drawing
Imports DL54
Imports EnsinoBasico
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms
Imports InovarAlunos.EmbeddedResources
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web
Imports InovarMais.Core.Web.Extensions.UI

Partial Public Class DL54_GestorAcomodacoes
    Inherits UserControlBase

    ''' <summary>
    ''' Id of the measure chosen in cmbMedidas. LoadRegistos uses it as the filter, and the add
    ''' dialog and the sections dialog receive it.
    ''' </summary>
    Private _idMedida As Integer
    ''' <summary>
    ''' Sub-measures shown in the grid. Remove and Move change this list directly, so it must stay
    ''' in step with the grid rows.
    ''' </summary>
    Private _acomodacoes As New List(Of DL54_Medida)
    Private _anoLetivo As Integer
    Private _user As String
    Private _ip As String

    Private _iconEdit As AssemblyResourceHandle
    Private _iconDelete As AssemblyResourceHandle
    Private _altColor As Color

    Private _rowIndexContextMenu As Integer = 0


    ''' <summary>
    ''' Reloads the whole chain, from the measure combo through to the grid, with the values
    ''' Populate stored.
    ''' </summary>
    Public Sub ReloadDados()
        LoadMedidas()
    End Sub

    Public Sub Populate(ByVal anoLetivo As Integer, user As String, ip As String)
        _anoLetivo = anoLetivo
        _user = user
        _ip = ip

        _iconEdit = MyResources.GetIcon(MyResourcesIcons.i1_Edit)
        _iconDelete = MyResources.GetIcon(MyResourcesIcons.i1_Delete)
        _altColor = ColorTranslator.FromHtml("#e1ebf1")

        dgColUp.SetBtSetaCimaTemplate("Subir")
        dgColDown.SetBtSetaBaixoTemplate("Descer")

        LoadMedidas()
    End Sub

    Private Sub LoadMedidas()
        ' The handler is detached while the combo is refilled, so filling it does not start a
        ' reload for each selection change. It is attached again at the end, after LoadRegistos
        ' has already run once.
        RemoveHandler cmbMedidas.SelectedIndexChanged, AddressOf cmbMedidas_SelectedIndexChanged

        ' Rows are grouped by Id so each measure appears once, and the first row after ordering by
        ' Ordem gives the label "category - description".
        Dim medidas As Dictionary(Of Integer, String) = DL54_MedidasService.Load(_anoLetivo, True) _
            .OrderBy(Function(x) x.Ordem) _
            .GroupBy(Function(x) x.Id) _
            .ToDictionary(Function(x) x.Key, Function(z) z.First.Categoria.Descricao + " - " + z.First.Descricao)

        Gui.FillCombo(Of KeyValuePair(Of Integer, String))(Me.cmbMedidas, medidas, "Value", "Key")
        cmbMedidas.TrySetAutoDropDownWidthAccurate(Of KeyValuePair(Of Integer, String))(10)
        ' When no measures come back, _idMedida keeps its previous value, which is 0 on the first
        ' load.
        If medidas.Any Then
            _idMedida = medidas.FirstOrDefault.Key
        End If

        LoadRegistos()
        AddHandler cmbMedidas.SelectedIndexChanged, AddressOf cmbMedidas_SelectedIndexChanged
    End Sub

    Private Sub LoadRegistos()
        _acomodacoes = DL54_AcomodacoesService.Load(_anoLetivo, Nothing, _idMedida)
        FillGrid()
    End Sub

    Private Sub FillGrid()
        dg.Clear()

        ' Popular dados: Secção, Descrição, Docentes, Ativa
        Dim groupIndex = 0
        ' Rows are grouped by the category's Ordem value rather than its Id, so two categories
        ' with the same Ordem share one colour band.
        For Each categ In From x In _acomodacoes
                             Group By x.Categoria.Ordem Into Group
                           Order By Ordem
            For Each acomodacao In From x In categ.Group
                                      Order By x.Ordem
                Dim idx = dg.Rows.Add(acomodacao.Categoria.Descricao,
                           acomodacao.Descricao,
                           acomodacao.DisponivelDocentes,
                           acomodacao.Ativa)

                ' Only non-official rows get edit and delete icons. Edit and CheckRemove also
                ' check Oficial, so clicking those cells on an official row does nothing.
                If Not acomodacao.Oficial Then
                    dg(dgColEdit.Index, idx).SetToolTipAndIcon("Editar", _iconEdit)
                    dg(dgColDelete.Index, idx).SetToolTipAndIcon("Eliminar", _iconDelete)
                End If

                With dg.Rows(idx)
                    .Tag = acomodacao
                    ' Shading changes per category group, not per row. For groups 0, 1 and 2, only
                    ' group 1 is shaded.
                    If groupIndex Mod 2 <> 0 Then .DefaultCellStyle.BackColor = _altColor
                End With

            Next
            groupIndex += 1
        Next
    End Sub

    Private Sub Edit(m As DL54_Medida)
        If m.Oficial Then Exit Sub
        ShowAddEdit(m)
    End Sub

    ''' <summary>
    ''' Returns one category per Id, keeping the first one found, or an empty list when there are no
    ''' records.
    ''' </summary>
    Private Function GetDistinctCategorias() As List(Of DL54_Categoria)
        If _acomodacoes Is Nothing OrElse Not _acomodacoes.Any Then
            Return New List(Of DL54_Categoria)
        End If
        Return _acomodacoes.Select(Function(x) x.Categoria) _
            .GroupBy(Function(x) x.Id) _
            .Select(Function(x) x.First).ToList
    End Function

    Private Sub ShowAddEdit(ByVal m As DL54_Medida)
        Dim pop As New DL54_JAddMedidaOuAcomodacao
        ' OnAdd is the callback, so the grid reloads after the dialog saves. Passing Nothing for m
        ' is how btnAdd opens the dialog in add mode.
        pop.Populate(True, _anoLetivo, m, AddressOf OnAdd, _user, _idMedida)
        pop.ShowDialog()
    End Sub

    Private Sub OnAdd(ByVal m As DL54_Medida)
        LoadRegistos()
    End Sub

    Private Sub CheckRemove(rowIndex As Integer, m As DL54_Medida)
        If m.Oficial Then Exit Sub
        If CheckIsEmUso(m.Id, "removida") Then Exit Sub

        MyMsg.YN("Tem a certeza que pretende eliminar a sub-medida selecionada?",
                 Sub() Me.Remove(rowIndex, m))
    End Sub

    ''' <summary>
    ''' The grid row is removed without a reload, so rowIndex must still point to m's row when the
    ''' confirmation callback runs.
    ''' </summary>
    Private Sub Remove(rowIndex As Integer, ByVal m As DL54_Medida)
        DL54_AcomodacoesService.Delete(m, _user, _ip)

        ' Remove da grid e da lista
        _acomodacoes.Remove(m)
        dg.Rows.RemoveAt(rowIndex)
    End Sub

    Private Sub ToggleAtivaStatus(cell As DataGridViewCell, ByVal m As DL54_Medida)
        ' The warning only informs the user. The status is flipped and saved whether or not the
        ' item is in use.
        If m.Ativa Then
            ' Inativar, é preciso verificar se está em uso
            If DL54_AcomodacoesService.IsEmUso(m.Id) Then
                MyMsg.W("Esta sub-medida está em uso. Caso seja desativada, deixará de estar disponível em novas sinalizações.")
            End If
        End If

        ' The object is flipped and persisted before the cell is updated, so the grid shows the
        ' value that was saved.
        m.Ativa = Not m.Ativa
        DL54_AcomodacoesService.AtivarDesactivar(m, _user, _ip)

        ' Update da grid
        cell.Value = m.Ativa
    End Sub

    Private Sub ToggleDisponivelDocentesStatus(cell As DataGridViewCell, ByVal m As DL54_Medida)
        ' Uses the same flow as ToggleAtivaStatus, applied to the flag that controls whether
        ' teachers can mark the item.
        If m.DisponivelDocentes Then
            ' Inativar, é preciso verificar se está em uso
            If DL54_AcomodacoesService.IsEmUso(m.Id) Then
                MyMsg.W("Esta sub-medida está em uso. Prosseguindo com a ação, deixa de ser assinalável pelos docentes.")
            End If
        End If

        m.DisponivelDocentes = Not m.DisponivelDocentes
        DL54_AcomodacoesService.AtivarDesactivarDisponivelDocentes(m, _user, _ip)

        ' Update da grid
        cell.Value = m.DisponivelDocentes
    End Sub

    Private Function CheckIsEmUso(id As Integer, acao As String) As Boolean
        If DL54_AcomodacoesService.IsEmUso(id) Then
            MyMsg.W("Esta sub-medida não pode ser {0}, porque já está em uso.".FormatWith(acao))
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Swaps Ordem with the neighbour in the same category. For example, moving up from Ordem 3
    ''' finds the item with Ordem 2; that item gets 3 and m gets 2. Moving up from Ordem 1 gives 0
    ''' and the method exits. Moving down with no next item exits because no match is found.
    ''' </summary>
    Private Sub Move(moveUp As Boolean, m As DL54_Medida, rowIndex As Integer)

        Dim nextRowIndex As Integer = rowIndex
        Dim nextOrdem As Integer = 0

        If moveUp Then
            nextOrdem = m.Ordem - 1
            If nextOrdem <= 0 Then Exit Sub
            nextRowIndex -= 1
        Else
            nextOrdem = m.Ordem + 1
            nextRowIndex += 1
        End If

        Dim other = _acomodacoes.FirstOrDefault(Function(x) x.Categoria.Id = m.Categoria.Id AndAlso x.Ordem = nextOrdem)
        If other Is Nothing Then Exit Sub
        If other.Categoria.Id <> m.Categoria.Id Then Exit Sub

        ' Swap ordem
        other.Ordem = m.Ordem
        m.Ordem = nextOrdem
        DL54_AcomodacoesService.UpdateOrdem({m, other}.ToList, _user, _ip)

        ' Moving the grid row by one position is correct because FillGrid lists each category's
        ' items in Ordem order next to each other.
        dg.MoveRowAndSelect(rowIndex, nextRowIndex)
    End Sub

    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick

        If dg.SkipCellClick(e) Then
            Exit Sub
        End If

        Dim m As DL54_Medida = dg.Rows(e.RowIndex).Tag
        If e.ColumnIndex = dgColAtiva.Index Then
            ToggleAtivaStatus(dg(e.ColumnIndex, e.RowIndex), m)
        ElseIf e.ColumnIndex = Me.colEMAEI.Index Then
            ToggleDisponivelDocentesStatus(dg(e.ColumnIndex, e.RowIndex), m)
        ElseIf e.ColumnIndex = dgColEdit.Index Then
            Edit(m)
        ElseIf e.ColumnIndex = dgColDelete.Index Then
            CheckRemove(e.RowIndex, m)
        ElseIf e.ColumnIndex = dgColUp.Index Then
            Move(True, m, e.RowIndex)
        ElseIf e.ColumnIndex = dgColDown.Index Then
            Move(False, m, e.RowIndex)
        End If

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ShowAddEdit(Nothing)
    End Sub

    Private Sub btnConfigSeccoes_Click(sender As Object, e As EventArgs) Handles btnConfigSeccoes.Click
        Dim jAcomodacoesSeccoes As New DL54_JAcomodacoesSeccoesConfig
        ' LoadRegistos is passed as the callback so the grid refreshes after the sections are
        ' changed.
        jAcomodacoesSeccoes.Populate(_anoLetivo, _idMedida, AddressOf LoadRegistos, _user, _ip)
        jAcomodacoesSeccoes.ShowDialog()
    End Sub

    Private Sub cmbMedidas_SelectedIndexChanged(sender As Object, e As EventArgs)
        If cmbMedidas.SkipSelectedValueChanged(Of Integer)(False) Then Exit Sub

        ' Only the grid records are reloaded, and the combo itself is left unchanged.
        _idMedida = CInt(cmbMedidas.SelectedValue)
        LoadRegistos()
    End Sub
End Class
