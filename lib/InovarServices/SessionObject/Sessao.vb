Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarMais.Core.Shared

Namespace InovarServices.SessionObject

    ''' <summary>The state of the signed-in user's session (EnsinoBasico.SessionHelper keeps it).</summary>
    Public Class Sessao

        Public Property User As New UtilizadorSessao
        Public Property AnoLectivo As New AnoLectivoSessao
        Public Property Report As New ReportSessao

        ''' <summary>Makes this object the session's state.</summary>
        Public Sub SetToSession()
            Global.EnsinoBasico.SessionHelper.Guardar(Me)
        End Sub

    End Class

    ''' <summary>The signed-in user.</summary>
    Public Class UtilizadorSessao

        Private ReadOnly _utilizador As Utilizador

        Public Sub New()
            _utilizador = New Utilizador
        End Sub

        Friend Sub New(utilizador As Utilizador, idProfessor As Integer, idsTurmaDT As List(Of Integer), idsTurmaDTProfissional As List(Of Integer))
            _utilizador = utilizador
            IDProfessorInicioSessao = idProfessor
            IDsTurmaDirectorTurma = idsTurmaDT
            IDsTurmaDirectorTurmaProfissional = idsTurmaDTProfissional
        End Sub

        Public ReadOnly Property ID As Integer
            Get
                Return _utilizador.Id
            End Get
        End Property

        Public ReadOnly Property Nome As String
            Get
                Return _utilizador.Nome
            End Get
        End Property

        ''' <summary>The user's teacher id; 0 when the user is not a teacher.</summary>
        Public ReadOnly Property IDProfessorInicioSessao As Integer

        ''' <summary>Regular classes of the session's year that the user directs.</summary>
        Public ReadOnly Property IDsTurmaDirectorTurma As List(Of Integer) = New List(Of Integer)

        ''' <summary>Professional classes of the session's year that the user directs.</summary>
        Public ReadOnly Property IDsTurmaDirectorTurmaProfissional As List(Of Integer) = New List(Of Integer)

        Public Function E_Professor() As Boolean
            Return IDProfessorInicioSessao > 0
        End Function

        Public Function E_Administrador() As Boolean
            Return _utilizador.Administrador
        End Function

        Public Function E_DocenteEducacaoEspecial() As Boolean
            Return _utilizador.DocenteEducacaoEspecial
        End Function

        Public Function E_INOVAR() As Boolean
            Return _utilizador.Inovar
        End Function

    End Class

    ''' <summary>The school year the session works in.</summary>
    Public Class AnoLectivoSessao
        ''' <summary>Start year (2026 = 2026/27).</summary>
        Public Property Inteiro As Integer
        ''' <summary>Current term (1, 2, 3).</summary>
        Public Property Periodo As Integer
    End Class

    ''' <summary>What the report buttons print: the chosen enrolments and the current one.</summary>
    Public Class ReportSessao

        ''' <summary>idMatricula → idAluno.</summary>
        Public Property Matriculas As New Dictionary(Of Integer, Integer)
        Public Property FK_Aluno As Integer
        Public Property FK_Matricula As Integer
        Public Property FK_Turma As Integer
        Public Property AppItemTurma As AppItem

        ''' <summary>Starts over with this one enrolment (and its class).</summary>
        Public Sub MatriculaStartAdd(idMatricula As Integer, idAluno As Integer)
            Matriculas = New Dictionary(Of Integer, Integer) From {{idMatricula, idAluno}}
            FK_Matricula = idMatricula
            FK_Aluno = idAluno
            FK_Turma = 0
            Dim m = Store.Dados.Matriculas.FirstOrDefault(Function(x) x.Id = idMatricula)
            Dim t = If(m Is Nothing, Nothing, Store.Dados.Turmas.FirstOrDefault(Function(x) x.Id = m.IdTurma))
            If t IsNot Nothing Then
                FK_Turma = t.Id
                AppItemTurma = t.App
            End If
        End Sub

    End Class

End Namespace
