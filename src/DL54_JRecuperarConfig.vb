' Dialog that copies configuration from the previous school year into the current one, for the
' parts the user ticks: measures, accommodations and the EMAEI team. Populate must run first to
' supply the year, the success callback, the user and the ip.
Imports Gizmox.WebGUI.Forms
Imports InovarServices

Public Class DL54_JRecuperarConfig
    Inherits InovarMais.Core.Web.FormBase

    Private _anoLetivo As Integer
    Private _user As String
    Private _ip As String

    Private _onSucess As Action

    Friend Sub Populate(anoLetivo As Integer, onSucess As Action, user As String, ip As String)
        _anoLetivo = anoLetivo
        _onSucess = onSucess
        _user = user
        _ip = ip
    End Sub

    Private Sub CloseAndDispose()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnConfirm_Click(sender As Object, e As EventArgs) Handles btnConfirm.Click
        Recuperar(False)
    End Sub

    Private Sub Recuperar(defaults As Boolean)
        ' The source year is one less than the current one, e.g. 2024 reads from 2023.
        Dim anoAnterior = _anoLetivo - 1
        Dim result = DL54_ConfigService.RecuperarDeAno(defaults, anoAnterior, _anoLetivo, chkMedidas.Checked, chkAcomodacoes.Checked, chkEMAEI.Checked, _user, _ip)
        ' On failure the message is shown and the dialog stays open; on success, closing and the
        ' callback are passed to the message as its follow-up action.
        If Not result.IsValid Then
            EnsinoBasico.MyMsg.W(result.Message)
            Exit Sub
        End If
        EnsinoBasico.MyMsg.W(result.Message, AddressOf SendSucessActionAndClose)
    End Sub

    Private Sub SendSucessActionAndClose()
        CloseAndDispose()
        If _onSucess IsNot Nothing Then
            _onSucess.Invoke()
        End If
    End Sub

    Private Sub chkAcomodacoes_CheckedChanged(sender As Object, e As EventArgs) Handles chkAcomodacoes.CheckedChanged
        ' Ticking accommodations also ticks measures; unticking measures is not handled here.
        If chkAcomodacoes.Checked AndAlso Not chkMedidas.Checked Then
            chkMedidas.Checked = True
        End If
    End Sub
End Class
