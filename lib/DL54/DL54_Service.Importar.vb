Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_Service

        ''' <summary>The active processes of a year with their students' classes of another (or the same) year.</summary>
        Public Shared Function GetProcessosComTurma(anoLetivoProcessos As Integer, anoLetivoTurmas As Integer, filtro As ProcessoTipoFiltroEnum) As List(Of DL54_ProcessoAlunoTurma)
            Throw New NotImplementedException()
        End Function

        ''' <summary>Makes the document of each process available to the guardian.</summary>
        Public Shared Sub PublicarRelatorio(tipo As DL54_TipoQuestionario, idsProcessos As List(Of Integer), user As String, ip As String)
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
