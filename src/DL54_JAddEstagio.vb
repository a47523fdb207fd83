' Edits a DL54_Estagio record in a form. Populate loads either a new record or the given one into
' five text boxes and turns on the unsaved-changes warning. Saving requires all five fields,
' writes them back into that same object, closes the form and then passes the object to the
' confirm callback.
Imports Gizmox.WebGUI.Forms
Imports EnsinoBasico

Public Class DL54_JAddEstagio

    Dim dirtyWarning As New WarningOnDirty

    ''' <summary>
    ''' Starts from a blank DL54_Estagio, so the callback receives a new object.
    ''' </summary>
    Sub Populate(onConfirm As Action(Of DL54_Estagio))
        Init(New DL54_Estagio, onConfirm)
    End Sub

    ''' <summary>
    ''' The passed object is edited in place, so the caller's instance changes on confirm.
    ''' </summary>
    Sub Populate(estagio As DL54_Estagio, onConfirm As Action(Of DL54_Estagio))
        Init(estagio, onConfirm)
    End Sub

    Dim _estagio As DL54_Estagio
    Dim _onConfirm As Action(Of DL54_Estagio)

    Private Sub Init(estagio As DL54_Estagio, onConfirm As Action(Of DL54_Estagio))
        Text = "Experiência em contexto laboral/estágio"

        _onConfirm = onConfirm

        _estagio = estagio

        txtLocal.Text = _estagio.Local
        txtAtividades.Text = _estagio.Atividades
        txtCompetencias.Text = _estagio.Competencias
        txtCalendarizacao.Text = _estagio.Calendarizacao
        txtResponsavel.Text = _estagio.Responsavel

        dirtyWarning.SetControlsToHandlerWhenDirty(Me)
        dirtyWarning.SetWarningsToEnableTo(True)

    End Sub

    Private Sub Confirm()
        'check errors on screen
        If (New TextBox() {txtLocal, txtAtividades, txtCalendarizacao, txtCompetencias, txtResponsavel}).Any(Function(x) String.IsNullOrEmpty(x.Text)) Then
            MyMsg.W("Os campos são todos de preenchimento obrigatório")
            Return
        End If

        _estagio.Local = txtLocal.Text
        _estagio.Atividades = txtAtividades.Text
        _estagio.Competencias = txtCompetencias.Text
        _estagio.Calendarizacao = txtCalendarizacao.Text
        _estagio.Responsavel = txtResponsavel.Text

        ' The callback runs after Close and Dispose, so it should use only the returned record,
        ' not this form's controls.
        Close()
        Dispose()
        If _onConfirm IsNot Nothing Then
            _onConfirm(_estagio)
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Confirm()
    End Sub

    Private Sub DL54_JAddEstagio_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not DesignMode Then
            dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
            dirtyWarning.SetWarningControl(btnSave, True)
        End If
    End Sub
End Class
