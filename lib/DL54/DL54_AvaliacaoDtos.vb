Namespace DL54

    ''' <summary>The ratings of the effectiveness of a student's measures.</summary>
    Public Class DL54_AvaliacaoMedidas

        Private Sub New(id As Integer, descricao As String)
            Me.Id = id
            Me.Descricao = descricao
        End Sub

        Public ReadOnly Property Id As Integer
        Public ReadOnly Property Descricao As String

        Public Shared ReadOnly Property Eficazes As New DL54_AvaliacaoMedidas(1, "Eficazes")
        Public Shared ReadOnly Property PoucoEficazes As New DL54_AvaliacaoMedidas(2, "Pouco eficazes")
        Public Shared ReadOnly Property NadaEficazes As New DL54_AvaliacaoMedidas(3, "Nada eficazes")
        Public Shared ReadOnly Property NaoAplicavel As New DL54_AvaliacaoMedidas(4, "Não aplicável")
        Public Shared ReadOnly Property NaoAvaliado As New DL54_AvaliacaoMedidas(0, "")

        ''' <summary>Whether the Id is a rating given by a teacher (not NaoAvaliado).</summary>
        Public Shared Function IsAvaliacao(id As Integer) As Boolean
            Return id <> NaoAvaliado.Id
        End Function

        ''' <summary>The rating of the Id; NaoAvaliado for an Id of none.</summary>
        Public Shared Function FromId(id As Integer) As DL54_AvaliacaoMedidas
            Return If({Eficazes, PoucoEficazes, NadaEficazes, NaoAplicavel}.FirstOrDefault(Function(x) x.Id = id), NaoAvaliado)
        End Function

    End Class

    ''' <summary>A student as the evaluation of measures lists it.</summary>
    Public Class DL54_AlunoAvaliacao
        Public Property Id As Integer
        Public Property IdMatricula As Integer
        Public Property Processo As Integer
        Public Property NumeroOrdem As Integer
        Public Property Nome As String
    End Class

    ''' <summary>The rating of a student's measures in a discipline at one moment.</summary>
    Public Class DL54_AvaliacaoMedidasMomento
        ''' <summary>PeriodoAvaliacao.Id.</summary>
        Public Property IdMomento As Integer
        ''' <summary>Nothing when not rated.</summary>
        Public Property EficaciaMedidas As DL54_AvaliacaoMedidas
        ''' <summary>A suggestion from the grade proposals, not a saved rating.</summary>
        Public Property IsCalculada As Boolean
        ''' <summary>
        ''' The rating the grade proposals suggest (current against previous) while none is saved;
        ''' Nothing when there is no suggestion. ToAvalMomento offers it as the rating to save.
        ''' </summary>
        Public Property Sugestao As DL54_AvaliacaoMedidas
        Public Property Obs As String
        Public Property IdProfessor As Integer
        Public Property PropostaAnterior As String
        Public Property PropostaAtual As String
    End Class

    ''' <summary>A student's ratings in a discipline, one per moment in the moments' order.</summary>
    Public Class DL54_AvaliacaoAlunoDisciplina
        Public Property Aluno As DL54_AlunoAvaliacao
        Public Property Situacao As String
        Public Property DataSituacao As Date?
        Public Property IsMatriculado As Boolean
        Public Property IdTurma As Integer
        Public Property IdDisciplina As Integer
        Public Property IdOfertaCurricular As Integer
        Public Property Avaliacoes As New List(Of DL54_AvaliacaoMedidasMomento)

        ''' <summary>
        ''' The student's rating at the moment, to edit and save: a copy of the saved one or, when
        ''' none is saved, the suggested rating (IsCalculada).
        ''' </summary>
        Public Function ToAvalMomento(idMomento As Integer) As DL54_AvaliacaoAlunoDisciplinaMomento
            Dim m = Avaliacoes.FirstOrDefault(Function(x) x.IdMomento = idMomento)
            If m Is Nothing Then m = New DL54_AvaliacaoMedidasMomento With {.IdMomento = idMomento}
            Dim calculada = m.EficaciaMedidas Is Nothing AndAlso m.Sugestao IsNot Nothing
            Dim a As New DL54_AvaliacaoMedidasMomento With {
                .IdMomento = idMomento, .EficaciaMedidas = If(calculada, m.Sugestao, m.EficaciaMedidas), .IsCalculada = calculada,
                .Obs = m.Obs, .IdProfessor = m.IdProfessor, .PropostaAnterior = m.PropostaAnterior, .PropostaAtual = m.PropostaAtual}
            Return New DL54_AvaliacaoAlunoDisciplinaMomento With {
                .Aluno = Aluno, .IdTurma = IdTurma, .IdDisciplina = IdDisciplina, .IdOfertaCurricular = IdOfertaCurricular,
                .IdMomento = idMomento, .Avaliacao = a, .PropostaAnterior = a.PropostaAnterior, .PropostaAtual = a.PropostaAtual}
        End Function
    End Class

    ''' <summary>A student's rating in a discipline at one moment, as the rating dialog edits and saves it.</summary>
    Public Class DL54_AvaliacaoAlunoDisciplinaMomento
        Public Property Aluno As DL54_AlunoAvaliacao
        Public Property IdTurma As Integer
        Public Property IdDisciplina As Integer
        Public Property IdOfertaCurricular As Integer
        Public Property IdMomento As Integer
        Public Property PropostaAnterior As String
        Public Property PropostaAtual As String
        Public Property Avaliacao As DL54_AvaliacaoMedidasMomento

        ''' <summary>An observation is written but no rating is chosen.</summary>
        Public ReadOnly Property TemObsSemAvaliacao As Boolean
            Get
                Return Avaliacao IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(Avaliacao.Obs) AndAlso
                    (Avaliacao.EficaciaMedidas Is Nothing OrElse Not DL54_AvaliacaoMedidas.IsAvaliacao(Avaliacao.EficaciaMedidas.Id))
            End Get
        End Property
    End Class

    ''' <summary>A referred student as the monitoring lists it.</summary>
    Public Class DL54_DTOMonitorizacao
        Public Property IdProcesso As Integer
        Public Property Processo As Integer
        Public Property Nome As String
        Public Property DadosTurma As DL54_Turma
        ''' <summary>The state of the process, as shown.</summary>
        Public Property Estado As String
        Public Property MedidasUniversais As Boolean
        Public Property MedidasSeletivas As Boolean
        Public Property MedidasAdicionais As Boolean
        Public Property NSE As Boolean
        Public Property PEI As Boolean
        Public Property PIT As Boolean
        Public Property RedutorTurma As Boolean

        ''' <summary>The categories with measures, in the plural ("Universais, Seletivas").</summary>
        Public ReadOnly Property DescricaoTiposMedidas As String
            Get
                Dim l As New List(Of String)
                If MedidasUniversais Then l.Add(DL54_Medida_Categoria.Universais.DescricaoPlural)
                If MedidasSeletivas Then l.Add(DL54_Medida_Categoria.Seletivas.DescricaoPlural)
                If MedidasAdicionais Then l.Add(DL54_Medida_Categoria.Adicionais.DescricaoPlural)
                Return String.Join(", ", l)
            End Get
        End Property
    End Class

End Namespace
