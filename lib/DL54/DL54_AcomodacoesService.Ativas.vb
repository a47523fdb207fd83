Imports InovarDal

Namespace DL54

    Partial Public Class DL54_AcomodacoesService

        ''' <summary>
        ''' The year's active sub-measures (of active measures and sections) and, whatever their
        ''' state, those of idsIncluir. Every caller passes Nothing for apenasDisponiveisDocentes (no filter).
        ''' </summary>
        Public Shared Function LoadAtivas(anoLetivo As Integer, idsIncluir As List(Of Integer), apenasDisponiveisDocentes As Boolean?) As List(Of DL54_Medida)
            Dim d = Store.Dados
            Dim incluir = New HashSet(Of Integer)(If(idsIncluir, New List(Of Integer)))
            Dim medidasAtivas = New HashSet(Of Integer)(DL54_MedidasService.Medidas(anoLetivo).Where(Function(x) x.Ativa).Select(Function(x) x.Id))
            Dim seccoesAtivas = New HashSet(Of Integer)(d.SeccoesDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.Ativa).Select(Function(x) x.Id))
            Return d.MedidasDL54.Where(Function(x) x.IdMedidaParent > 0 AndAlso
                (incluir.Contains(x.Id) OrElse
                 (x.AnoLetivo = anoLetivo AndAlso x.Ativa AndAlso medidasAtivas.Contains(x.IdMedidaParent) AndAlso seccoesAtivas.Contains(x.IdCategoria)))).
                Select(AddressOf DL54_MedidasService.ToDto).OrderBy(Function(x) x.IdMedidaParent).ThenBy(Function(x) x.Categoria.Ordem).ThenBy(Function(x) x.Ordem).ToList
        End Function

        ''' <summary>The sub-measures with these Ids.</summary>
        Public Shared Function LoadByIds(ids As IEnumerable(Of Integer)) As List(Of DL54_Medida)
            Return DL54_MedidasService.LoadByIds(ids)
        End Function

    End Class

End Namespace
