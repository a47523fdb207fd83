Namespace DL54

    Partial Public Class DL54_ProcessoLogService

        ''' <summary>The students with log rows in the year, those whose referral was deleted too.</summary>
        Public Shared Function GetAlunosComLogs(anoLetivo As Integer) As List(Of DL54_Aluno)
            Throw New NotImplementedException()
        End Function

        ''' <summary>The student's log rows of the year, newest first.</summary>
        Public Shared Function GetLogsAluno(anoLetivo As Integer, idAluno As Integer) As IEnumerable(Of DL54_Log)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
