Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>The school's DL 54 records of a year, for management to follow.</summary>
    Public Class DL54_MonitorizacaoService

        ''' <summary>
        ''' One row per student flagged in the year (apenasAFrequentar leaves out those who no
        ''' longer attend the school): class, state of the active process, categories of the
        ''' measures the EMAEI validated, special health needs, PEI, PIT and smaller class.
        ''' </summary>
        Public Shared Function GetRegistosMonitorizacao(anoLetivo As Integer, apenasAFrequentar As Boolean) As List(Of DL54_DTOMonitorizacao)
            Dim d = Store.Dados
            Dim res As New List(Of DL54_DTOMonitorizacao)
            For Each s In d.SinalizacoesDL54.Where(Function(x) x.AnoLetivo = anoLetivo)
                Dim m = DL54_Service.MatriculaDoAno(s.IdAluno, anoLetivo)
                If apenasAFrequentar AndAlso Not DL54_Service.IsMatriculado(m) Then Continue For
                Dim p = d.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
                If p Is Nothing Then Continue For
                Dim aluno = d.Alunos.First(Function(a) a.Id = s.IdAluno)
                Dim medidas = d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = p.Id).ToList
                Dim decididas = medidas.Where(Function(x) x.Decidida).Select(Function(x) x.IdCategoria).ToList
                Dim relatorios = d.RelatoriosDL54.Where(Function(x) x.IdProcesso = p.Id).Select(Function(x) x.Tipo).ToList
                res.Add(New DL54_DTOMonitorizacao With {
                    .IdProcesso = p.Id, .Processo = aluno.Processo, .Nome = aluno.Nome,
                    .DadosTurma = If(m Is Nothing, New DL54_Turma(0, 0, "", 0, "", ""), DL54_Service.ToDL54Turma(DL54_Service.TurmaDe(m))),
                    .Estado = Estado(p, medidas, relatorios.Contains(DL54_TipoQuestionario.RTP)),
                    .MedidasUniversais = decididas.Contains(DL54_Medida_Categoria.Universais.Id),
                    .MedidasSeletivas = decididas.Contains(DL54_Medida_Categoria.Seletivas.Id),
                    .MedidasAdicionais = decididas.Contains(DL54_Medida_Categoria.Adicionais.Id),
                    .NSE = p.NSE, .PEI = relatorios.Contains(DL54_TipoQuestionario.PEI), .PIT = relatorios.Contains(DL54_TipoQuestionario.PIT),
                    .RedutorTurma = p.RTP_ReduzTurma})
            Next
            Return res
        End Function

        ''' <summary>Where the process stands, from the last step taken.</summary>
        Private Shared Function Estado(p As ProcessoDL54, medidas As List(Of ProcessoMedidaDL54), temRTP As Boolean) As String
            If p.Homologacao.HasValue Then Return "RTP homologado"
            If p.RTPAprovadoPorEE.HasValue Then Return If(p.RTPAprovadoPorEE.Value, "RTP aprovado pelo EE", "RTP não aprovado pelo EE")
            If temRTP Then Return "RTP em elaboração"
            If medidas.Any(Function(x) x.Decidida) Then Return "Medidas validadas"
            If medidas.Any(Function(x) x.Proposta) Then Return "Medidas propostas"
            Return "Sinalizado"
        End Function

    End Class

End Namespace
