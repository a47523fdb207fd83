Imports InovarMais.Core.Shared

Namespace DL54

    ''' <summary>A discipline as an enrolment has it: the discipline, its option group and its type.</summary>
    Public Class DL54_Disciplina
        Public Property Id As Integer
        Public Property IdGrupo As Integer
        Public Property IdTipo As Integer

        ''' <summary>The same discipline (Id, IdGrupo and IdTipo).</summary>
        Public Function IsEqual(other As DL54_Disciplina) As Boolean
            Return other IsNot Nothing AndAlso other.Id = Id AndAlso other.IdGrupo = IdGrupo AndAlso other.IdTipo = IdTipo
        End Function
    End Class

    ''' <summary>A discipline with its short name.</summary>
    Public Class DL54_DisciplinaComNome
        Public Property Disciplina As DL54_Disciplina
        Public Property Sigla As String
    End Class

    ''' <summary>A student, a school year, an enrolment and one of its disciplines.</summary>
    Public Class DadosAlunoDisciplina

        Public Sub New(idAluno As Integer, anoLetivo As Integer, idTurma As Integer, aplicacao As AppItem, idMatricula As Integer, disciplina As DL54_Disciplina)
            Me.IdAluno = idAluno
            Me.AnoLetivo = anoLetivo
            Me.IdTurma = idTurma
            Me.AplicacaoOrigem = aplicacao
            Me.IdMatricula = idMatricula
            Me.Disciplina = disciplina
        End Sub

        Public Property IdAluno As Integer
        Public Property AnoLetivo As Integer
        Public Property IdTurma As Integer
        Public Property AplicacaoOrigem As AppItem
        Public Property IdMatricula As Integer
        Public Property Disciplina As DL54_Disciplina
        Public Property NomeDisciplina As String
    End Class

    ''' <summary>A sub-measure of a student's discipline: stored (Id &gt; 0) or available (Id 0).</summary>
    Public Class DL54_AlunoAcomodacoes
        Public Property Id As Integer
        ''' <summary>The sub-measure.</summary>
        Public Property Acomodacao As DL54_Medida
        ''' <summary>Docente.Id of who ticked it; -1 when imported and not yet confirmed.</summary>
        Public Property IdProfessor As Integer
        Public Property Data As Date
        ''' <summary>Set by the screen on a stored row that was unticked.</summary>
        Public Property Deleted As Boolean
    End Class

    ''' <summary>A discipline of a student with sub-measures.</summary>
    Public Class DL54_AlunoAcomodacoesDisciplina
        Public Property DadosAlunoEDisciplina As DadosAlunoDisciplina
        ''' <summary>The measures of the discipline's sub-measures.</summary>
        Public Property IdsMedidas As New List(Of Integer)
        Public Property DataPrimeiraSinalizacao As Date
        Public Property DataUltimaAlteracao As Date
        ''' <summary>The name of the teacher who last changed them.</summary>
        Public Property Professor As String
        ''' <summary>Set by the screen.</summary>
        Public Property IsEnabled As Boolean
    End Class

    ''' <summary>A sub-measure of a student in one discipline (Id 0 until saved).</summary>
    Public Class DL54_Sub_MedidaAlunoDisciplina

        Public Sub New(id As Integer, idAcomodacao As Integer, idProfessor As Integer, data As Date, dados As DadosAlunoDisciplina, deleted As Boolean, dataAlteracao As Date?, nomeProfessor As String)
            Me.Id = id
            Me.IdAcomodacao = idAcomodacao
            Me.IdProfessor = idProfessor
            Me.Data = data
            Me.DadosAlunoDisciplina = dados
            Me.Deleted = deleted
        End Sub

        Public Property Id As Integer
        ''' <summary>The sub-measure's Id.</summary>
        Public Property IdAcomodacao As Integer
        ''' <summary>Docente.Id of who ticked it; -1 when imported and not yet confirmed.</summary>
        Public Property IdProfessor As Integer
        Public Property Data As Date
        Public Property DadosAlunoDisciplina As DadosAlunoDisciplina
        Public Property Deleted As Boolean
    End Class

    ''' <summary>A sub-measure with the student's rows of it to save.</summary>
    Public Class DL54_SubMedidasAlunoDisciplina

        Public Sub New(subMedida As DL54_Medida, acomodacoes As List(Of DL54_Sub_MedidaAlunoDisciplina))
            Me.SubMedida = subMedida
            Me.AcomodacoesAlunosDisciplinas = acomodacoes
        End Sub

        Public Property SubMedida As DL54_Medida
        Public Property AcomodacoesAlunosDisciplinas As List(Of DL54_Sub_MedidaAlunoDisciplina)
    End Class

    ''' <summary>What saving a teacher's sub-measures did to the student's referral.</summary>
    Public Enum DL54_TipoResultadoGravacaoAcomodacoes
        ''' <summary>Nothing besides the sub-measures.</summary>
        NONE
        ''' <summary>A referral was created, proposed by the teacher.</summary>
        SENT_TO_DOCENT
        ''' <summary>The untouched referral was removed with its last sub-measure.</summary>
        REMOVED_EA
    End Enum

    Public Class DL54_ResultadoGravacaoAcomodacoes
        Public Property TipoResultado As DL54_TipoResultadoGravacaoAcomodacoes
        ''' <summary>The referral created or removed.</summary>
        Public Property IdSinalizacao As Integer
    End Class

    ''' <summary>A teacher's reasons and strategies for a student in one discipline.</summary>
    Public Class DL54_FundamentacaoAlunoDisciplina
        Public Property DadosAlunoDisciplina As DadosAlunoDisciplina
        Public Property Fundamentacao As String = ""
        Public Property EstrategiasDificuldades As String = ""
    End Class

End Namespace
