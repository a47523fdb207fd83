Imports InovarDal.IdentOrmModel
Imports InovarMais.Core.Shared
Imports InovarServices.DALDTOs

Namespace DL54

    ''' <summary>A student's referral of a school year, with the student's class and active process.</summary>
    Public Class DL54_Sinalizacao
        Public Property Id As Integer
        Public Property AnoLetivo As Integer
        Public Property IdAluno As Integer
        ''' <summary>The student's enrolment of the year.</summary>
        Public Property IdMatricula As Integer
        Public Property AlunoNome As String
        Public Property NumeroProcesso As Integer
        Public Property DataSinalizacao As Date
        ''' <summary>0 when the referral was not made by a teacher.</summary>
        Public Property IdProfessorProposta As Integer
        Public Property IdUtilizadorProposta As Integer
        Public Property DadosTurma As DL54_Turma
        Public Property ProcessoAtivo As DL54_ProcessoSimples
    End Class

    ''' <summary>A class: its application, year of schooling and names.</summary>
    Public Class DL54_Turma

        Public Sub New(aplicacao As AppItem, idAno As Integer, ano As String, idTurma As Integer, turma As String, nomeTurmaComAno As String)
            Me.Aplicacao = aplicacao
            Me.IdAno = idAno
            Me.Ano = ano
            Me.IdTurma = idTurma
            Me.Turma = turma
            Me.NomeTurmaComAno = nomeTurmaComAno
        End Sub

        Public ReadOnly Property Aplicacao As AppItem
        ''' <summary>The year of schooling (AnoCurricular.Id).</summary>
        Public ReadOnly Property IdAno As Integer
        ''' <summary>The year of schooling's short name ("8.º").</summary>
        Public ReadOnly Property Ano As String
        Public ReadOnly Property IdTurma As Integer
        ''' <summary>The class's own name ("A").</summary>
        Public ReadOnly Property Turma As String
        ''' <summary>The class's name with the year ("8.º A").</summary>
        Public ReadOnly Property NomeTurmaComAno As String
    End Class

    ''' <summary>The summary of a referral's active process that the list filters on.</summary>
    Public Class DL54_ProcessoSimples
        Public Property Id As Integer
        Public Property IdAluno As Integer
        Public Property RTP As Boolean
        Public Property PEI As Boolean
        Public Property PIT As Boolean
        Public Property RTP_ReduzTurma As Boolean
        Public Property Homologacao As Date?
        Public Property RTP_Publicado As Boolean
        Public Property PEI_Publicado As Boolean
        Public Property PIT_Publicado As Boolean
        Public Property IdUtilizadorEducacaoEspecial As Integer?
    End Class

    ''' <summary>Which documents a set of measures requires.</summary>
    Public Class DL54_EstadoMedidas
        Public Property RTP As Boolean
        Public Property PEI As Boolean
        Public Property PIT As Boolean
    End Class

    ''' <summary>A whole process (one revision), as the student record edits and saves it.</summary>
    Public Class DL54_ProcessoCompleto
        Public Property Id As Integer
        Public Property Ativo As Boolean
        Public Property Sinalizacao As DL54_Sinalizacao
        ''' <summary>Set by the screen: the measures may be edited although the process has documents.</summary>
        Public Property IgnorarBloqueioMedidas As Boolean
        Public Property Medidas As New List(Of DL54_ProcessoMedidas)
        Public Property Fundamentacao As String = ""
        Public Property EstrategiasDificuldades As String = ""
        Public Property IneficienciaMedidas As String = ""
        ''' <summary>The documents the decided measures require.</summary>
        Public Property EstadoMedidas As New DL54_EstadoMedidas
        Public Property TemRTP As Boolean
        Public Property TemPEI As Boolean
        Public Property TemPIT As Boolean
        ''' <summary>The documents, Nothing when the process does not have them.</summary>
        Public Property RTP As DL54_QuestionarioRespostas
        Public Property PEI As DL54_QuestionarioRespostas
        Public Property PIT As DL54_QuestionarioRespostas
        Public Property ResponsaveisImplementacaoMedidas As New List(Of DTOElemento)
        Public Property ResponsaveisPIT As New List(Of DTOElemento)
        Public Property Estagios As New List(Of DL54_Estagio)
        Public Property IdUtilizadorEducacaoEspecial As Integer?
        Public Property TemNSE As Boolean
        Public Property RTP_ReduzTurma As Boolean
        ''' <summary>The guardian's opinion of the RTP; Nothing while there is none.</summary>
        Public Property RTPAprovadoPorEE As Boolean?
        Public Property RTPAprovadoPorEEData As Date?
        Public Property Homologacao As Date?
        Public Property RTP_Publicado As Boolean
        Public Property PEI_Publicado As Boolean
        Public Property PIT_Publicado As Boolean

        Public ReadOnly Property IsAprovadoEE As Boolean
            Get
                Return RTPAprovadoPorEE.GetValueOrDefault(False)
            End Get
        End Property

        Public ReadOnly Property IsNaoAprovadoEE As Boolean
            Get
                Return RTPAprovadoPorEE.HasValue AndAlso Not RTPAprovadoPorEE.Value
            End Get
        End Property

        Public Function IsHomologadoPeloDiretor() As Boolean
            Return Homologacao.HasValue
        End Function

        ''' <summary>Closed once the guardian has given an opinion or the director has homologated it.</summary>
        Public ReadOnly Property IsProcessoEncerrado As Boolean
            Get
                Return RTPAprovadoPorEE.HasValue OrElse Homologacao.HasValue
            End Get
        End Property
    End Class

    ''' <summary>A measure of a process.</summary>
    Public Class DL54_ProcessoMedidas
        ''' <summary>0 until saved.</summary>
        Public Property Id As Integer
        Public Property IdProcesso As Integer
        Public Property IdMedida As Integer
        Public Property IdCategoria As Integer
        Public Property Proposta As Boolean
        Public Property Decidida As Boolean
        ''' <summary>The measure's description.</summary>
        Public Property Descricao As String
        ''' <summary>The day the EMAEI validated the measure.</summary>
        Public Property DataValidacao As Date?
    End Class

    ''' <summary>A revision of a referral's process (Id is the process's).</summary>
    Public Class DL54_RevisaoProcesso
        Public Property Id As Integer
        Public Property Descricao As String
    End Class

    ''' <summary>A work placement of a PIT.</summary>
    Public Class DL54_Estagio
        ''' <summary>0 until saved.</summary>
        Public Property Id As Integer
        Public Property Local As String
        Public Property Atividades As String
        Public Property Competencias As String
        Public Property Calendarizacao As String
        Public Property Responsavel As String
    End Class

    ''' <summary>A student with change-log rows (referral flagged or deleted).</summary>
    Public Class DL54_Aluno
        ''' <summary>The student's Id.</summary>
        Public Property Id As Integer
        Public Property Nome As String
        Public Property Processo As Integer
        Public Property DadosTurma As DL54_Turma

        Public ReadOnly Property Descricao As String
            Get
                Return Processo & " - " & Nome
            End Get
        End Property
    End Class

    ''' <summary>A process with its student's name and class.</summary>
    Public Class DL54_ProcessoAlunoTurma
        Public Property Processo As DL54_ProcessoSimples
        Public Property DadosTurma As DL54_Turma
        Public Property NomeAluno As String
    End Class

    ''' <summary>Which processes to list.</summary>
    Public Enum ProcessoTipoFiltroEnum As Integer
        ''' <summary>Processes with an RTP.</summary>
        AlunosRTP = 1
        ''' <summary>Processes without an RTP but with measures decided.</summary>
        AlunosSemRTP = 2
        ''' <summary>Every process.</summary>
        SemFiltroPeiMaisRTP = 3
    End Enum

    ''' <summary>The guardian's opinion of last year's RTP, shown when importing it.</summary>
    Public Enum DL54_ProcessoEstado
        SemParecerAnoTransato
        AprovadoAnoTransato
        NaoAprovadoAnoTransato
    End Enum

    ''' <summary>A process of last year that may be imported into this year, and what to import of it.</summary>
    Public Class DL54_ProcessoParaImportar
        Inherits DL54_ProcessoAlunoTurma

        Public Property Estado As DL54_ProcessoEstado
        Public Property TemSubMedidas As Boolean
        Public Property ImportarRTP As Boolean
        Public Property ImportarPEI As Boolean
        Public Property ImportarPIT As Boolean
        Public Property ImportarSubMedidas As Boolean
    End Class

End Namespace
