Imports Gizmox.WebGUI.Forms
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' A "tick all" box laid over the header of a grid's check-box column: ticking or unticking
    ''' it sets that column's cell in every row. The caller adds it to the grid's form or panel
    ''' and brings it to the front; it keeps itself over the header cell.
    ''' </summary>
    Public Class DataGridViewCheckAll
        Inherits CheckBox

        Private _dg As DataGridView
        Private _coluna As DataGridViewColumn
        Private _apenasVisiveis As Boolean
        Private _deslocamento As Point

        Public Sub New()
            AutoSize = True
            Text = ""
        End Sub

        ''' <param name="inicial">Whether the box starts ticked.</param>
        ''' <param name="aoMudar">Nothing from every caller.</param>
        ''' <param name="apenasVisiveis">Set the visible rows only.</param>
        ''' <param name="deslocamentoX">Pixels to move the box from the centre of the header cell.</param>
        Public Sub Populate(dg As DataGridView, coluna As DataGridViewCheckBoxColumn, inicial As Boolean, aoMudar As Action(Of Boolean), apenasVisiveis As Boolean,
                            Optional deslocamentoX As Integer = 0, Optional deslocamentoY As Integer = 0)
            _dg = Nothing
            Checked = inicial
            _dg = dg
            _coluna = coluna
            _apenasVisiveis = apenasVisiveis
            _deslocamento = New Point(deslocamentoX, deslocamentoY)
            AddHandler dg.Layout, Sub() Posicionar()
            AddHandler dg.Paint, Sub() Posicionar()
            Posicionar()
        End Sub

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            Posicionar()
        End Sub

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            If _dg Is Nothing Then Return
            _dg.EndEdit()
            For Each r As SWF.DataGridViewRow In _dg.Rows
                If Not _apenasVisiveis OrElse r.Visible Then r.Cells(_coluna.Index).Value = Checked
            Next
        End Sub

        ''' <summary>Centres the box over the column's header cell (plus the offset), in the coordinates of its own parent.</summary>
        Private Sub Posicionar()
            If _dg Is Nothing OrElse Parent Is Nothing OrElse _coluna.Index < 0 Then Return
            Dim celula = _dg.GetCellDisplayRectangle(_coluna.Index, -1, False)
            Dim x = celula.X + (celula.Width - Width) \ 2 + _deslocamento.X
            Dim y = celula.Y + (celula.Height - Height) \ 2 + _deslocamento.Y
            Dim c As SWF.Control = _dg
            While c IsNot Nothing AndAlso c IsNot Parent
                x += c.Left
                y += c.Top
                c = c.Parent
            End While
            If Location <> New Point(x, y) Then Location = New Point(x, y)
            Visible = _coluna.Visible AndAlso celula.Width > 0
        End Sub

    End Class

End Namespace
