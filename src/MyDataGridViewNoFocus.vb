' DataGridView subclass that overrides both focus properties to return False, so it reports itself
' as neither focusable nor supporting focus events.
Imports Gizmox.WebGUI.Common
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Forms

Public Class MyDataGridViewNoFocus

    Inherits DataGridView

    Protected Overrides ReadOnly Property SupportsFocusEvents As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property Focusable As Boolean
        Get
            Return False
        End Get
    End Property

End Class
