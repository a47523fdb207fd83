Namespace InovarServices.DALDTOs

    ''' <summary>One person of a list of people responsible: a user, or someone typed in (ElementoLivre).</summary>
    Public Class DTOElemento

        ''' <param name="nomeDisciplina">The person's role ("Diretor de turma", "Docente" …).</param>
        Public Sub New(fkUtilizador As Integer, nomeElemento As String, nomeDisciplina As String)
            Me.FK_Utilizador = fkUtilizador
            Me.NomeElemento = nomeElemento
            Me.NomeDisciplina = nomeDisciplina
        End Sub

        Public Property FK_Utilizador As Integer
        Public Property NomeElemento As String
        ''' <summary>The person's role.</summary>
        Public Property NomeDisciplina As String
        Public Property ElementoLivre As Boolean
    End Class

End Namespace
