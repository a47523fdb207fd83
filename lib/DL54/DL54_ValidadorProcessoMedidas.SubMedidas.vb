Imports InovarServices

Namespace DL54

    Partial Public Class DL54_ValidadorProcessoMedidas

        ''' <summary>Checks the process as the EMAEI's changes of sub-measures would leave it, with its texts.</summary>
        Public Shared Function ValidateSubMedidasEMAEI(idProcesso As Integer, anoLetivo As Integer, alteracoes As List(Of DL54_SubMedidasAlunoDisciplina),
                                                       fundamentacao As String, lblFundamentacao As String,
                                                       insuficiencia As String, lblInsuficiencia As String) As ValidationResult
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
