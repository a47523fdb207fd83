Imports InovarMais.Core.Shared

Namespace DL54

    Partial Public Class DL54_Service_PorAplicacao

        ''' <summary>The disciplines of the enrolment.</summary>
        Public Shared Function GetDisciplinasAlunoMatriculado(app As AppItem, idMatricula As Integer) As List(Of DL54_DisciplinaComNome)
            Throw New NotImplementedException()
        End Function

        ''' <summary>The given disciplines with their names.</summary>
        Public Shared Function GetDisciplinasComNome(app As AppItem, disciplinas As List(Of DL54_Disciplina)) As List(Of DL54_DisciplinaComNome)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
