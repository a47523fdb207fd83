' Stand-in for the web UI framework (Gizmox.WebGUI.Forms): its enumerations, built on
' System.Windows.Forms. Each one that has a System.Windows.Forms twin keeps the same values,
' so that it converts to the property types of the controls.
Imports SWF = System.Windows.Forms

Namespace Gizmox.WebGUI.Forms

    <Flags>
    Public Enum AnchorStyles
        Top = SWF.AnchorStyles.Top
        Bottom = SWF.AnchorStyles.Bottom
        Left = SWF.AnchorStyles.Left
        Right = SWF.AnchorStyles.Right
    End Enum

    Public Enum AutoValidate
        EnablePreventFocusChange = SWF.AutoValidate.EnablePreventFocusChange
        EnableAllowFocusChange = SWF.AutoValidate.EnableAllowFocusChange
        Inherit = SWF.AutoValidate.Inherit
    End Enum

    Public Enum CheckState
        Checked = SWF.CheckState.Checked
    End Enum

    Public Enum ComboBoxStyle
        DropDownList = SWF.ComboBoxStyle.DropDownList
    End Enum

    Public Enum DataGridViewAutoSizeColumnMode
        NotSet = SWF.DataGridViewAutoSizeColumnMode.NotSet
        None = SWF.DataGridViewAutoSizeColumnMode.None
        ColumnHeader = SWF.DataGridViewAutoSizeColumnMode.ColumnHeader
        AllCells = SWF.DataGridViewAutoSizeColumnMode.AllCells
        Fill = SWF.DataGridViewAutoSizeColumnMode.Fill
    End Enum

    Public Enum DataGridViewAutoSizeColumnsMode
        AllCells = SWF.DataGridViewAutoSizeColumnsMode.AllCells
    End Enum

    Public Enum DataGridViewCellBorderStyle
        None = SWF.DataGridViewCellBorderStyle.None
    End Enum

    Public Enum DataGridViewColumnHeadersHeightSizeMode
        DisableResizing = SWF.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        AutoSize = SWF.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    End Enum

    Public Enum DataGridViewColumnSortMode
        NotSortable = SWF.DataGridViewColumnSortMode.NotSortable
    End Enum

    Public Enum DataGridViewContentAlignment
        MiddleLeft = SWF.DataGridViewContentAlignment.MiddleLeft
        MiddleCenter = SWF.DataGridViewContentAlignment.MiddleCenter
    End Enum

    <Flags>
    Public Enum DataGridViewElementStates
        Visible = SWF.DataGridViewElementStates.Visible
    End Enum

    Public Enum DataGridViewSelectionMode
        FullRowSelect = SWF.DataGridViewSelectionMode.FullRowSelect
    End Enum

    Public Enum DataGridViewTriState
        [True] = SWF.DataGridViewTriState.[True]
        [False] = SWF.DataGridViewTriState.[False]
    End Enum

    Public Enum DateTimePickerFormat
        [Short] = SWF.DateTimePickerFormat.[Short]
    End Enum

    Public Enum Day
        Sunday = SWF.Day.Sunday
    End Enum

    Public Enum DockStyle
        Top = SWF.DockStyle.Top
        Bottom = SWF.DockStyle.Bottom
        Left = SWF.DockStyle.Left
        Fill = SWF.DockStyle.Fill
    End Enum

    Public Enum FlatStyle
        Flat = SWF.FlatStyle.Flat
        Standard = SWF.FlatStyle.Standard
        [System] = SWF.FlatStyle.[System]
    End Enum

    Public Enum FormBorderStyle
        None = SWF.FormBorderStyle.None
        FixedSingle = SWF.FormBorderStyle.FixedSingle
        FixedDialog = SWF.FormBorderStyle.FixedDialog
        Sizable = SWF.FormBorderStyle.Sizable
    End Enum

    Public Enum PictureBoxSizeMode
        StretchImage = SWF.PictureBoxSizeMode.StretchImage
    End Enum

    Public Enum ScrollBars
        None = SWF.ScrollBars.None
        Vertical = SWF.ScrollBars.Vertical
    End Enum

    Public Enum BorderStyle
        None = SWF.BorderStyle.None
        FixedSingle = SWF.BorderStyle.FixedSingle
        Fixed3D = SWF.BorderStyle.Fixed3D
    End Enum

    ''' <summary>Grid lines of the web grid (stored only).</summary>
    Public Enum DataGridLines
        None
        Full
    End Enum

    ''' <summary>Client-side sorting of a web grid column (stored only).</summary>
    Public Enum DataGridViewColumnSortable
        None
        Automatic
    End Enum

End Namespace

' ContentAlignment is System.Drawing's: a type of the same name here would clash in files that
' import both namespaces, so the qualified form Gizmox.WebGUI.Forms.ContentAlignment.X is a
' namespace with a module of constants.
Namespace Gizmox.WebGUI.Forms.ContentAlignment

    Public Module ContentAlignmentValues
        Public Const TopLeft As System.Drawing.ContentAlignment = System.Drawing.ContentAlignment.TopLeft
    End Module

End Namespace
