Namespace DL54

    ''' <summary>The special-education teachers who follow the students with an RTP.</summary>
    Partial Public Class DL54_EducacaoEspecialService

        ''' <summary>Gives the processes the special-education teacher (Nothing removes it).</summary>
        Public Shared Sub AtribuirUserEducacaoEspecial(idsProcessos As List(Of Integer), idUtilizador As Integer?, user As String, ip As String)
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
