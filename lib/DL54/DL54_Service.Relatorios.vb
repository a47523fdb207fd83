Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_Service

        ''' <summary>Creates the process's RTP, PEI or PIT.</summary>
        Public Shared Sub AssociarReport(idProcesso As Integer, tipo As DL54_TipoQuestionario, user As String, ip As String)
            Throw New NotImplementedException()
        End Sub

        ''' <summary>Makes a copy of the active process the new active revision, keeping the old one as history.</summary>
        Public Shared Sub AddRevisao(idSinalizacao As Integer, user As String, ip As String)
            Throw New NotImplementedException()
        End Sub

        ''' <summary>Deletes the revision and makes the previous one active again.</summary>
        Public Shared Sub DeleteRevisao(idSinalizacao As Integer, idRevisao As Integer, user As String, ip As String)
            Throw New NotImplementedException()
        End Sub

        ''' <summary>One process (revision) of the referral, whole.</summary>
        Public Shared Function GetProcessoCompletoById(idProcesso As Integer, sinalizacao As DL54_Sinalizacao) As DL54_ProcessoCompleto
            Throw New NotImplementedException()
        End Function

        ''' <summary>Stores the EMAEI validation dates of the measures.</summary>
        Public Shared Sub SaveDataValidacaoMedidas(medidas As List(Of DL54_ProcessoMedidas), user As String, ip As String)
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
