Imports InovarDal

Namespace DL54

    Partial Public Class DL54_MedidasService

        ''' <summary>The measures with these Ids.</summary>
        Public Shared Function LoadByIds(ids As IEnumerable(Of Integer)) As List(Of DL54_Medida)
            ' Repeated Ids collapse here, and a Nothing argument makes the HashSet constructor
            ' throw.
            Dim procurados = New HashSet(Of Integer)(ids)
            ' Rows come back in store order, not in the order of ids; Ids with no row are skipped.
            Return Store.Dados.MedidasDL54.Where(Function(x) procurados.Contains(x.Id)).Select(AddressOf ToDto).ToList
        End Function

    End Class

End Namespace
