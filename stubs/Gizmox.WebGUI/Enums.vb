' Stand-in for the web UI framework (Gizmox.WebGUI.Forms): its enumerations, built on
' System.Windows.Forms. Each one that has a System.Windows.Forms twin keeps the same values,
' so that it converts to the property types of the controls.
Imports SWF = System.Windows.Forms

Namespace Gizmox.WebGUI.Forms

    <Flags>
    Public Enum AnchorStyles
        None = SWF.AnchorStyles.None
        Top = SWF.AnchorStyles.Top
        Bottom = SWF.AnchorStyles.Bottom
        Left = SWF.AnchorStyles.Left
        Right = SWF.AnchorStyles.Right
    End Enum

    Public Enum AutoValidate
        Disable = SWF.AutoValidate.Disable
        EnablePreventFocusChange = SWF.AutoValidate.EnablePreventFocusChange
        EnableAllowFocusChange = SWF.AutoValidate.EnableAllowFocusChange
        Inherit = SWF.AutoValidate.Inherit
    End Enum

    Public Enum CheckState
        Unchecked = SWF.CheckState.Unchecked
        Checked = SWF.CheckState.Checked
        Indeterminate = SWF.CheckState.Indeterminate
    End Enum

    Public Enum ComboBoxStyle
        Simple = SWF.ComboBoxStyle.Simple
        DropDown = SWF.ComboBoxStyle.DropDown
        DropDownList = SWF.ComboBoxStyle.DropDownList
    End Enum

    Public Enum DataGridViewAutoSizeColumnMode
        NotSet = SWF.DataGridViewAutoSizeColumnMode.NotSet
        None = SWF.DataGridViewAutoSizeColumnMode.None
        ColumnHeader = SWF.DataGridViewAutoSizeColumnMode.ColumnHeader
        AllCellsExceptHeader = SWF.DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
        AllCells = SWF.DataGridViewAutoSizeColumnMode.AllCells
        DisplayedCellsExceptHeader = SWF.DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        DisplayedCells = SWF.DataGridViewAutoSizeColumnMode.DisplayedCells
        Fill = SWF.DataGridViewAutoSizeColumnMode.Fill
    End Enum

    Public Enum DataGridViewAutoSizeColumnsMode
        None = SWF.DataGridViewAutoSizeColumnsMode.None
        ColumnHeader = SWF.DataGridViewAutoSizeColumnsMode.ColumnHeader
        AllCellsExceptHeader = SWF.DataGridViewAutoSizeColumnsMode.AllCellsExceptHeader
        AllCells = SWF.DataGridViewAutoSizeColumnsMode.AllCells
        DisplayedCellsExceptHeader = SWF.DataGridViewAutoSizeColumnsMode.DisplayedCellsExceptHeader
        DisplayedCells = SWF.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Fill = SWF.DataGridViewAutoSizeColumnsMode.Fill
    End Enum

    Public Enum DataGridViewCellBorderStyle
        Custom = SWF.DataGridViewCellBorderStyle.Custom
        [Single] = SWF.DataGridViewCellBorderStyle.[Single]
        Raised = SWF.DataGridViewCellBorderStyle.Raised
        Sunken = SWF.DataGridViewCellBorderStyle.Sunken
        None = SWF.DataGridViewCellBorderStyle.None
        SingleVertical = SWF.DataGridViewCellBorderStyle.SingleVertical
        RaisedVertical = SWF.DataGridViewCellBorderStyle.RaisedVertical
        SunkenVertical = SWF.DataGridViewCellBorderStyle.SunkenVertical
        SingleHorizontal = SWF.DataGridViewCellBorderStyle.SingleHorizontal
        RaisedHorizontal = SWF.DataGridViewCellBorderStyle.RaisedHorizontal
        SunkenHorizontal = SWF.DataGridViewCellBorderStyle.SunkenHorizontal
    End Enum

    Public Enum DataGridViewColumnHeadersHeightSizeMode
        EnableResizing = SWF.DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        DisableResizing = SWF.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        AutoSize = SWF.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    End Enum

    Public Enum DataGridViewColumnSortMode
        NotSortable = SWF.DataGridViewColumnSortMode.NotSortable
        Automatic = SWF.DataGridViewColumnSortMode.Automatic
        Programmatic = SWF.DataGridViewColumnSortMode.Programmatic
    End Enum

    Public Enum DataGridViewContentAlignment
        NotSet = SWF.DataGridViewContentAlignment.NotSet
        TopLeft = SWF.DataGridViewContentAlignment.TopLeft
        TopCenter = SWF.DataGridViewContentAlignment.TopCenter
        TopRight = SWF.DataGridViewContentAlignment.TopRight
        MiddleLeft = SWF.DataGridViewContentAlignment.MiddleLeft
        MiddleCenter = SWF.DataGridViewContentAlignment.MiddleCenter
        MiddleRight = SWF.DataGridViewContentAlignment.MiddleRight
        BottomLeft = SWF.DataGridViewContentAlignment.BottomLeft
        BottomCenter = SWF.DataGridViewContentAlignment.BottomCenter
        BottomRight = SWF.DataGridViewContentAlignment.BottomRight
    End Enum

    <Flags>
    Public Enum DataGridViewElementStates
        None = SWF.DataGridViewElementStates.None
        Displayed = SWF.DataGridViewElementStates.Displayed
        Frozen = SWF.DataGridViewElementStates.Frozen
        [ReadOnly] = SWF.DataGridViewElementStates.[ReadOnly]
        Resizable = SWF.DataGridViewElementStates.Resizable
        ResizableSet = SWF.DataGridViewElementStates.ResizableSet
        Selected = SWF.DataGridViewElementStates.Selected
        Visible = SWF.DataGridViewElementStates.Visible
    End Enum

    Public Enum DataGridViewSelectionMode
        CellSelect = SWF.DataGridViewSelectionMode.CellSelect
        FullRowSelect = SWF.DataGridViewSelectionMode.FullRowSelect
        FullColumnSelect = SWF.DataGridViewSelectionMode.FullColumnSelect
        RowHeaderSelect = SWF.DataGridViewSelectionMode.RowHeaderSelect
        ColumnHeaderSelect = SWF.DataGridViewSelectionMode.ColumnHeaderSelect
    End Enum

    Public Enum DataGridViewTriState
        NotSet = SWF.DataGridViewTriState.NotSet
        [True] = SWF.DataGridViewTriState.[True]
        [False] = SWF.DataGridViewTriState.[False]
    End Enum

    Public Enum DateTimePickerFormat
        [Long] = SWF.DateTimePickerFormat.[Long]
        [Short] = SWF.DateTimePickerFormat.[Short]
        Time = SWF.DateTimePickerFormat.Time
        Custom = SWF.DateTimePickerFormat.Custom
    End Enum

    Public Enum Day
        Monday = SWF.Day.Monday
        Tuesday = SWF.Day.Tuesday
        Wednesday = SWF.Day.Wednesday
        Thursday = SWF.Day.Thursday
        Friday = SWF.Day.Friday
        Saturday = SWF.Day.Saturday
        Sunday = SWF.Day.Sunday
        [Default] = SWF.Day.[Default]
    End Enum

    Public Enum DockStyle
        None = SWF.DockStyle.None
        Top = SWF.DockStyle.Top
        Bottom = SWF.DockStyle.Bottom
        Left = SWF.DockStyle.Left
        Right = SWF.DockStyle.Right
        Fill = SWF.DockStyle.Fill
    End Enum

    Public Enum FlatStyle
        Flat = SWF.FlatStyle.Flat
        Popup = SWF.FlatStyle.Popup
        Standard = SWF.FlatStyle.Standard
        [System] = SWF.FlatStyle.[System]
    End Enum

    Public Enum FormBorderStyle
        None = SWF.FormBorderStyle.None
        FixedSingle = SWF.FormBorderStyle.FixedSingle
        Fixed3D = SWF.FormBorderStyle.Fixed3D
        FixedDialog = SWF.FormBorderStyle.FixedDialog
        Sizable = SWF.FormBorderStyle.Sizable
        FixedToolWindow = SWF.FormBorderStyle.FixedToolWindow
        SizableToolWindow = SWF.FormBorderStyle.SizableToolWindow
    End Enum

    Public Enum PictureBoxSizeMode
        Normal = SWF.PictureBoxSizeMode.Normal
        StretchImage = SWF.PictureBoxSizeMode.StretchImage
        AutoSize = SWF.PictureBoxSizeMode.AutoSize
        CenterImage = SWF.PictureBoxSizeMode.CenterImage
        Zoom = SWF.PictureBoxSizeMode.Zoom
    End Enum

    Public Enum ScrollBars
        None = SWF.ScrollBars.None
        Horizontal = SWF.ScrollBars.Horizontal
        Vertical = SWF.ScrollBars.Vertical
        Both = SWF.ScrollBars.Both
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
