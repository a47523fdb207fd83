Imports System.Runtime.CompilerServices
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms
Imports InovarAlunos.EmbeddedResources
Imports InovarMais.Core.Web.Style
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>Helpers of the screens: combo boxes, grids, panels, tables.</summary>
    Public Module UiExtensions

#Region "Combo boxes"

        ''' <summary>Binds the combo to the source (a list or a DataTable) with the value member first, then the text member.</summary>
        <Extension>
        Public Sub SetDataSource(cmb As ComboBox, origem As Object, membroValor As String, membroTexto As String)
            Gui.Ligar(cmb, origem, membroValor, membroTexto)
        End Sub

        ''' <summary>The selected value as T; valorPorOmissao when nothing is selected or the value is not a T.</summary>
        <Extension>
        Public Function GetValue(Of T)(cmb As ComboBox, valorPorOmissao As T) As T
            Dim v = cmb.SelectedValue
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return valorPorOmissao
            If TypeOf v Is T Then Return DirectCast(v, T)
            Try
                Return CType(Convert.ChangeType(v, GetType(T)), T)
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                Return valorPorOmissao
            End Try
        End Function

        ''' <summary>
        ''' True when a change handler of the combo has nothing to act on: no value is selected, or
        ''' the value is not yet a T (while the combo binds, its value is the whole item).
        ''' </summary>
        <Extension>
        Public Function SkipSelectedValueChanged(Of T)(cmb As ComboBox, Optional aceitaNothing As Boolean = False) As Boolean
            Dim v = cmb.SelectedValue
            If v Is Nothing Then Return Not aceitaNothing
            Return Not TypeOf v Is T
        End Function

        ''' <summary>The selected value (the Key of a Key/Value source).</summary>
        <Extension>
        Public Function GetSelectedItem(cmb As ComboBox) As Object
            Return cmb.SelectedValue
        End Function

        ''' <summary>Widens the drop-down list to its longest text, when that is wider than the combo.</summary>
        <Extension>
        Public Sub TrySetAutoDropDownWidth(cmb As ComboBox)
            AlargarLista(cmb, LarguraTextos(cmb))
        End Sub

        ''' <summary>Widens the drop-down list to its longest text measured with the combo's font, plus extra pixels.</summary>
        <Extension>
        Public Sub TrySetAutoDropDownWidthAccurate(cmb As ComboBox, extra As Integer)
            AlargarLista(cmb, LarguraTextos(cmb) + extra)
        End Sub

        ''' <summary>The same for a combo whose items are of type T.</summary>
        <Extension>
        Public Sub TrySetAutoDropDownWidthAccurate(Of T)(cmb As ComboBox, extra As Integer)
            AlargarLista(cmb, LarguraTextos(cmb) + extra)
        End Sub

        ''' <summary>Widens the drop-down list to hold this many characters.</summary>
        <Extension>
        Public Sub TrySetDropDownWidth(cmb As ComboBox, caracteres As Integer)
            Dim largura = SWF.TextRenderer.MeasureText(New String("n"c, Math.Max(caracteres, 0)), cmb.Font).Width
            AlargarLista(cmb, largura)
        End Sub

        Private Function LarguraTextos(cmb As ComboBox) As Integer
            Dim maior = 0
            For Each item In cmb.Items
                maior = Math.Max(maior, SWF.TextRenderer.MeasureText(cmb.GetItemText(item), cmb.Font).Width)
            Next
            Return maior + SWF.SystemInformation.VerticalScrollBarWidth
        End Function

        Private Sub AlargarLista(cmb As ComboBox, largura As Integer)
            If largura > cmb.Width Then cmb.DropDownWidth = largura
        End Sub

#End Region

#Region "Grids"

        ''' <summary>
        ''' True when a cell event of the grid must be ignored: a click on a header (row or column
        ''' index below 0) or on a row that is no longer there.
        ''' </summary>
        <Extension>
        Public Function SkipCellClick(dg As DataGridView, e As SWF.DataGridViewCellEventArgs) As Boolean
            Return e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.RowIndex >= dg.Rows.Count OrElse e.ColumnIndex >= dg.Columns.Count
        End Function

        ''' <summary>Removes every row and keeps the columns.</summary>
        <Extension>
        Public Sub Clear(dg As DataGridView)
            dg.Rows.Clear()
        End Sub

        ''' <summary>Pages the grid when it is about to hold more rows than a page.</summary>
        <Extension>
        Public Sub AutoPaginator(dg As DataGridView, totalLinhas As Integer)
            dg.UseInternalPaging = dg.ItemsPerPage > 0 AndAlso totalLinhas > dg.ItemsPerPage
        End Sub

        ''' <summary>Makes the row the current and the selected one.</summary>
        <Extension>
        Public Sub SelectAndSetCurrentRow(dg As DataGridView, indice As Integer)
            Dim linha = dg.Rows(indice)
            Dim celula = linha.Cells.Cast(Of SWF.DataGridViewCell)().FirstOrDefault(Function(c) c.Visible)
            If celula IsNot Nothing Then dg.CurrentCell = celula
            dg.ClearSelection()
            linha.Selected = True
        End Sub

        ''' <summary>Moves the row (with its values, styles and Tag) to the other index, and makes it current and selected.</summary>
        <Extension>
        Public Sub MoveRowAndSelect(dg As DataGridView, deIndice As Integer, paraIndice As Integer)
            Dim linha = dg.Rows(deIndice)
            Dim valores = linha.Cells.Cast(Of SWF.DataGridViewCell)().Select(Function(c) c.Value).ToArray()
            dg.Rows.RemoveAt(deIndice)
            dg.Rows.Insert(paraIndice, linha)
            linha.SetValues(valores)
            dg.SelectAndSetCurrentRow(paraIndice)
        End Sub

        ''' <summary>The last row.</summary>
        <Extension>
        Public Function LastRow(dg As DataGridView) As DataGridViewRow
            Return dg.Rows(dg.Rows.Count - 1)
        End Function

        ''' <summary>The Tag of each row as a T (Nothing for a row whose Tag is not one), in row order.</summary>
        <Extension>
        Public Function GetTags(Of T)(linhas As SWF.DataGridViewRowCollection) As List(Of T)
            Return linhas.Cast(Of SWF.DataGridViewRow)().Select(Function(r) ComoT(Of T)(r.Tag)).ToList()
        End Function

        ''' <summary>The Tags of the rows whose check-box cell in that column is ticked (of the visible rows only, when apenasVisiveis).</summary>
        <Extension>
        Public Function GetSelectedTags(Of T)(linhas As SWF.DataGridViewRowCollection, indiceColuna As Integer, apenasVisiveis As Boolean) As List(Of T)
            Return linhas.Cast(Of SWF.DataGridViewRow)().
                Where(Function(r) (Not apenasVisiveis OrElse r.Visible) AndAlso CBoolean(r.Cells(indiceColuna).Value)).
                Select(Function(r) ComoT(Of T)(r.Tag)).ToList()
        End Function

        Private Function ComoT(Of T)(valor As Object) As T
            If TypeOf valor Is T Then Return DirectCast(valor, T)
            Return Nothing
        End Function

        ''' <summary>Ticks or unticks the check-box cell of the column in every row (in the visible rows only, when apenasVisiveis).</summary>
        <Extension>
        Public Sub CheckUncheckAll(dg As DataGridView, coluna As SWF.DataGridViewColumn, valor As Boolean, apenasVisiveis As Boolean)
            dg.EndEdit()
            For Each r As SWF.DataGridViewRow In dg.Rows
                If Not apenasVisiveis OrElse r.Visible Then r.Cells(coluna.Index).Value = valor
            Next
        End Sub

        ''' <summary>
        ''' The grid's visible rows as a table with one column per visible grid column, named by its
        ''' header text; image columns (icons) are left out. Every caller passes False for
        ''' comColunasOcultas and Nothing for colunas.
        ''' </summary>
        <Extension>
        Public Function ToDataTableByHeaderText(dg As DataGridView, comColunasOcultas As Boolean, colunas As IEnumerable(Of String)) As DataTable
            Dim cols = dg.Columns.Cast(Of SWF.DataGridViewColumn)().
                Where(Function(c) c.Visible AndAlso Not TypeOf c.CellTemplate Is SWF.DataGridViewImageCell).
                OrderBy(Function(c) c.DisplayIndex).ToList()
            Dim dt As New DataTable()
            For Each c In cols
                dt.Columns.Add(c.HeaderText, GetType(Object))
            Next
            For Each r As SWF.DataGridViewRow In dg.Rows
                If Not r.Visible Then Continue For
                dt.Rows.Add(cols.Select(Function(c) If(r.Cells(c.Index).Value, DBNull.Value)).ToArray())
            Next
            Return dt
        End Function

        ''' <summary>Makes the grid exactly as high as its visible rows, its header and its border, so it needs no scroll bar.</summary>
        <Extension>
        Public Sub SetAutoHeightExtended(dg As DataGridView)
            Dim altura = dg.Rows.GetRowsHeight(SWF.DataGridViewElementStates.Visible)
            If dg.ColumnHeadersVisible Then altura += dg.ColumnHeadersHeight
            altura += dg.Height - dg.ClientSize.Height
            dg.Height = altura
        End Sub

        ''' <summary>
        ''' Works around the web grid sizing Fill columns wrongly when it holds a single row. The
        ''' stand-in grid sizes its Fill columns itself, so there is nothing to adjust.
        ''' </summary>
        <Extension>
        Public Sub TryAjustFillColumnsWidth(dg As DataGridView, forcar As Boolean, reservaPixels As Integer)
        End Sub

        ''' <summary>Sets the tooltip of every cell of the row.</summary>
        <Extension>
        Public Sub ToolTipText(linha As SWF.DataGridViewRow, texto As String)
            For Each c As SWF.DataGridViewCell In linha.Cells
                c.ToolTipText = texto
            Next
        End Sub

        ''' <summary>Shows the icon in the cell, with the tooltip.</summary>
        <Extension>
        Public Sub SetToolTipAndIcon(celula As SWF.DataGridViewCell, dica As String, icone As AssemblyResourceHandle)
            celula.Value = icone
            celula.ToolTipText = dica
        End Sub

#End Region

#Region "Button columns"

        ''' <summary>Makes the column a "delete" button: the icon and the tooltip "Eliminar" in each of its cells, also of the rows added later.</summary>
        <Extension>
        Public Sub SetBtDeleteTemplate(coluna As DataGridViewColumn, todasAsLinhas As Boolean)
            ColunaDeBotoes.Aplicar(coluna, MyResources.Placeholder("BtDelete"), "Eliminar")
        End Sub

        ''' <summary>Makes the column an "edit" button (tooltip "Editar").</summary>
        <Extension>
        Public Sub SetBtEditTemplate(coluna As DataGridViewColumn)
            ColunaDeBotoes.Aplicar(coluna, MyResources.Placeholder("BtEdit"), "Editar")
        End Sub

        ''' <summary>Makes the column an "up" arrow button with the tooltip.</summary>
        <Extension>
        Public Sub SetBtSetaCimaTemplate(coluna As DataGridViewColumn, dica As String)
            ColunaDeBotoes.Aplicar(coluna, MyResources.Placeholder("BtSetaCima"), dica)
        End Sub

        ''' <summary>Makes the column a "down" arrow button with the tooltip.</summary>
        <Extension>
        Public Sub SetBtSetaBaixoTemplate(coluna As DataGridViewColumn, dica As String)
            ColunaDeBotoes.Aplicar(coluna, MyResources.Placeholder("BtSetaBaixo"), dica)
        End Sub

        ''' <summary>The icon and tooltip of the button columns; each cell without a value gets them as its row is added.</summary>
        Private NotInheritable Class ColunaDeBotoes
            Private Shared ReadOnly _colunas As New ConditionalWeakTable(Of SWF.DataGridViewColumn, ColunaDeBotoes)
            Private Shared ReadOnly _grelhas As New ConditionalWeakTable(Of SWF.DataGridView, Object)

            Private _icone As AssemblyResourceHandle
            Private _dica As String

            Shared Sub Aplicar(coluna As SWF.DataGridViewColumn, icone As AssemblyResourceHandle, dica As String)
                Dim b = _colunas.GetValue(coluna, Function(c) New ColunaDeBotoes())
                b._icone = icone
                b._dica = dica
                coluna.ToolTipText = dica
                Dim dg = coluna.DataGridView
                If dg Is Nothing Then Return
                Dim ligado As Object = Nothing
                If Not _grelhas.TryGetValue(dg, ligado) Then
                    _grelhas.Add(dg, True)
                    AddHandler dg.RowsAdded, AddressOf AoAdicionarLinhas
                End If
                For i = 0 To dg.Rows.Count - 1
                    b.Preencher(dg(coluna.Index, i))
                Next
            End Sub

            Private Sub Preencher(celula As SWF.DataGridViewCell)
                If celula.Value Is Nothing Then celula.Value = _icone
                celula.ToolTipText = _dica
            End Sub

            Private Shared Sub AoAdicionarLinhas(sender As Object, e As SWF.DataGridViewRowsAddedEventArgs)
                Dim dg = DirectCast(sender, SWF.DataGridView)
                For Each coluna As SWF.DataGridViewColumn In dg.Columns
                    Dim b As ColunaDeBotoes = Nothing
                    If Not _colunas.TryGetValue(coluna, b) Then Continue For
                    For i = e.RowIndex To e.RowIndex + e.RowCount - 1
                        b.Preencher(dg(coluna.Index, i))
                    Next
                Next
            End Sub
        End Class

#End Region

#Region "Controls"

        Private Const NomeSemDados As String = "lblSemDados"

        ''' <summary>Covers the control with a "no data" text, replacing any the control already has.</summary>
        <Extension>
        Public Sub SetNoData(controlo As Control, texto As String)
            SetNoData(controlo, texto, System.Drawing.ContentAlignment.MiddleCenter, False, Nothing)
        End Sub

        ''' <summary>
        ''' Covers the control with a "no data" text with this alignment (every caller passes False
        ''' for negrito and Nothing for imagem). A control its caller has hidden gets the text in its
        ''' place instead, beside it in its parent.
        ''' </summary>
        <Extension>
        Public Sub SetNoData(controlo As Control, texto As String, alinhamento As System.Drawing.ContentAlignment, negrito As Boolean, imagem As Object)
            Dim c = DirectCast(controlo, SWF.Control)
            RemoveNoData(controlo)
            Dim lbl As New Label With {.Name = NomeSemDados, .Text = texto, .TextAlign = alinhamento, .BackColor = c.BackColor}
            If Not c.Visible AndAlso c.Parent IsNot Nothing AndAlso c.Parent.Visible Then
                lbl.Bounds = c.Bounds
                lbl.Anchor = c.Anchor
                lbl.Dock = c.Dock
                lbl.Tag = c
                c.Parent.Controls.Add(lbl)
                c.Parent.Controls.SetChildIndex(lbl, c.Parent.Controls.GetChildIndex(c))
                Return
            End If
            lbl.Dock = SWF.DockStyle.Fill
            ' The children shown are hidden behind the text (and shown again by RemoveNoData).
            Dim escondidos = c.Controls.Cast(Of SWF.Control)().Where(Function(x) x.Visible).ToList()
            For Each x In escondidos
                x.Visible = False
            Next
            lbl.Tag = escondidos
            c.Controls.Add(lbl)
            lbl.BringToFront()
        End Sub

        ''' <summary>Removes the "no data" text, if the control has one (inside it, or in its place), and shows again the children it hid.</summary>
        <Extension>
        Public Sub RemoveNoData(controlo As Control)
            Dim c = DirectCast(controlo, SWF.Control)
            Dim noLugar = If(c.Parent?.Controls.Find(NomeSemDados, False).Where(Function(x) x.Tag Is c), Enumerable.Empty(Of SWF.Control)())
            For Each lbl In c.Controls.Find(NomeSemDados, False).Where(Function(x) Not TypeOf x.Tag Is SWF.Control).Concat(noLugar).ToList()
                lbl.Parent.Controls.Remove(lbl)
                For Each x In If(TryCast(lbl.Tag, List(Of SWF.Control)), New List(Of SWF.Control))
                    x.Visible = True
                Next
                lbl.Dispose()
            Next
        End Sub

        ''' <summary>Every control inside this one (at any depth) of the type or a type derived from it, in control order.</summary>
        <Extension>
        Public Iterator Function GetControlsOfType(pai As Control, tipo As Type) As IEnumerable(Of SWF.Control)
            For Each c In Descendentes(DirectCast(pai, SWF.Control))
                If tipo.IsInstanceOfType(c) Then Yield c
            Next
        End Function

        ''' <summary>Every control inside c, at any depth, parents before their children.</summary>
        Friend Iterator Function Descendentes(c As SWF.Control) As IEnumerable(Of SWF.Control)
            For Each filho As SWF.Control In c.Controls
                Yield filho
                For Each neto In Descendentes(filho)
                    Yield neto
                Next
            Next
        End Function

        <Extension>
        Public Sub SetFontStyleBold(controlo As Control)
            Dim c = DirectCast(controlo, SWF.Control)
            c.Font = New Font(c.Font, FontStyle.Bold)
        End Sub

        ''' <summary>Removes and disposes every control inside this one.</summary>
        <Extension>
        Public Sub DisposeChildren(controlo As Control)
            Dim c = DirectCast(controlo, SWF.Control)
            Dim filhos = c.Controls.Cast(Of SWF.Control)().ToList()
            c.Controls.Clear()
            For Each f In filhos
                f.Dispose()
            Next
        End Sub

        ''' <summary>
        ''' Enables or disables each input control inside raiz, at every level, leaving the containers
        ''' alone so the screen still scrolls; text boxes become read-only rather than disabled (the
        ''' only caller asks for recursivo and textoSoLeitura). Controls whose Tag is
        ''' "IgnoreByReflection" are left as they are.
        ''' </summary>
        <Extension>
        Public Sub EnableDisableIndividualControls(raiz As Control, recursivo As Boolean, ativo As Boolean, textoSoLeitura As Boolean)
            For Each c In Descendentes(DirectCast(raiz, SWF.Control)).ToList()
                If TypeOf c.Tag Is String AndAlso CStr(c.Tag) = "IgnoreByReflection" Then Continue For
                If TypeOf c Is SWF.TextBoxBase Then
                    DirectCast(c, SWF.TextBoxBase).ReadOnly = Not ativo
                ElseIf TypeOf c Is SWF.ButtonBase OrElse TypeOf c Is SWF.ComboBox OrElse
                       TypeOf c Is SWF.DateTimePicker OrElse TypeOf c Is SWF.DataGridView Then
                    c.Enabled = ativo
                End If
            Next
        End Sub

        ''' <summary>Re-applies the CustomTemplate of the control and its children (Styler.ForceApply).</summary>
        <Extension>
        Public Sub ForceApplyCustomTemplate(controlo As Control, recursivo As Boolean)
            Styler.ForceApply(controlo)
        End Sub

        ''' <summary>Shows the default student photo.</summary>
        <Extension>
        Public Sub SetAlunoDefaultFoto(pb As PictureBox)
            pb.Image = MyResources.Placeholder("FotoAluno").ToImage()
        End Sub

        ''' <summary>Shows the student's photo. The school data holds no photos, so it is the default one.</summary>
        <Extension>
        Public Sub SetAlunoFotoFromCache(pb As PictureBox, idAluno As Integer)
            pb.SetAlunoDefaultFoto()
        End Sub

#End Region

#Region "Tables and lists"

        ''' <summary>Gives the table the columns "Key" (Integer) and "Value" (String).</summary>
        <Extension>
        Public Sub SetStructure(dt As DataTable)
            dt.SetStructure(Of Integer, String)()
        End Sub

        ''' <summary>Gives the table the columns "Key" (TKey) and "Value" (TValue).</summary>
        <Extension>
        Public Sub SetStructure(Of TKey, TValue)(dt As DataTable)
            dt.Columns.Add("Key", GetType(TKey))
            dt.Columns.Add("Value", GetType(TValue))
        End Sub

        ''' <summary>The rows of the table ordered by the column (descending when descendente), as a new table.</summary>
        <Extension>
        Public Function Sort(dt As DataTable, coluna As String, Optional descendente As Boolean = False) As DataTable
            Dim v As New DataView(dt) With {.Sort = "[" & coluna & "]" & If(descendente, " DESC", " ASC")}
            Return v.ToTable()
        End Function

        ''' <summary>Sorts the list in place by the items' own order.</summary>
        <Extension>
        Public Sub Sort(Of T)(lista As List(Of T))
            lista.Sort()
        End Sub

        ''' <summary>True when inicio &lt;= data &lt;= fim.</summary>
        <Extension>
        Public Function IsBetween(data As Date, inicio As Date, fim As Date) As Boolean
            Return inicio <= data AndAlso data <= fim
        End Function

        ''' <summary>See InovarMais.Core.Extensions.DictionaryExtensions.Merge.</summary>
        Public Sub Merge(Of TKey, TValue)(destino As IDictionary(Of TKey, TValue), origem As IDictionary(Of TKey, TValue))
            InovarMais.Core.Extensions.DictionaryExtensions.Merge(destino, origem)
        End Sub

#End Region

    End Module

End Namespace
