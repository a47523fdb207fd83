Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>
    ''' The change log of the students' referrals and processes. Its rows are keyed by year, student,
    ''' referral and process, and are never deleted.
    ''' </summary>
    Partial Public Class DL54_ProcessoLogService

        Friend Const GrupoSinalizacao As String = "Sinalização"
        Friend Const GrupoMedidas As String = "Medidas"
        Friend Const GrupoFundamentacao As String = "Fundamentação"
        Friend Const GrupoRelatorios As String = "RTP/PEI/PIT"
        Friend Const GrupoDecisao As String = "Parecer e decisão"
        Friend Const TipoInsercao As String = "Inserção"
        Friend Const TipoAlteracao As String = "Alteração"
        Friend Const TipoRemocao As String = "Remoção"

        ''' <summary>Adds a row about the process; with gravar, writes the data file.</summary>
        Friend Shared Sub Registar(p As ProcessoDL54, grupo As String, tipo As String, descricao As String, user As String, idUtilizador As Integer, ip As String, Optional gravar As Boolean = True)
            Dim s = Store.Dados.SinalizacoesDL54.First(Function(x) x.Id = p.IdSinalizacao)
            Registar(s, p.Id, grupo, tipo, descricao, user, idUtilizador, ip, gravar)
        End Sub

        ''' <summary>Adds a row about the referral (idProcesso 0) or one of its processes; with gravar, writes the data file.</summary>
        Friend Shared Sub Registar(s As SinalizacaoDL54, idProcesso As Integer, grupo As String, tipo As String, descricao As String, user As String, idUtilizador As Integer, ip As String, Optional gravar As Boolean = True)
            Dim d = Store.Dados
            d.RegistosProcessoDL54.Add(New RegistoProcessoDL54 With {
                .Id = Store.NextId(d.RegistosProcessoDL54, Function(x) x.Id), .AnoLetivo = s.AnoLetivo, .IdAluno = s.IdAluno,
                .IdSinalizacao = s.Id, .IdProcesso = idProcesso, .Grupo = grupo, .Tipo = tipo, .Descricao = descricao,
                .User = user, .IdUtilizador = idUtilizador, .Ip = ip, .Data = Now})
            If gravar Then Store.Save()
        End Sub

    End Class

End Namespace
