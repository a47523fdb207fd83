Namespace DL54

    Partial Public Class DL54_MedidasService

        ''' <summary>The measures with these Ids.</summary>
        Public Shared Function LoadByIds(ids As IEnumerable(Of Integer)) As List(Of DL54_Medida)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
