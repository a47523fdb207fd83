Imports InovarDal
Imports InovarServices.DALDTOs

Namespace InovarServices.GLOBAL_

    Public Class AlunoService

        ''' <summary>The student's process number and name (0 and "" for an unknown id).</summary>
        Public Function GetIdentificacaoSimples(idAluno As Integer) As DTOAlunoIdentSimples
            ' The first student with the id wins if ids repeat.
            Dim a = Store.Dados.Alunos.FirstOrDefault(Function(x) x.Id = idAluno)
            ' Nome is set to "" so callers never get Nothing, and Processo keeps its default of 0.
            If a Is Nothing Then Return New DTOAlunoIdentSimples With {.Nome = ""}
            Return New DTOAlunoIdentSimples With {.Processo = a.Processo, .Nome = a.Nome}
        End Function

    End Class

End Namespace
