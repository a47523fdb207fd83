Imports System.Runtime.CompilerServices
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms
Imports InovarServices.Semestres
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' Builds a grid's columns in groups, each group with its header control (a title, a filter
    ''' combo, a button) placed in a panel right above the group's columns: the two-level header
    ''' the grid lacks. The header controls follow their columns as they are resized or scrolled.
    ''' </summary>
    Public Class SemestresDGHelper

        Public Enum ColumnType
            ''' <summary>A read-only text column (a resource handle value shows as its image).</summary>
            Text
            ''' <summary>A check box the caller keeps to one ticked per row.</summary>
            Radio
        End Enum

        ''' <summary>A column of a group, as it will be created.</summary>
        Public Class Coluna
            Public Property Tipo As ColumnType
            Public Property Name As String
            Public Property HeaderText As String
            Public Property Width As Integer
            Public Property ToolTip As String
            Public Property Fill As Boolean
            Public Property Align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleCenter
            Public Property Tag As Object
            ''' <summary>The column's background; Color.Empty leaves the grid's.</summary>
            Public Property BackColor As Color
        End Class

        ''' <summary>Columns under one header control (or none).</summary>
        Public Class GroupColunas

            Public Sub New()
            End Sub

            Public Sub New(header As Control)
                Me.Header = header
            End Sub

            ''' <summary>A group under a title (bordered when comBorda).</summary>
            Public Sub New(titulo As String, comBorda As Boolean)
                Me.New(BuildHeaderControl(titulo, comBorda))
            End Sub

            Public ReadOnly Property Header As Control
            Public ReadOnly Property Colunas As New List(Of Coluna)

            Public Sub AddColumn(name As String, headerText As String, width As Integer, Optional toolTip As String = "", Optional fill As Boolean = False,
                                 Optional align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleCenter)
                Colunas.Add(New Coluna With {.Tipo = ColumnType.Text, .Name = name, .HeaderText = headerText, .Width = width, .ToolTip = toolTip, .Fill = fill, .Align = align})
            End Sub

            ''' <summary>A text column that keeps the object in its Tag.</summary>
            Public Sub AddColumn(name As String, headerText As String, width As Integer, tag As Object)
                Colunas.Add(New Coluna With {.Tipo = ColumnType.Text, .Name = name, .HeaderText = headerText, .Width = width, .Tag = tag})
            End Sub

            Public Sub AddColumnWithTipo(tipo As ColumnType, name As String, headerText As String, width As Integer, Optional tag As Object = Nothing)
                Colunas.Add(New Coluna With {.Tipo = tipo, .Name = name, .HeaderText = headerText, .Width = width, .Tag = tag})
            End Sub

            ''' <summary>A narrow empty column between groups.</summary>
            Public Shared Function Separador(name As String, Optional width As Integer = 5) As GroupColunas
                Dim g As New GroupColunas()
                g.AddColumn(name, "", width)
                Return g
            End Function

            ''' <summary>One column whose header control is given.</summary>
            Public Shared Function SingleColumnGroup(header As Control, name As String, headerText As String, width As Integer, toolTip As String, Optional fill As Boolean = False,
                                                     Optional align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleCenter) As GroupColunas
                Dim g As New GroupColunas(header)
                g.AddColumn(name, headerText, width, toolTip, fill, align)
                Return g
            End Function

            ''' <summary>A centred title (bordered when comBorda) to head a group.</summary>
            Public Shared Function BuildHeaderControl(texto As String, comBorda As Boolean) As Control
                Return New Label(texto) With {.TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .AutoEllipsis = True,
                                              .BorderStyle = If(comBorda, SWF.BorderStyle.FixedSingle, SWF.BorderStyle.None)}
            End Function

        End Class

        ''' <summary>
        ''' Creates the columns of the groups in order, and puts each group's header control in the
        ''' panel above its columns: alturaCabecalhos high (the panel's height when 0), at the
        ''' bottom of the panel (just above the grid) when cabecalhosEmBaixo, else at its top.
        ''' </summary>
        Public Sub AddGroupedColumns(dg As DataGridView, pnlHeaders As Panel, grupos As List(Of GroupColunas),
                                     Optional cabecalhosEmBaixo As Boolean = True, Optional alturaCabecalhos As Integer = 0)
            Dim titulos As New List(Of Tuple(Of SWF.Control, List(Of SWF.DataGridViewColumn)))
            For Each g In grupos
                Dim cols As New List(Of SWF.DataGridViewColumn)
                For Each c In g.Colunas
                    Dim col = CriarColuna(c)
                    dg.Columns.Add(col)
                    cols.Add(col)
                Next
                Dim h = TryCast(g.Header, SWF.Control)
                If h IsNot Nothing Then
                    pnlHeaders.Controls.Add(h)
                    titulos.Add(Tuple.Create(h, cols))
                End If
            Next
            Cabecalhos.Ligar(dg, pnlHeaders, titulos, cabecalhosEmBaixo, alturaCabecalhos)
        End Sub

        Private Shared Function CriarColuna(c As Coluna) As SWF.DataGridViewColumn
            Dim col As SWF.DataGridViewColumn
            If c.Tipo = ColumnType.Radio Then
                col = New DataGridViewCheckBoxColumn()
            Else
                col = New DataGridViewTextBoxColumn() With {.CellTemplate = New CelulaTexto(), .ReadOnly = True}
                col.DefaultCellStyle.Alignment = CType(c.Align, SWF.DataGridViewContentAlignment)
            End If
            col.Name = c.Name
            col.HeaderText = c.HeaderText
            col.Width = c.Width
            col.ToolTipText = c.ToolTip
            col.Tag = c.Tag
            col.SortMode = SWF.DataGridViewColumnSortMode.NotSortable
            If c.Fill Then
                col.AutoSizeMode = SWF.DataGridViewAutoSizeColumnMode.Fill
                col.MinimumWidth = c.Width
            End If
            If Not c.BackColor.IsEmpty Then col.DefaultCellStyle.BackColor = c.BackColor
            Return col
        End Function

        ''' <summary>A text cell that shows a resource handle value as its image.</summary>
        Friend Class CelulaTexto
            Inherits DataGridViewTextBoxCell

            Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As SWF.DataGridViewCellStyle,
                                                           valueTypeConverter As ComponentModel.TypeConverter, formattedValueTypeConverter As ComponentModel.TypeConverter,
                                                           context As SWF.DataGridViewDataErrorContexts) As Object
                If TypeOf value Is ResourceHandle Then Return ""
                Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
            End Function

            Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As SWF.DataGridViewElementStates,
                                          value As Object, formattedValue As Object, errorText As String, cellStyle As SWF.DataGridViewCellStyle,
                                          advancedBorderStyle As SWF.DataGridViewAdvancedBorderStyle, paintParts As SWF.DataGridViewPaintParts)
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
                Dim img = If(TypeOf value Is ResourceHandle, DirectCast(value, ResourceHandle).ToImage(), Nothing)
                If img IsNot Nothing Then
                    graphics.DrawImage(img, cellBounds.X + (cellBounds.Width - img.Width) \ 2, cellBounds.Y + (cellBounds.Height - img.Height) \ 2, img.Width, img.Height)
                End If
            End Sub
        End Class

        ''' <summary>Keeps each grid's header controls over their columns.</summary>
        Private NotInheritable Class Cabecalhos
            Private Shared ReadOnly _porGrelha As New ConditionalWeakTable(Of SWF.DataGridView, Cabecalhos)

            Private _dg As SWF.DataGridView
            Private _pnl As SWF.Control
            Private _lista As List(Of Tuple(Of SWF.Control, List(Of SWF.DataGridViewColumn)))
            Private _emBaixo As Boolean
            Private _altura As Integer

            Shared Sub Ligar(dg As SWF.DataGridView, pnl As SWF.Control, lista As List(Of Tuple(Of SWF.Control, List(Of SWF.DataGridViewColumn))), emBaixo As Boolean, altura As Integer)
                Dim c As Cabecalhos = Nothing
                If Not _porGrelha.TryGetValue(dg, c) Then
                    c = New Cabecalhos With {._dg = dg}
                    _porGrelha.Add(dg, c)
                    AddHandler dg.ColumnWidthChanged, AddressOf c.Posicionar
                    AddHandler dg.SizeChanged, AddressOf c.Posicionar
                    AddHandler dg.LocationChanged, AddressOf c.Posicionar
                    AddHandler dg.Scroll, AddressOf c.Posicionar
                End If
                If c._pnl IsNot pnl Then
                    If c._pnl IsNot Nothing Then
                        RemoveHandler c._pnl.SizeChanged, AddressOf c.Posicionar
                        RemoveHandler c._pnl.LocationChanged, AddressOf c.Posicionar
                    End If
                    AddHandler pnl.SizeChanged, AddressOf c.Posicionar
                    AddHandler pnl.LocationChanged, AddressOf c.Posicionar
                End If
                c._pnl = pnl
                c._lista = lista
                c._emBaixo = emBaixo
                c._altura = altura
                c.Posicionar(Nothing, EventArgs.Empty)
            End Sub

            Private Sub Posicionar(sender As Object, e As EventArgs)
                Dim desvio = X(_dg) - X(_pnl) + If(_dg.RowHeadersVisible, _dg.RowHeadersWidth, 0) - _dg.HorizontalScrollingOffset
                Dim inicio = 0
                Dim inicios As New Dictionary(Of SWF.DataGridViewColumn, Integer)
                For Each col In _dg.Columns.Cast(Of SWF.DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex)
                    inicios(col) = inicio
                    inicio += col.Width
                Next
                Dim altura = If(_altura > 0, _altura, _pnl.Height)
                For Each h In _lista
                    Dim cols = h.Item2.Where(Function(c) inicios.ContainsKey(c)).ToList
                    If Not cols.Any Then Continue For
                    h.Item1.SetBounds(desvio + cols.Min(Function(c) inicios(c)), If(_emBaixo, _pnl.Height - altura, 0), cols.Sum(Function(c) c.Width), altura)
                Next
            End Sub

            ''' <summary>The control's left edge in screen (or else top-level window) coordinates.</summary>
            Private Shared Function X(c As SWF.Control) As Integer
                If c.IsHandleCreated Then Return c.PointToScreen(Point.Empty).X
                Dim total = 0
                While c IsNot Nothing
                    total += c.Left
                    c = c.Parent
                End While
                Return total
            End Function
        End Class

    End Class

    ''' <summary>The header of an evaluation moment's columns: its name and dates.</summary>
    Public NotInheritable Class AvaliacoesSemestraisDGColumnHeader

        Private Sub New()
        End Sub

        ''' <summary>A centred title (bordered when comBorda) with the moment's name and, below, its dates.</summary>
        Public Shared Function CreateFromConfigForDisplay(comBorda As Boolean, periodo As MomentoAvaliacao, config As ConfigExtraPeriodo) As Control
            Return SemestresDGHelper.GroupColunas.BuildHeaderControl(periodo.Designacao & vbLf &
                config.DataInicio.ToString("dd-MM") & " a " & config.DataFim.ToString("dd-MM"), comBorda)
        End Function

    End Class

End Namespace
