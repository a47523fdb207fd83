' Builds a configuration screen for one school year. Populate resolves the access configuration,
' reads the year, user name and caller IP, and seeds default measures when the year has none. It
' then fills the three child menus. The log and recovery buttons reuse the stored year, user and
' IP, so Populate must run first, and a finished recovery runs Populate again.
Imports EnsinoBasico
Imports InovarServices

Public Class DL54_MenuConfig

    Private _confAcesso As New DefineAcesso
    <ComponentModel.Browsable(False)>
    Public ReadOnly Property ConfAcesso As IConfigureAccess
        Get
            Return _confAcesso
        End Get
    End Property

    Private _anoLetivo As Integer
    Private _user As String
    Private _ip As String

    Public Class DefineAcesso
        Implements IConfigureAccess

        ''' <summary>
        ''' Set only by Configure, so GetConfp returns Nothing until Configure has run.
        ''' </summary>
        Private _configuracao As AcessoMenusAlunos.ConfiguracaoDeAcesso

        Public ReadOnly Property Grupo As String Implements IConfigureAccess.Grupo
            Get
                Return "Área Administrativa - Diversos"
            End Get
        End Property

        Public ReadOnly Property NomeDescritivo As String Implements IConfigureAccess.NomeDescritivo
            Get
                Return "DL 54"
            End Get
        End Property

        ''' <summary>
        ''' The container argument is not used; the lookup is keyed only by Grupo and
        ''' NomeDescritivo.
        ''' </summary>
        Public Sub Configure(container As DL54_MenuConfig)
            Me._configuracao = EnsinoBasico.AcessoPorJanelaHelper.GetFromAppState.DaConfiguracao(Me.Grupo, Me.NomeDescritivo)
        End Sub

        Public Function GetConfp() As AcessoMenusAlunos.ConfiguracaoDeAcesso
            Return _configuracao
        End Function
    End Class


    Public Sub Populate()

        Me._confAcesso.Configure(Me)

        Dim s = EnsinoBasico.SessionHelper.GetFromSession()

        Me._anoLetivo = s.AnoLectivo.Inteiro
        Me._user = s.User.Nome
        Me._ip = InovarMais.Core.Web.Extensions.UI.General.GetCallerIP(Me)

        ' Seeding happens only when the year has no official measures, so later calls to Populate
        ' for the same year skip the seeding and the warning.
        If Not DL54_ConfigService.TemMedidasSubMedidasOficiaisNoAno(Me._anoLetivo) Then


            DL54_ConfigService.RecuperarMedidasSubMedidasDefaults(Me._anoLetivo, False, Me._user, Me._ip)


            MyMsg.W("As medidas oficiais e as acomodações curriculares foram disponibilizadas com o estado de não ativas." & Environment.NewLine & Environment.NewLine _
             & "Para usar a funcionalidade, é preciso ativar as medidas necessárias ou, pretendendo usar-se o definido no ano passado, clicar no botão 'Aplicar configurações do ano anterior'." & Environment.NewLine & Environment.NewLine _
             & DL54_GestorMedidas.GetLegendaMedidasRelatorios)


        End If

        ' The accommodations menu's ReloadDados is handed over as a callback, so the measures menu
        ' can refresh accommodations itself.
        Me.menuMedidas.Populate(Me._anoLetivo, Me._user, Me._ip, AddressOf Me.menuAcomodacoes.ReloadDados)
        Me.menuAcomodacoes.Populate(Me._anoLetivo, Me._user, Me._ip)
        Me.menuConfig.Populate(Me._anoLetivo, s.User.Nome, Me._ip)

    End Sub

    Private Sub btnLogs_Click(sender As Object, e As EventArgs) Handles btnLogs.Click
        Me.ShowLogs()
    End Sub

    Private Sub ShowLogs()
        Dim logs = DL54_ConfigLogService.GetLogs(Me._anoLetivo)
        ' A Nothing result and an empty list are treated alike: a warning is shown and no viewer
        ' opens.
        If logs Is Nothing OrElse logs.Any = False Then
            MyMsg.W("Não existem registos de alterações")
            Exit Sub
        End If

        Dim frm As New DL54_JLogViewer
        With frm
            .Width = 850
            .Height = 450
            .ShowDialog()
            .Populate(logs, True, False, "")
        End With
    End Sub

    Private Sub btnRecuperar_Click(sender As Object, e As EventArgs) Handles btnRecuperar.Click
        Dim jrec As New DL54_JRecuperarConfig
        jrec.ShowDialog()
        jrec.Populate(Me._anoLetivo, AddressOf Me.OnRecuperarConfigs, Me._user, Me._ip)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole screen, re-resolving access and re-checking seeding for the stored year.
    ''' </summary>
    Private Sub OnRecuperarConfigs()
        Me.Populate()
    End Sub

End Class
