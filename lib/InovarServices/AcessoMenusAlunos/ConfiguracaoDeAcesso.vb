Namespace InovarServices.AcessoMenusAlunos

    ''' <summary>The access settings of one window: the screens keep it, and nothing reads it.</summary>
    Public Class ConfiguracaoDeAcesso
    End Class

End Namespace
