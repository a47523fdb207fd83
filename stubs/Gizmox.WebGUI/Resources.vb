' Stand-in for the web UI framework (Gizmox.WebGUI.Common), built on System.Windows.Forms:
' resource handles (an image the grid shows) and the namespaces the module imports.

Namespace Gizmox.WebGUI.Common.Resources

    ''' <summary>A handle to an image resource; ToImage gives the image it names.</summary>
    Public MustInherit Class ResourceHandle
        Private ReadOnly _image As Image

        Protected Sub New(name As String, image As Image)
            Me.Name = name
            _image = image
        End Sub

        Public ReadOnly Property Name As String

        Public Function ToImage() As Image
            Return _image
        End Function

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>A handle to an image resource of an assembly.</summary>
    Public Class AssemblyResourceHandle
        Inherits ResourceHandle

        Public Sub New(name As String, image As Image)
            MyBase.New(name, image)
        End Sub
    End Class

End Namespace

' The module imports these namespaces without using a type from them.
Namespace Gizmox.WebGUI.Common
    Friend NotInheritable Class CommonNamespacePlaceholder
    End Class
End Namespace

Namespace Gizmox.WebGUI.Common.Interfaces
    Friend NotInheritable Class InterfacesNamespacePlaceholder
    End Class
End Namespace

Namespace Gizmox.WebGUI.Forms.Port
    Friend NotInheritable Class PortNamespacePlaceholder
    End Class
End Namespace
