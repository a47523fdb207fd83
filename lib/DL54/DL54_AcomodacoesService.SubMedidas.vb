Namespace DL54

    Partial Public Class DL54_AcomodacoesService

        ''' <summary>The year's active sub-measures (of active measures and sections) and those of idsIncluir.</summary>
        Public Shared Function LoadAtivas(anoLetivo As Integer, idsIncluir As List(Of Integer), apenasDisponiveisDocentes As Boolean?) As List(Of DL54_Medida)
            Throw New NotImplementedException()
        End Function

        ''' <summary>The sub-measures with these Ids.</summary>
        Public Shared Function LoadByIds(ids As IEnumerable(Of Integer)) As List(Of DL54_Medida)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
