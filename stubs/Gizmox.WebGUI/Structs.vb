' Stand-in for the web UI framework (Gizmox.WebGUI.Forms): its small value types, built on
' System.Windows.Forms and System.Drawing.
Imports SWF = System.Windows.Forms

Namespace Gizmox.WebGUI.Forms

    ''' <summary>Inner spacing; converts to the System.Windows.Forms Padding.</summary>
    Public Structure Padding
        Public Sub New(all As Integer)
            Me.New(all, all, all, all)
        End Sub

        Public Sub New(left As Integer, top As Integer, right As Integer, bottom As Integer)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub

        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer

        Public Shared Widening Operator CType(p As Padding) As SWF.Padding
            Return New SWF.Padding(p.Left, p.Top, p.Right, p.Bottom)
        End Operator
    End Structure

    ''' <summary>Border colour of a web control (stored only).</summary>
    Public Structure BorderColor
        Public Sub New(color As Color)
            Me.Color = color
        End Sub

        Public ReadOnly Property Color As Color

        Public Shared Widening Operator CType(color As Color) As BorderColor
            Return New BorderColor(color)
        End Operator
    End Structure

    ''' <summary>Border width of a web control (stored only; the screens read its top and bottom).</summary>
    Public Structure BorderWidth
        Public Sub New(all As Integer)
            Top = all
            Bottom = all
        End Sub

        Public ReadOnly Property Top As Integer
        Public ReadOnly Property Bottom As Integer
    End Structure

End Namespace
