Namespace InovarServices.AcessoMenusAlunos

    ''' <summary>The access settings of one window, named by its group and descriptive name.</summary>
    Public Class ConfiguracaoDeAcesso

        Public Sub New(grupo As String, nomeDescritivo As String)
            Me.Grupo = grupo
            Me.NomeDescritivo = nomeDescritivo
        End Sub

        Public ReadOnly Property Grupo As String
        Public ReadOnly Property NomeDescritivo As String
    End Class

End Namespace
