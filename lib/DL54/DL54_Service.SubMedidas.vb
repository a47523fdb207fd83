Namespace DL54

    Partial Public Class DL54_Service

        ''' <summary>Whether the process has an additional measure validated by the EMAEI.</summary>
        Public Shared Function TemMedidasAdicionaisDecididas(idProcesso As Integer) As Boolean
            Throw New NotImplementedException()
        End Function

        ''' <summary>Stores the process's three texts.</summary>
        Public Shared Sub UpdateFundamentacoesProcesso(idProcesso As Integer, fundamentacao As String, estrategias As String, insuficiencia As String, user As String, ip As String)
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
