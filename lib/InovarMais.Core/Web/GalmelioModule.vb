Namespace InovarMais.Core.Web

    ''' <summary>
    ''' The module of the application a window is opened from. Screens receive it from their caller
    ''' and pass it on (to the attachments upload) without reading it.
    ''' </summary>
    Public Class GalmelioModule
    End Class

End Namespace
