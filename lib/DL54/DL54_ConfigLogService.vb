Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>The change log of each year's DL 54 configuration.</summary>
    Public Class DL54_ConfigLogService

        ''' <summary>
        ''' These Grupo and Tipo strings are stored as they are on each log row. GetLogs returns the
        ''' stored Grupo unchanged as both Grupo and GrupoReduzido.
        ''' </summary>
        Friend Const GrupoMedidas As String = "Medidas"
        Friend Const GrupoSubMedidas As String = "Submedidas"
        Friend Const GrupoSeccoes As String = "Secções"
        Friend Const GrupoEMAEI As String = "EMAEI"
        Friend Const GrupoAssinaturas As String = "Assinaturas"
        Friend Const GrupoConfiguracao As String = "Configuração"
        Friend Const TipoInsercao As String = "Inserção"
        Friend Const TipoAlteracao As String = "Alteração"
        Friend Const TipoRemocao As String = "Remoção"

        ''' <summary>The year's changes, newest first.</summary>
        Public Shared Function GetLogs(anoLetivo As Integer) As List(Of DL54_Log)
            ' Rows with the same Data are ordered by Id, highest first, so between two entries
            ' written in the same instant the one added later comes first.
            Return Store.Dados.RegistosConfigDL54.Where(Function(x) x.AnoLetivo = anoLetivo).
                OrderByDescending(Function(x) x.Data).ThenByDescending(Function(x) x.Id).
                Select(Function(x) New DL54_Log With {.Grupo = x.Grupo, .GrupoReduzido = x.Grupo, .Tipo = x.Tipo,
                                                      .Descricao = x.Descricao, .User = x.User, .Data = x.Data}).ToList
        End Function

        ''' <summary>Adds a row to the year's log and writes the data file (the last step of every configuration change).</summary>
        Friend Shared Sub Registar(anoLetivo As Integer, grupo As String, tipo As String, descricao As String, user As String, ip As String)
            Dim d = Store.Dados
            ' The Id is taken from Store.NextId over the existing log rows, and Data is the local
            ' time at the moment the row is written.
            d.RegistosConfigDL54.Add(New RegistoConfigDL54 With {
                .Id = Store.NextId(d.RegistosConfigDL54, Function(x) x.Id), .AnoLetivo = anoLetivo, .Grupo = grupo, .Tipo = tipo,
                .Descricao = descricao, .User = user, .Data = Now, .Ip = ip})
            ' Callers change Store.Dados first and call Registar last. This Store.Save is what
            ' writes those changes, because none of the configuration methods shown here saves in
            ' any other way.
            Store.Save()
        End Sub

        ''' <summary>"2026/27" for 2026.</summary>
        Friend Shared Function NomeAno(anoLetivo As Integer) As String
            ' The second part is the next year mod 100, padded to two digits, so 2099 gives
            ' "2099/00".
            Return String.Format("{0}/{1:00}", anoLetivo, (anoLetivo + 1) Mod 100)
        End Function

    End Class

End Namespace
