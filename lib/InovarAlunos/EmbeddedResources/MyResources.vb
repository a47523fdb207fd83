Imports Gizmox.WebGUI.Common.Resources

Namespace InovarAlunos.EmbeddedResources

    ''' <summary>The icons the screens name.</summary>
    Public Enum MyResourcesIcons
        iconEdit
        iconView
        MonteLisboa_23
        Delete
        edit16
        del16
        Editar
        DeleteLink
        i1_Edit
        i1_Delete
    End Enum

    ''' <summary>
    ''' The application's images. The art is not part of this module: each icon is a blank
    ''' placeholder image of its size, named after the icon.
    ''' </summary>
    Public NotInheritable Class MyResources

        Private Shared ReadOnly _imagens As New Dictionary(Of String, AssemblyResourceHandle)

        Private Sub New()
        End Sub

        Public Shared Function GetIcon(icone As MyResourcesIcons) As AssemblyResourceHandle
            Return Placeholder(icone.ToString())
        End Function

        ''' <summary>The blank image of this name (16×16), the same handle each time.</summary>
        Friend Shared Function Placeholder(nome As String) As AssemblyResourceHandle
            SyncLock _imagens
                Dim h As AssemblyResourceHandle = Nothing
                If Not _imagens.TryGetValue(nome, h) Then
                    h = New AssemblyResourceHandle(nome, New Bitmap(16, 16))
                    _imagens.Add(nome, h)
                End If
                Return h
            End SyncLock
        End Function

    End Class

End Namespace
