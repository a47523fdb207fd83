Namespace DL54

    Partial Public Class DL54_MedidasService

        ''' <summary>The year's active measures and, active or not, those of idsIncluir; by category and order.</summary>
        Public Shared Function LoadAtivas(anoLetivo As Integer, idsIncluir As List(Of Integer)) As List(Of DL54_Medida)
            Dim incluir = New HashSet(Of Integer)(If(idsIncluir, New List(Of Integer)))
            Return Medidas(anoLetivo).Where(Function(x) x.Ativa OrElse incluir.Contains(x.Id)).
                OrderBy(Function(x) x.IdCategoria).ThenBy(Function(x) x.Ordem).Select(AddressOf ToDto).ToList
        End Function

    End Class

End Namespace
