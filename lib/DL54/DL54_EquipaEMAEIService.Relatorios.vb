Namespace DL54

    Partial Public Class DL54_EquipaEMAEIService

        ''' <summary>The special-education teachers, user id → name.</summary>
        Public Shared Function GetUtilizadoresEducacaoEspecial() As Dictionary(Of Integer, String)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
