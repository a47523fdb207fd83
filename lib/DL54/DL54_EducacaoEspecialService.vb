Imports InovarDal

Namespace DL54

    ''' <summary>The special-education teachers who follow the students with an RTP.</summary>
    Public Class DL54_EducacaoEspecialService

        ''' <summary>Gives the processes the special-education teacher (Nothing removes it).</summary>
        Public Shared Sub AtribuirUserEducacaoEspecial(idsProcessos As List(Of Integer), idUtilizador As Integer?, user As String, ip As String)
            Dim id = If(idUtilizador, 0)
            Dim texto = "Docente de educação especial: " & If(id > 0, EnsinoBasico.UserNameCache.GetUserFullName(id), "nenhum") & "."
            For Each p In Store.Dados.ProcessosDL54.Where(Function(x) idsProcessos.Contains(x.Id) AndAlso x.IdUtilizadorEducacaoEspecial <> id)
                p.IdUtilizadorEducacaoEspecial = id
                DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoDecisao, DL54_ProcessoLogService.TipoAlteracao, texto, user, 0, ip, False)
            Next
            Store.Save()
        End Sub

    End Class

End Namespace
