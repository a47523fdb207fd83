Namespace DL54

    ''' <summary>Brings last year's processes into this year.</summary>
    Partial Public Class DL54_ImportService

        ''' <summary>What an import did.</summary>
        Public Class DL54_ImportResult

            ''' <summary>The summary shown to the user.</summary>
            Public Function GetAsString() As String
                Throw New NotImplementedException()
            End Function

        End Class

        ''' <summary>The processes of anoOrigem of students enrolled in anoDestino that may be imported.</summary>
        Public Shared Function GetAlunosParaImportar(anoOrigem As Integer, anoDestino As Integer, filtro As ProcessoTipoFiltroEnum, idsAlunoIgnorar As List(Of Integer)) As List(Of DL54_ProcessoParaImportar)
            Throw New NotImplementedException()
        End Function

        ''' <summary>Creates this year's referrals and processes from the chosen ones of last year.</summary>
        Public Shared Function Importar(anoOrigem As Integer, anoDestino As Integer, registos As List(Of DL54_ProcessoParaImportar), idProfessor As Integer, idUtilizador As Integer, user As String, ip As String) As DL54_ImportResult
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
