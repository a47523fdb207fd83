' Stand-in for the web UI framework (Gizmox.WebGUI.Forms): the data grid and its parts,
' built on the System.Windows.Forms DataGridView.
Imports Gizmox.WebGUI.Common.Resources
Imports SWF = System.Windows.Forms

Namespace Gizmox.WebGUI.Forms

    ''' <summary>
    ''' A grid that holds only the rows the code adds (no new-row placeholder), whose rows are
    ''' <see cref="DataGridViewRow"/>, whose check-box cells commit at once and whose click and
    ''' value-changed events carry the framework's argument type. Columns are not sorted by a
    ''' header click (SortMode stays NotSortable).
    ''' </summary>
    Public Class DataGridView
        Inherits SWF.DataGridView
        Implements Control

        Public Sub New()
            RowTemplate = New DataGridViewRow()
            AllowUserToAddRows = False
        End Sub

        Public Property CustomTemplate As String
        Public Property AllowDrag As Boolean
        ''' <summary>
        ''' UseInternalPaging and ItemsPerPage are only stored here, and nothing in this stub reads
        ''' them, so the grid always shows every row in one scrolling list; the web framework's grid
        ''' instead splits its rows into pages of ItemsPerPage rows when internal paging is on.
        ''' </summary>
        Public Property UseInternalPaging As Boolean
        Public Property ItemsPerPage As Integer
        Public Property DisableNavigation As Boolean
        Public Property GridLines As DataGridLines
        Public Property BorderWidth As BorderWidth

        Public Shadows Event CellClick As DataGridViewCellEventHandler
        Public Shadows Event CellDoubleClick As DataGridViewCellEventHandler
        Public Shadows Event CellValueChanged As DataGridViewCellEventHandler

        Public Shadows ReadOnly Property Rows As DataGridViewRowCollection
            Get
                Return DirectCast(MyBase.Rows, DataGridViewRowCollection)
            End Get
        End Property

        Protected Overrides Function CreateRowsInstance() As SWF.DataGridViewRowCollection
            Return New DataGridViewRowCollection(Me)
        End Function

        Protected Overridable ReadOnly Property SupportsFocusEvents As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overridable ReadOnly Property Focusable As Boolean
            Get
                Return True
            End Get
        End Property

        Public Sub BeginInit()
            CType(Me, ISupportInitialize).BeginInit()
        End Sub

        Public Sub EndInit()
            CType(Me, ISupportInitialize).EndInit()
        End Sub

        ''' <summary>
        ''' A click on an editable check-box cell ticks or unticks it and commits the value at once
        ''' (raising CellValueChanged), so that CellClick handlers read the new value.
        ''' </summary>
        Protected Overrides Sub OnCellClick(e As SWF.DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim cell = TryCast(MyBase.Item(e.ColumnIndex, e.RowIndex), SWF.DataGridViewCheckBoxCell)
                If cell IsNot Nothing AndAlso Not cell.ReadOnly Then cell.Value = Not Equals(cell.Value, True)
            End If
            RaiseEvent CellClick(Me, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub

        ''' <summary>Check-box cells change only by a click, never through an edit that a later EndEdit would write back.</summary>
        Public Overrides Function BeginEdit(selectAll As Boolean) As Boolean
            If TypeOf CurrentCell Is SWF.DataGridViewCheckBoxCell Then Return False
            Return MyBase.BeginEdit(selectAll)
        End Function

        Protected Overrides Sub OnCellDoubleClick(e As SWF.DataGridViewCellEventArgs)
            MyBase.OnCellDoubleClick(e)
            RaiseEvent CellDoubleClick(Me, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub

        Protected Overrides Sub OnCellValueChanged(e As SWF.DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            RaiseEvent CellValueChanged(Me, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
        End Sub

        Private Property ControlDock As SWF.DockStyle Implements Control.Dock
            Get
                Return Dock
            End Get
            Set(value As SWF.DockStyle)
                Dock = value
            End Set
        End Property

        Private Property ControlVisible As Boolean Implements Control.Visible
            Get
                Return Visible
            End Get
            Set(value As Boolean)
                Visible = value
            End Set
        End Property
    End Class

    Public Class DataGridViewRow
        Inherits SWF.DataGridViewRow
    End Class

    Public Class DataGridViewRowCollection
        Inherits SWF.DataGridViewRowCollection

        Public Sub New(dataGridView As SWF.DataGridView)
            MyBase.New(dataGridView)
        End Sub

        Default Public Shadows ReadOnly Property Item(index As Integer) As DataGridViewRow
            Get
                Return DirectCast(MyBase.Item(index), DataGridViewRow)
            End Get
        End Property
    End Class

    ''' <summary>The common base of the framework's grid columns.</summary>
    Public Class DataGridViewColumn
        Inherits SWF.DataGridViewColumn

        Protected Sub New(cellTemplate As SWF.DataGridViewCell)
            MyBase.New(cellTemplate)
        End Sub

        Public Property Sortable As DataGridViewColumnSortable
    End Class

    Public Class DataGridViewTextBoxColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New DataGridViewTextBoxCell())
        End Sub
    End Class

    Public Class DataGridViewCheckBoxColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New DataGridViewCheckBoxCell())
            DefaultCellStyle.Alignment = SWF.DataGridViewContentAlignment.MiddleCenter
        End Sub
    End Class

    Public Class DataGridViewImageColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New DataGridViewImageCell())
        End Sub
    End Class

    Public Class DataGridViewLinkColumn
        Inherits DataGridViewColumn

        Public Sub New()
            MyBase.New(New DataGridViewLinkCell())
        End Sub
    End Class

    ''' <summary>A grid cell, as an interface the framework's cells implement.</summary>
    Public Interface DataGridViewCell
        Property Value As Object
        Property [ReadOnly] As Boolean
        ReadOnly Property Style As SWF.DataGridViewCellStyle
    End Interface

    Public Class DataGridViewTextBoxCell
        Inherits SWF.DataGridViewTextBoxCell
        Implements DataGridViewCell

        Private Property CellValue As Object Implements DataGridViewCell.Value
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Private Property CellReadOnly As Boolean Implements DataGridViewCell.ReadOnly
            Get
                Return [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = value
            End Set
        End Property

        Private ReadOnly Property CellStyle As SWF.DataGridViewCellStyle Implements DataGridViewCell.Style
            Get
                Return Style
            End Get
        End Property
    End Class

    Public Class DataGridViewCheckBoxCell
        Inherits SWF.DataGridViewCheckBoxCell
        Implements DataGridViewCell

        ''' <summary>The grid's CellClick has already ticked the box; the uncommitted edit toggle is not wanted.</summary>
        Protected Overrides Sub OnContentClick(e As SWF.DataGridViewCellEventArgs)
        End Sub

        Private Property CellValue As Object Implements DataGridViewCell.Value
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Private Property CellReadOnly As Boolean Implements DataGridViewCell.ReadOnly
            Get
                Return [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = value
            End Set
        End Property

        Private ReadOnly Property CellStyle As SWF.DataGridViewCellStyle Implements DataGridViewCell.Style
            Get
                Return Style
            End Get
        End Property
    End Class

    ''' <summary>An image cell whose value is a resource handle (shown as its image) or Nothing (shown empty).</summary>
    Public Class DataGridViewImageCell
        Inherits SWF.DataGridViewImageCell
        Implements DataGridViewCell

        ''' <summary>Painted for an empty cell, where the base cell would paint its missing-image cross.</summary>
        Private Shared ReadOnly _semImagem As New Bitmap(1, 1)

        Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As SWF.DataGridViewCellStyle,
                                                       valueTypeConverter As TypeConverter, formattedValueTypeConverter As TypeConverter,
                                                       context As SWF.DataGridViewDataErrorContexts) As Object
            If TypeOf value Is ResourceHandle Then Return DirectCast(value, ResourceHandle).ToImage()
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return _semImagem
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function

        Private Property CellValue As Object Implements DataGridViewCell.Value
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Private Property CellReadOnly As Boolean Implements DataGridViewCell.ReadOnly
            Get
                Return [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = value
            End Set
        End Property

        Private ReadOnly Property CellStyle As SWF.DataGridViewCellStyle Implements DataGridViewCell.Style
            Get
                Return Style
            End Get
        End Property
    End Class

    Public Class DataGridViewLinkCell
        Inherits SWF.DataGridViewLinkCell
        Implements DataGridViewCell

        Private Property CellValue As Object Implements DataGridViewCell.Value
            Get
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Private Property CellReadOnly As Boolean Implements DataGridViewCell.ReadOnly
            Get
                Return [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = value
            End Set
        End Property

        Private ReadOnly Property CellStyle As SWF.DataGridViewCellStyle Implements DataGridViewCell.Style
            Get
                Return Style
            End Get
        End Property
    End Class

    Public Class DataGridViewColumnHeaderCell
        Inherits SWF.DataGridViewColumnHeaderCell
    End Class

    Public Class DataGridViewCellStyle
        Inherits SWF.DataGridViewCellStyle
    End Class

    Public Class DataGridViewCellEventArgs
        Inherits SWF.DataGridViewCellEventArgs

        Public Sub New(columnIndex As Integer, rowIndex As Integer)
            MyBase.New(columnIndex, rowIndex)
        End Sub
    End Class

    Public Delegate Sub DataGridViewCellEventHandler(sender As Object, e As DataGridViewCellEventArgs)

End Namespace
