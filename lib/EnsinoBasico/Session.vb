Imports InovarDal
Imports InovarMais.Core.Shared
Imports InovarServices.SessionObject

Namespace EnsinoBasico

    ''' <summary>
    ''' The session of the running program (one user at a time). IniciarSessao stands in for the
    ''' application's sign-in: the user is chosen by login, with no password.
    ''' </summary>
    Public NotInheritable Class SessionHelper

        Private Shared _sessao As New Sessao

        Private Sub New()
        End Sub

        Public Shared Function GetFromSession() As Sessao
            Return _sessao
        End Function

        Friend Shared Sub Guardar(sessao As Sessao)
            _sessao = sessao
        End Sub

        ''' <summary>
        ''' Signs in the user with this login: the session gets the user, the current school year of
        ''' the data file and its current term. False (and the session unchanged) for an unknown login.
        ''' </summary>
        Public Shared Function IniciarSessao(login As String) As Boolean
            Dim d = Store.Dados
            Dim u = d.Utilizadores.FirstOrDefault(Function(x) String.Equals(x.Login, login, StringComparison.OrdinalIgnoreCase))
            If u Is Nothing Then Return False

            Dim ano = d.AnosEscolares.First(Function(a) a.Atual)
            Dim docente = d.Docentes.FirstOrDefault(Function(x) x.IdUtilizador = u.Id)
            Dim idProfessor = If(docente Is Nothing, 0, docente.Id)
            Dim turmasDT = d.Turmas.Where(Function(t) t.AnoLetivo = ano.Id AndAlso idProfessor > 0 AndAlso t.IdDiretorTurma = idProfessor).ToList

            _sessao = New Sessao With {
                .User = New UtilizadorSessao(u, idProfessor,
                                             turmasDT.Where(Function(t) t.App = AppItem.EMAEI).Select(Function(t) t.Id).ToList,
                                             turmasDT.Where(Function(t) t.App = AppItem.InovarProfi).Select(Function(t) t.Id).ToList),
                .AnoLectivo = New AnoLectivoSessao With {.Inteiro = ano.Id, .Periodo = ano.PeriodoAtual}}
            Return True
        End Function

    End Class

    ''' <summary>The application-wide state: its settings, read from the data file.</summary>
    Public NotInheritable Class ApplicationHelper

        Private Shared ReadOnly _aplicacao As New DadosAplicacao

        Private Sub New()
        End Sub

        Public Shared Function GetFromApplication() As DadosAplicacao
            Return _aplicacao
        End Function

        Public Class DadosAplicacao
            Public ReadOnly Property Config As InovarDal.IdentOrmModel.ConfiguracaoAplicacao
                Get
                    Return Store.Dados.Configuracao
                End Get
            End Property
        End Class

    End Class

    ''' <summary>The access settings of the windows, by group and descriptive name.</summary>
    Public NotInheritable Class AcessoPorJanelaHelper

        Private Shared ReadOnly _acessos As New AcessoPorJanela

        Private Sub New()
        End Sub

        Public Shared Function GetFromAppState() As AcessoPorJanela
            Return _acessos
        End Function

        Public Class AcessoPorJanela
            Public Function DaConfiguracao(grupo As String, nomeDescritivo As String) As InovarServices.AcessoMenusAlunos.ConfiguracaoDeAcesso
                Return New InovarServices.AcessoMenusAlunos.ConfiguracaoDeAcesso
            End Function
        End Class

    End Class

    ''' <summary>Users' full names.</summary>
    Public NotInheritable Class UserNameCache

        Private Sub New()
        End Sub

        ''' <summary>The user's full name; "" for an unknown id.</summary>
        Public Shared Function GetUserFullName(idUtilizador As Integer) As String
            Dim u = Store.Dados.Utilizadores.FirstOrDefault(Function(x) x.Id = idUtilizador)
            Return If(u Is Nothing, "", u.Nome)
        End Function

    End Class

End Namespace
