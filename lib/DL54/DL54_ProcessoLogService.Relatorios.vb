Namespace DL54

    Partial Public Class DL54_ProcessoLogService

        ''' <summary>The log of one process (revision), newest first.</summary>
        Public Shared Function GetLogsProcesso(idProcesso As Integer) As IEnumerable(Of DL54_Log)
            Throw New NotImplementedException()
        End Function

        ''' <summary>The log of every process of the referral, newest first.</summary>
        Public Shared Function GetLogsSinalizacao(idSinalizacao As Integer) As IEnumerable(Of DL54_Log)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
