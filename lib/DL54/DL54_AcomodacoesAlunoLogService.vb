Namespace DL54

    ''' <summary>The change log of the students' sub-measures per discipline.</summary>
    Partial Public Class DL54_AcomodacoesAlunoLogService

        ''' <summary>The log of the enrolment, every discipline.</summary>
        Public Shared Function GetLogs(app As Integer, idMatricula As Integer) As List(Of DL54_Log)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
