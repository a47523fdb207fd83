Imports InovarMais.Core.Bus

Namespace EnsinoBasico.Msg

    ''' <summary>Asks the application to show in its header the name and photo of the student (none for 0).</summary>
    Public Class AlteraNomeFotoAluno
        Inherits MessageBase

        Public Sub New(sessionId As String, idAluno As Integer)
            MyBase.New(sessionId)
            Me.IdAluno = idAluno
        End Sub

        Public ReadOnly Property IdAluno As Integer
    End Class

End Namespace
