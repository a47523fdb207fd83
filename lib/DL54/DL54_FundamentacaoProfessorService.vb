Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>The reasons and strategies teachers write for a student in their discipline.</summary>
    Partial Public Class DL54_FundamentacaoProfessorService

        ''' <summary>The teacher's texts for the student's discipline; empty texts when there are none.</summary>
        Public Shared Function GetByAlunoDisciplina(dados As DadosAlunoDisciplina) As DL54_FundamentacaoAlunoDisciplina
            Dim f = Store.Dados.FundamentacoesProfessorDL54.FirstOrDefault(Function(x) x.AnoLetivo = dados.AnoLetivo AndAlso x.IdAluno = dados.IdAluno AndAlso
                x.App = dados.AplicacaoOrigem AndAlso x.IdMatricula = dados.IdMatricula AndAlso x.IdDisciplina = dados.Disciplina.Id AndAlso
                x.IdGrupo = dados.Disciplina.IdGrupo AndAlso x.IdTipo = dados.Disciplina.IdTipo)
            If f Is Nothing Then Return New DL54_FundamentacaoAlunoDisciplina With {.DadosAlunoDisciplina = dados}
            Return ToDto(f)
        End Function

        ''' <summary>Whether a teacher wrote reasons for the student in the year.</summary>
        Public Shared Function TemFundamentacaoByAluno(anoLetivo As Integer, idAluno As Integer) As Boolean
            Return DoAluno(anoLetivo, idAluno).Any(Function(x) Not String.IsNullOrWhiteSpace(x.Fundamentacao))
        End Function

        ''' <summary>Whether a teacher wrote strategies for the student in the year.</summary>
        Public Shared Function TemEstrategiasByAluno(anoLetivo As Integer, idAluno As Integer) As Boolean
            Return DoAluno(anoLetivo, idAluno).Any(Function(x) Not String.IsNullOrWhiteSpace(x.EstrategiasDificuldades))
        End Function

        ''' <summary>The texts of every discipline of the student in the year.</summary>
        Public Shared Function GetByAluno(anoLetivo As Integer, idAluno As Integer) As List(Of DL54_FundamentacaoAlunoDisciplina)
            Return DoAluno(anoLetivo, idAluno).Select(AddressOf ToDto).ToList
        End Function

        Private Shared Function DoAluno(anoLetivo As Integer, idAluno As Integer) As IEnumerable(Of FundamentacaoProfessorDL54)
            Return Store.Dados.FundamentacoesProfessorDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdAluno = idAluno).OrderBy(Function(x) x.Id)
        End Function

        Private Shared Function ToDto(f As FundamentacaoProfessorDL54) As DL54_FundamentacaoAlunoDisciplina
            Return New DL54_FundamentacaoAlunoDisciplina With {
                .DadosAlunoDisciplina = DL54_AcomodacoesAlunoService.Dados(f.IdAluno, f.AnoLetivo, f.IdTurma, f.App, f.IdMatricula, f.IdDisciplina, f.IdGrupo, f.IdTipo),
                .Fundamentacao = If(f.Fundamentacao, ""), .EstrategiasDificuldades = If(f.EstrategiasDificuldades, "")}
        End Function

    End Class

End Namespace
