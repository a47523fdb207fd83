' Shows, for one school year, the list of measures grouped by category, and lets the user add,
' edit, delete, activate or deactivate and reorder them. Populate must run first because it stores
' the year, user and IP that every service call uses, then loads the list through
' DL54_MedidasService. FillGrid rebuilds the rows from _medidas and tags each row with its
' measure. dg_CellClick routes a click by column to a handler, and each handler saves through the
' service. Official measures can't be edited or deleted.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms
Imports InovarAlunos.EmbeddedResources
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web.Extensions.UI

Public Class DL54_GestorMedidas
    ''' <summary>
    ''' Called after adds, edits, removals and activation toggles so the owner can refresh, but not
    ''' after reordering. It may be Nothing, hence the ?.Invoke calls.
    ''' </summary>
    Dim _onMedidasChanged As Action
    ''' <summary>
    ''' Row Tags point at these same objects, so changing a measure taken from a row also changes
    ''' the list entry.
    ''' </summary>
    Dim _medidas As New List(Of DL54_Medida)
    Dim _anoLetivo As Integer
    Dim _user As String
    Dim _ip As String
    Dim _iconEdit As AssemblyResourceHandle
    Dim _iconDelete As AssemblyResourceHandle
    Dim _altColor As Color

    Public Sub Populate(anoLetivo As Integer, user As String, ip As String,
                        onMedidasChanged As Action)

        _anoLetivo = anoLetivo
        _user = user
        _ip = ip
        _onMedidasChanged = onMedidasChanged

        _iconEdit = MyResources.GetIcon(MyResourcesIcons.Editar)
        _iconDelete = MyResources.GetIcon(MyResourcesIcons.DeleteLink)

        dgColUp.SetBtSetaCimaTemplate("Subir")
        dgColDown.SetBtSetaBaixoTemplate("Descer")

        _altColor = ColorTranslator.FromHtml("#e1ebf1")

        ' The tooltip text comes from the shared legend function, which can also be called without
        ' an instance.
        ToolTip1.SetToolTip(pnlLegenda, GetLegendaMedidasRelatorios())

        LoadMedidas()
    End Sub

    Private Sub LoadMedidas()
        _medidas = DL54_MedidasService.Load(_anoLetivo)
        FillGrid()
    End Sub

    Private Sub FillGrid()
        ' The grid is rebuilt from scratch on every fill, so icons, colours and order always match
        ' the current list.
        dg.Clear()

        Dim groupIndex = 0

        ' Categories come out in ascending Id order, for example Id 1 before Id 2, whatever order
        ' the service returned them in.
        For Each categGroup In _medidas.GroupBy(Function(x) x.Categoria.Id).OrderBy(Function(x) x.Key)

            For Each m In categGroup.OrderBy(Function(x) x.Ordem)

                Dim index = dg.Rows.Add(m.Categoria.Descricao, m.Descricao,
                                        m.Ativa)

                ' Official rows get no edit or delete icon, and both the click handler and the
                ' handlers check Oficial again.
                If Not m.Oficial Then
                    dg(dgColEdit.Index, index).Value = _iconEdit
                    dg(dgColDelete.Index, index).Value = _iconDelete

                    dg(dgColEdit.Index, index).ToolTipText = "Editar"
                    dg(dgColDelete.Index, index).ToolTipText = "Eliminar"
                End If

                With dg.Rows(index)
                    .Tag = m
                    ' groupIndex counts type groups, not rows, so every row of an odd-numbered group
                    ' gets the alternate colour and the shading changes from one type to the next.
                    ' The Integer Mod result converts to True when nonzero.
                    If groupIndex Mod 2 Then
                        .DefaultCellStyle.BackColor = _altColor
                    End If
                End With

            Next

            groupIndex += 1
        Next

    End Sub

    Private Sub EditMedida(m As DL54_Medida)
        If m.Oficial Then Return
        ShowAddEditMedida(m)
    End Sub

    Private Sub ShowAddEditMedida(m As DL54_Medida)

        Dim add As New DL54_JAddMedidaOuAcomodacao
        ' A Nothing measure opens the dialog in add mode, which is how btnAdd uses it. OnAddMedida
        ' is the completion callback.
        add.Populate(False, _anoLetivo, m, AddressOf OnAddMedida, _user, 0)
        add.ShowDialog()

    End Sub

    Private Sub OnAddMedida(m As DL54_Medida)
        ' The list is reloaded from the service rather than patched, because the dialog may have
        ' added a measure or changed an existing one.
        LoadMedidas()
        _onMedidasChanged?.Invoke()
    End Sub

    Private Sub CheckRemoveMedida(rowIndex As Integer, m As DL54_Medida)
        ' CheckMedidaEmUso shows its own warning before returning True, so this only needs to
        ' stop.
        If m.Oficial OrElse CheckMedidaEmUso(m.Id, "removida") Then Return

        ' The deletion runs only if the user confirms.
        MyMsg.YN("Tem a certeza que pretende eliminar a medida selecionada e submedidas associadas?",
                 Sub() RemoveMedida(rowIndex, m))
    End Sub

    Private Sub RemoveMedida(rowIndex As Integer, m As DL54_Medida)
        DL54_MedidasService.Delete(m, _user, _ip)
        ' The list and the grid are updated in place without a reload, so rowIndex must still
        ' point at this measure's row.
        _medidas.Remove(m)
        dg.Rows.RemoveAt(rowIndex)
        _onMedidasChanged?.Invoke()
    End Sub

    Private Sub ToggleAtivaStatus(cell As DataGridViewCell, m As DL54_Medida)
        ' Deactivating a measure that is in use only warns and does not block. Reactivating never
        ' warns.
        If m.Ativa AndAlso DL54_MedidasService.IsEmUso(m.Id) Then
            MyMsg.W("Esta medida, ou alguma das suas submedidas, está em uso. " &
                    "Caso seja desativada, deixará de estar disponível em novas sinalizações.")
        End If

        ' The flag is flipped before saving so the service receives the new state.
        m.Ativa = Not m.Ativa

        DL54_MedidasService.AtivarDesativar(m.AnoLetivo, m.Id, m.Descricao, m.Ativa, _user, _ip)

        cell.Value = m.Ativa
        _onMedidasChanged?.Invoke()
    End Sub

    ''' <summary>
    ''' Returns True when the measure is in use. The acao text completes the message, for example
    ''' "removida".
    ''' </summary>
    Private Function CheckMedidaEmUso(idMedida As Integer, acao As String) As Boolean
        If DL54_MedidasService.IsEmUso(idMedida) Then

            MyMsg.W("Esta medida, ou alguma das suas submedidas, está em uso, " &
                    "por isso não pode ser {0}.".FormatWith(acao))
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Swaps Ordem with the neighbour in the same category. For example, moving up from 3 targets
    ''' 2: the other measure becomes 3 and m becomes 2. Moving up from 1 gives 0 and stops, and
    ''' moving down from the last position finds no match and stops.
    ''' </summary>
    Private Sub Move(moveUp As Boolean, m As DL54_Medida, rowIndex As Integer)
        Dim moveToRowIndex = rowIndex
        Dim ordem = 0

        If moveUp Then
            ordem = m.Ordem - 1

            If ordem <= 0 Then Return

            moveToRowIndex -= 1
        Else
            ordem = m.Ordem + 1
            moveToRowIndex += 1
        End If

        Dim other = _medidas.FirstOrDefault(Function(x) x.Categoria.Id = m.Categoria.Id AndAlso
                                                         x.Ordem = ordem)

        If other Is Nothing OrElse Not other.Categoria.Id = m.Categoria.Id Then Return

        other.Ordem = m.Ordem
        m.Ordem = ordem

        ' Both measures are saved together so their two order values stay consistent.
        DL54_MedidasService.UpdateOrdem({m, other}.ToList, _user, _ip)

        dg.MoveRowAndSelect(rowIndex, moveToRowIndex)

        FillGrid()
    End Sub

    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick
        If dg.SkipCellClick(e) Then Return

        ' The Tag was set to the row's measure in FillGrid.
        Dim m = CType(dg.Rows(e.RowIndex).Tag, DL54_Medida)

        If e.ColumnIndex = dgColAtiva.Index Then
            ToggleAtivaStatus(dg(e.ColumnIndex, e.RowIndex), m)

        ElseIf e.ColumnIndex = dgColEdit.Index AndAlso Not m.Oficial Then
            EditMedida(m)

        ElseIf e.ColumnIndex = dgColDelete.Index AndAlso Not m.Oficial Then
            CheckRemoveMedida(e.RowIndex, m)

        ElseIf e.ColumnIndex = dgColUp.Index Then
            Move(True, m, e.RowIndex)

        ElseIf e.ColumnIndex = dgColDown.Index Then
            Move(False, m, e.RowIndex)
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ShowAddEditMedida(Nothing)
    End Sub

    Friend Shared Function GetLegendaMedidasRelatorios() As String
        Return "Para o correto funcionamento, terão de estar ativas pelo menos as seguintes medidas:" & System.Environment.NewLine &
               "- universal: pelo menos uma;" & System.Environment.NewLine &
               "- seletiva: pelo menos uma;" & System.Environment.NewLine &
               "- adicionais: todas, exceto a frequência do ano de escolaridade por disciplinas, para poder criar-se PEI, PIT e algumas secções do RTP em alguns cenários."
    End Function
End Class
