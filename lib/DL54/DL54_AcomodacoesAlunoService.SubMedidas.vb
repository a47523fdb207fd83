Namespace DL54

    Partial Public Class DL54_AcomodacoesAlunoService

        ''' <summary>The student's sub-measures of the year, in every discipline of every enrolment.</summary>
        Public Shared Function GetAcomodacoesAlunoDisciplinas(idAluno As Integer, anoLetivo As Integer) As List(Of DL54_Sub_MedidaAlunoDisciplina)
            Throw New NotImplementedException()
        End Function

        ''' <summary>The warning shown when imported sub-measures wait to be confirmed.</summary>
        Public Shared Function GetMessageSubmedidasImportadas() As String
            Throw New NotImplementedException()
        End Function

        ''' <summary>Saves the EMAEI's changes of sub-measures and brings the process's measures in line with them.</summary>
        Public Shared Sub SaveAcomodacoesAlunoAndAtualizaMedidasEMAEI(medidas As List(Of DL54_SubMedidasAlunoDisciplina), user As String, ip As String, idUtilizador As Integer)
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
