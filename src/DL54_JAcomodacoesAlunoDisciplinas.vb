''' <summary>
''' A dialog that loads one student's entries into the embedded menuAcomodacoes control and gives it
''' CloseAndDispose as its close callback. If the control reports no data, the dialog closes at once
''' and may show a warning. When the user closes the dialog while there are unsaved changes, the
''' close is cancelled and the user is asked whether to save. The _forceClose flag lets closes made
''' by the code skip that prompt.
''' </summary>
Public Class DL54_JAcomodacoesAlunoDisciplinas
    Inherits InovarMais.Core.Web.FormBase

    ''' <summary>
    ''' Set once a close made by the code begins, so FormClosing does not prompt again.
    ''' </summary>
    Private _forceClose As Boolean = False
    ''' <summary>
    ''' Holds onSave, which runs only through CloseAndDispose.
    ''' </summary>
    Private _onClose As Action

    Public Sub Populate(numeroNomeAluno As String,
                        idProfessor As Integer,
                        isReadonly As Boolean,
                        idProcesso As Integer,
                        anoLetivo As Integer,
                        idAluno As Integer,
                        numeroProcesso As Integer,
                        idMatricula As Integer,
                        idTurma As Integer,
                        app As InovarMais.Core.Shared.AppItem,
                        fundamentacao As String,
                        estrategias As String,
                        insuficienciaMedidas As String,
                        onSave As Action)

        Me.Text = "Medidas (DL 54) - " & numeroNomeAluno
        _onClose = onSave

        menuAcomodacoes.Populate(idProfessor, isReadonly, idProcesso, anoLetivo, idAluno, numeroProcesso, idMatricula, idTurma, app, fundamentacao, estrategias, insuficienciaMedidas, AddressOf CloseAndDispose, False)

        ' With no data, the dialog closes first. If it is editable and acomodações are configured
        ' for the year, it closes without any message.
        If Not menuAcomodacoes.TemDados Then
            ForceCloseAndDispose()
            If isReadonly Then
                EnsinoBasico.MyMsg.W("Esta vista está em modo de consulta e o aluno não tem submedidas assinaladas.")
            Else
                If Not DL54_ConfigService.ExistemAcomodacoesConfiguradas(anoLetivo) Then
                    EnsinoBasico.MyMsg.W("Nao é possível assinalar submedidas, por nao estarem configuradas para este ano letivo." & Environment.NewLine &
                            "Para fazê-lo deve contactar-se o administrador de sistema.")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs onSave, then closes without the dirty check. It is used both by the control and for the
    ''' "No" answer.
    ''' </summary>
    Private Sub CloseAndDispose()
        If _onClose IsNot Nothing Then
            _onClose.Invoke()
        End If
        ForceCloseAndDispose()
    End Sub

    Private Sub ForceCloseAndDispose()
        _forceClose = True
        MyBase.Close()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Only saves. The dialog closes only if the control then calls its close callback.
    ''' </summary>
    Private Sub SaveAndClose()
        menuAcomodacoes.Save()
    End Sub

    Private Sub DL54_JAcomodacoesAlunoDisciplinas_FormClosing(sender As Object, e As Gizmox.WebGUI.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancels the close and asks the user. Yes saves, and No still runs onSave before closing.
        If Not _forceClose AndAlso menuAcomodacoes.CheckIsDirty() Then
            e.Cancel = True
            EnsinoBasico.MyMsg.YN("Gravar alteraçoes?", AddressOf SaveAndClose, AddressOf CloseAndDispose)
        End If
    End Sub

End Class
