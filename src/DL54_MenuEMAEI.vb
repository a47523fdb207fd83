' User control for one school year: it loads that year's team and edits the signature name and
' role for the year. Populate must run first, because it stores the year, user and IP that the
' save button uses later. Populate also attaches the signatures group box to the unsaved-changes
' warning. The Load event ties that warning to the save button.
Imports DL54
Imports EnsinoBasico
Imports DL54.DL54_EquipaEMAEIService

Public Class DL54_MenuEMAEI
    Inherits InovarMais.Core.Web.UserControlBase

    ''' <summary>
    ''' Tracks unsaved edits in the signatures group and flags the save button.
    ''' </summary>
    Private dirtyWarningAssinaturas As New WarningOnDirty

    ''' <summary>
    ''' Set only by Populate. The save handler passes these to AssinaturasSave.
    ''' </summary>
    Private _user As String
    Private _ip As String
    Private _anoLetivo As Integer

    Public Sub Populate(anoLetivo As Integer, user As String, ip As String)
        _anoLetivo = anoLetivo
        _user = user
        _ip = ip
        ' Both child controls get the same date range, taken from the school year.
        Dim dates = GetMinMaxDates(anoLetivo)
        Dim beginDate = dates.Item1
        Dim endDate = dates.Item2
        Dim equipa = GetEquipaEMAEI(beginDate, endDate)
        ' Each member goes to exactly one list by IsCoordenador. The True flag marks the
        ' coordinator list.
        ctrCoordEMAEI.Populate(equipa.Where(Function(x) x.IsCoordenador).ToList, True, anoLetivo, beginDate, endDate, user, ip)
        ctrEMAEI.Populate(equipa.Where(Function(x) Not x.IsCoordenador).ToList, False, anoLetivo, beginDate, endDate, user, ip)

        SetAssinaturas()

        dirtyWarningAssinaturas.SetControlsToHandlerWhenDirty(New Gizmox.WebGUI.Forms.Control() {grpAssinaturas})
        dirtyWarningAssinaturas.SetWarningsToEnableTo(True)

    End Sub
    Private Sub SetAssinaturas()
        RemoveHandler cmbAssinaturasCargo.SelectedIndexChanged, AddressOf cmbAssinaturasCargo_SelectedIndexChanged

        Dim dicCargo As New Dictionary(Of String, String)
        ' The "0" key with blank text stands for no role. Saving turns it into an empty role.
        dicCargo.Add("0", "")
        dicCargo.Add("O Presidente do Conselho Pedagógico", "O Presidente do Conselho Pedagógico")
        dicCargo.Add("O Diretor Pedagógico", "Diretor Pedagógico")
        Gui.FillCombo(Of KeyValuePair(Of String, String))(cmbAssinaturasCargo, dicCargo.ToList, "Value", "Key")

        Dim assinaturas = DL54_ConfigService.AssinaturasGet(_anoLetivo)
        txtAssinaturasNome.Text = assinaturas.Nome
        ' A blank stored role selects the "0" entry.
        If Not String.IsNullOrWhiteSpace(assinaturas.Cargo) Then
            cmbAssinaturasCargo.SelectedValue = assinaturas.Cargo
        Else
            cmbAssinaturasCargo.SelectedValue = "0"
        End If

        AddHandler cmbAssinaturasCargo.SelectedIndexChanged, AddressOf cmbAssinaturasCargo_SelectedIndexChanged
    End Sub
    Private Sub DL54_MenuEMAEI_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not Me.DesignMode Then
            dirtyWarningAssinaturas.SetWarningCostumeTemplate("AlertGravarGrande")
            dirtyWarningAssinaturas.SetWarningControl(btnSaveAssinaturas, True)
        End If
    End Sub
    Private Sub btnSaveAssinaturas_Click(sender As Object, e As EventArgs) Handles btnSaveAssinaturas.Click
        ' A null selection counts as an empty role.
        Dim cargo = If(cmbAssinaturasCargo.SelectedValue Is Nothing, "", cmbAssinaturasCargo.SelectedValue.ToString)
        Dim nome = txtAssinaturasNome.Text
        If cargo = "0" Then
            cargo = ""
        End If

        ' Name and role must both be filled or both be empty. For example, name "X" with role "0"
        ' fails with "Não selecionou o cargo". Both empty passes and saves blank values.
        If Not String.IsNullOrWhiteSpace(cargo) OrElse Not String.IsNullOrWhiteSpace(nome) Then 'qualquer um preenchido é necessário os dois
            Dim dicValidate As New Dictionary(Of String, Boolean)
            If String.IsNullOrWhiteSpace(cargo) Then dicValidate.Item("Não selecionou o cargo") = True
            If String.IsNullOrWhiteSpace(nome) Then dicValidate.Item("Não preencheu o nome") = True

            If EnsinoBasico.Utils.BadDataOn(dicValidate) Then
                ' Keeps the form dirty so the unsaved warning stays on after a failed check.
                dirtyWarningAssinaturas.IsInEditMode = True
                Exit Sub
            End If
        End If

        Dim assinaturas As New DL54_Assinaturas With {
            .Cargo = cargo,
            .Nome = txtAssinaturasNome.Text
        }

        DL54_ConfigService.AssinaturasSave(_anoLetivo, assinaturas, _user, _ip)
        MyMsg.W("Assinaturas gravadas com sucessso")

    End Sub
    Private Sub cmbAssinaturasCargo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAssinaturasCargo.SelectedIndexChanged
        If cmbAssinaturasCargo.SkipSelectedValueChanged(Of String)(False) Then Exit Sub
        ' Picking no role clears the name, so a name is never left without a role.
        If cmbAssinaturasCargo.SelectedValue Is Nothing OrElse cmbAssinaturasCargo.SelectedValue.ToString = "0" Then
            txtAssinaturasNome.Text = ""
        End If
    End Sub


End Class
