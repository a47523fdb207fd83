Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_ProcessoLogService

        ''' <summary>
        ''' Group of the rows that AddRevisao and DeleteRevisao write.
        ''' </summary>
        Friend Const GrupoRevisoes As String = "Revisões"

        ''' <summary>The log of one process (revision), newest first.</summary>
        Public Shared Function GetLogsProcesso(idProcesso As Integer) As IEnumerable(Of DL54_Log)
            ' Rows about the referral itself carry IdProcesso 0, so they are left out here.
            Return LogsOrdenados(Store.Dados.RegistosProcessoDL54.Where(Function(x) x.IdProcesso = idProcesso))
        End Function

        ''' <summary>The log of every process of the referral, and of the referral itself, newest first.</summary>
        Public Shared Function GetLogsSinalizacao(idSinalizacao As Integer) As IEnumerable(Of DL54_Log)
            ' Rows of revisions already deleted are still included, since deleting a revision
            ' keeps its log rows.
            Return LogsOrdenados(Store.Dados.RegistosProcessoDL54.Where(Function(x) x.IdSinalizacao = idSinalizacao))
        End Function

        Private Shared Function LogsOrdenados(registos As IEnumerable(Of RegistoProcessoDL54)) As List(Of DL54_Log)
            ' Rows with the same Data fall back to Id descending, so the one added later comes
            ' first; GrupoReduzido simply repeats Grupo.
            Return registos.OrderByDescending(Function(x) x.Data).ThenByDescending(Function(x) x.Id).
                Select(Function(x) New DL54_Log With {.Grupo = x.Grupo, .GrupoReduzido = x.Grupo, .Tipo = x.Tipo,
                                                      .Descricao = x.Descricao, .User = x.User, .Data = x.Data}).ToList
        End Function

    End Class

End Namespace
