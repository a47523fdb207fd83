' Dialog that hosts menuAcomodacoes for one student and subject. Populate sets the title, keeps
' the caller's callback and gives the menu CloseAndDispose. Closing is guarded by FormClosing,
' which asks whether to save unsaved changes. ForceCloseAndDispose sets _forceClose first, so that
' prompt is skipped.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Web

Public Class DL54_JAcomodacoesAlunoDisciplina
    Inherits FormBase

    Dim _forceClose As Boolean = False
    Dim _onClose As System.Action

    Public Sub Populate(numeroNomeAluno As String, idProfessor As Integer, isReadonly As Boolean, dados As DadosAlunoDisciplina, onSave As System.Action, isDocente As Boolean, numeroProcesso As Integer)

        ' With no data, the dialog stays untitled, with no callback and an unpopulated menu.
        If dados Is Nothing Then
            Return
        End If

        Text = "Medidas (DL 54) - " & dados.NomeDisciplina & " - " & numeroNomeAluno
        _onClose = onSave

        menuAcomodacoes.Populate(idProfessor, isReadonly, dados, AddressOf CloseAndDispose, False, isDocente, numeroProcesso)

        ' The dialog closes at once when the menu has no data and no accommodations are configured
        ' for the school year.
        If Not menuAcomodacoes.TemDados AndAlso Not DL54_ConfigService.ExistemAcomodacoesConfiguradas(dados.AnoLetivo) Then
            ForceCloseAndDispose()
            MyMsg.W("Não é possível assinalar medidas, por não estarem configuradas para este ano letivo." + Environment.NewLine +
            "Para fazê-lo deve contactar-se o administrador de sistema.")
        End If
    End Sub

    Private Sub CloseAndDispose()
        If _onClose IsNot Nothing Then
            _onClose()
        End If
        ForceCloseAndDispose()
    End Sub

    Private Sub ForceCloseAndDispose()
        ' The flag must be set before Close, or FormClosing would cancel and prompt again.
        _forceClose = True
        Close()
        Dispose()
    End Sub

    Private Sub SaveAndClose()
        ' This only saves. It does not close the form itself.
        menuAcomodacoes.Save()
    End Sub

    Private Sub DL54_JAcomodacoesAlunoDisciplina_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Closing is cancelled while changes are unsaved. Yes saves, and No closes through
        ' CloseAndDispose, which also runs the caller's callback.
        If Not _forceClose AndAlso menuAcomodacoes.CheckIsDirty Then
            e.Cancel = True
            MyMsg.YN("Gravar alterações?", AddressOf SaveAndClose, AddressOf CloseAndDispose)
        End If
    End Sub
End Class
