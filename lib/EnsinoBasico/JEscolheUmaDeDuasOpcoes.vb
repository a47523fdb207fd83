Namespace EnsinoBasico

    ''' <summary>A question with two answers; each button closes the window and runs its action.</summary>
    Public Class JEscolheUmaDeDuasOpcoes
        Inherits MyMsgForm

        Public Property OpcaoUmAction As Action
        Public Property OpcaoDoisAction As Action

        Public Sub PopulateForm(titulo As String, texto As String, opcaoUm As String, opcaoDois As String)
            Preparar(titulo, texto)
            AdicionarResposta(opcaoUm, Function() OpcaoUmAction)
            AdicionarResposta(opcaoDois, Function() OpcaoDoisAction)
        End Sub

    End Class

End Namespace
