' Dialog for adding or editing one EMAEI team member, either the coordinator or a permanent
' element, with a chosen user and a start and end date. Populate must be called before use: it
' stores the existing members, school year, user, ip and confirm callback, fills the user combo
' and bounds both date pickers. On save, BadData checks the dates against the existing members.
' The element is then updated and saved through the service, the form is closed, and the callback
' receives the element.
Imports Gizmox.WebGUI.Forms
Imports InovarServices
Imports EnsinoBasico

Public Class DL54_JEquipaEMAEI
    Inherits InovarMais.Core.Web.FormBase

    Private dirtyWarning As New EnsinoBasico.WarningOnDirty

    ''' <summary>
    ''' Receives the saved element after the dialog has closed; it may be Nothing.
    ''' </summary>
    Private _onConfirm As Action(Of DL54_EquipaEMAEI)
    Private _elemento As DL54_EquipaEMAEI
    ''' <summary>
    ''' Members already assigned, used only for the overlap checks in BadData.
    ''' </summary>
    Private _existentes As List(Of DL54_EquipaEMAEI)
    ''' <summary>
    ''' Sets both the window title and which overlap rule BadData applies.
    ''' </summary>
    Private _isCoordenador As Boolean
    Private _anoLetivo As Integer
    Private _user As String
    Private _ip As String

    Public Sub Populate(existentes As List(Of DL54_EquipaEMAEI), elemento As DL54_EquipaEMAEI, isCoordenador As Boolean, anoLetivo As Integer, minDate As Date, maxDate As Date, user As String, ip As String, onConfirm As Action(Of DL54_EquipaEMAEI))

        _isCoordenador = isCoordenador
        If isCoordenador Then
            Me.Text = "Definição do coordenador da EMAEI"
        Else
            Me.Text = "Definição dos elementos permanentes da EMAEI"
        End If

        _existentes = existentes
        _onConfirm = onConfirm

        _anoLetivo = anoLetivo
        _user = user
        _ip = ip

        ' Nothing means a new entry, built with minDate and maxDate and offered the full user
        ' list; otherwise the given element is edited and its user cannot be changed because the
        ' combo is disabled.
        If elemento Is Nothing Then
            _elemento = New DL54_EquipaEMAEI(0, 0, minDate, maxDate, isCoordenador)
            PreencheUtilizadores()
        Else
            _elemento = elemento
            PreencheUtilizadoresEdit()
            cmb.Enabled = False
        End If

        SetDatepickerConfig(dtpInicio, _elemento.Inicio, minDate, maxDate)
        SetDatepickerConfig(dtpTermo, _elemento.Termo, minDate, maxDate)

        ' Dirty tracking is attached only after the combo and the date pickers already hold their
        ' initial values.
        dirtyWarning.SetControlsToHandlerWhenDirty(Me)
        dirtyWarning.SetWarningsToEnableTo(True)

    End Sub

    Private Sub SetDatepickerConfig(dtp As DateTimePicker, value As Date, min As Date, max As Date)
        dtp.Value = value
        dtp.MinDate = min
        dtp.MaxDate = max
    End Sub

    ''' <summary>
    ''' Edit mode: the combo gets a single row holding the element's own user, so the selection and
    ''' the shown name stay as stored.
    ''' </summary>
    Private Sub PreencheUtilizadoresEdit()

        Dim dt As New DataTable()
        EnsinoBasico.UiExtensions.SetStructure(dt)

        dt.Rows.Add(_elemento.IDUtilizador, _elemento.Nome)

        EnsinoBasico.Gui.FillCombo(cmb, dt.Sort("Value", True), "Value", "Key")

        cmb.TrySetAutoDropDownWidthAccurate(0)
        cmb.SelectedValue = _elemento.IDUtilizador


    End Sub

    ''' <summary>
    ''' New mode: lists each id the service returns and skips any whose cached full name is blank,
    ''' sorted by name.
    ''' </summary>
    Private Sub PreencheUtilizadores()

        Dim dt As New DataTable()
        EnsinoBasico.UiExtensions.SetStructure(dt)

        For Each idUtilizador In DL54_EquipaEMAEIService.GetIdsUtilizadoresParaEquipaEMAEI()
            Dim nome = EnsinoBasico.UserNameCache.GetUserFullName(idUtilizador)
            If Not String.IsNullOrWhiteSpace(nome) Then
                dt.Rows.Add(idUtilizador, nome)
            End If
        Next

        EnsinoBasico.Gui.FillCombo(cmb, dt.Sort("Value"), "Value", "Key")

        cmb.TrySetAutoDropDownWidth()
        cmb.SelectedValue = _elemento.IDUtilizador

    End Sub

    ''' <summary>
    ''' Builds a map from each message to whether its condition failed and returns BadDataOn's
    ''' result for it; the date-order check always applies, followed by one overlap check chosen by
    ''' role.
    ''' </summary>
    Private Function BadData() As Boolean

        Dim badDataChecks As New Dictionary(Of String, Boolean)

        badDataChecks.Add("A data de início não pode ser superior à data de termo", dtpInicio.Value.Date > dtpTermo.Value.Date)

        If _isCoordenador Then
            ' A coordinator range may not overlap any other record, whoever holds it. Overlap
            ' means either end of the existing range falls in the new range, or the new start
            ' falls in the existing one. For example, an existing 1 Sep–31 Dec and a new 1 Oct–30
            ' Nov are caught by the third test. The record being edited is skipped by its Id.
            Dim anyBadDate = _existentes.Any(
                Function(x)
                    Return x.Id <> _elemento.Id AndAlso (x.Inicio.IsBetween(dtpInicio.Value.Date, dtpTermo.Value.Date) OrElse x.Termo.IsBetween(dtpInicio.Value.Date, dtpTermo.Value.Date) OrElse dtpInicio.Value.Date.IsBetween(x.Inicio, x.Termo))
                End Function)
            badDataChecks.Add("As datas selecionadas estão em conflito com datas de elementos já atribuídos", anyBadDate)
        Else
            Dim idUtilizador As Integer = cmb.GetSelectedItem
            ' For ordinary elements only records of the same selected user are compared, so
            ' different users may share dates.
            Dim anyBadDate = _existentes.Any(
                Function(x)
                    Return x.Id <> _elemento.Id AndAlso x.IDUtilizador = idUtilizador AndAlso (x.Inicio.IsBetween(dtpInicio.Value.Date, dtpTermo.Value.Date) OrElse x.Termo.IsBetween(dtpInicio.Value.Date, dtpTermo.Value.Date) OrElse dtpInicio.Value.Date.IsBetween(x.Inicio, x.Termo))
                End Function)
            badDataChecks.Add("O utilizador selecionado já está atribuido no intervalo de datas selecionado", anyBadDate)
        End If

        Return EnsinoBasico.Utils.BadDataOn(badDataChecks)

    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        If BadData() Then Exit Sub

        _elemento.IDUtilizador = cmb.GetSelectedItem
        _elemento.Inicio = dtpInicio.Value.Date
        _elemento.Termo = dtpTermo.Value.Date

        ' Only a new entry takes its name from the combo text; an edited one keeps the name its
        ' single combo row already shows.
        If _elemento.Id = 0 Then _elemento.Nome = cmb.Text

        DL54_EquipaEMAEIService.SaveEquipaEMAEI(_elemento, _anoLetivo, _user, _ip)

        ' The form is closed and disposed before the callback runs, and the callback still gets
        ' the element from the field.
        Me.Close()
        Me.Dispose()

        If _onConfirm IsNot Nothing Then
            _onConfirm.Invoke(_elemento)
        End If

    End Sub

    Private Sub DL54_JEquipaEMAEI_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If Me.DesignMode Then Exit Sub

        'dirty_warning
        dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
        dirtyWarning.SetWarningControl(btnSave, True)

    End Sub

End Class
