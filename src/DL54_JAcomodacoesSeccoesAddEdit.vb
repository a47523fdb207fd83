' Edits the description of one section (DL54_Categoria) in a dialog, either for a new section or
' an existing one. Populate must run before the form is shown, because it sets the view-model and
' the category that Save later uses. While the text box is filled, dirty warnings are switched
' off, so loading the existing description is not treated as a user change. Save sends the
' category and the typed text to the shared view-model, and the dialog closes only when the result
' is valid.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Web

Public Class DL54_JAcomodacoesSeccoesAddEdit
    Inherits FormBase

    Private dirtyWarning As EnsinoBasico.WarningOnDirty = New EnsinoBasico.WarningOnDirty

    Private _categ As DL54_Categoria

    Private _vm As DL54AcomodacoesSeccoesConfigVM

    Private _isNew As Boolean

    ''' <summary>
    ''' m defaults to Nothing, which puts the dialog in add mode.
    ''' </summary>
    Public Sub Populate(ByVal vm As DL54AcomodacoesSeccoesConfigVM, Optional ByVal m As DL54_Categoria = Nothing)
        Init(vm, m)
    End Sub
    Private Sub Init(ByVal vm As DL54AcomodacoesSeccoesConfigVM, ByVal m As DL54_Categoria)
        dirtyWarning.SetWarningsToEnableTo(False)
        dirtyWarning.SetOriginalWarningControlTemplate()
        If m Is Nothing Then
            ' A new category takes the school year and measure from the view-model.
            m = New DL54_Categoria(vm.AnoLetivo, vm.IdMedida)
            Me.Text = "Adicionar secção"
            _isNew = True
        Else
            Me.Text = "Editar secção"
            _isNew = False
        End If
        _vm = vm
        _categ = m
        txtDescricao.Text = m.Descricao
        ' This overrides the flag set above: any category whose Id is 0 or below counts as new,
        ' even one passed in for editing.
        _isNew = _categ.Id <= 0
        dirtyWarning.SetWarningsToEnableTo(True)
    End Sub
    Private Sub Save()
        Dim r = _vm.Save(_categ, txtDescricao.Text)
        ' When the result is invalid, its message is shown and the dialog stays open with the
        ' user's text.
        If Not r.IsValid Then
            MyMsg.W(r.Message)
        Else
            CloseAndDispose()
        End If
    End Sub
    ''' <summary>
    ''' The form is closed before it is disposed.
    ''' </summary>
    Private Sub CloseAndDispose()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Save()
    End Sub

    Private Sub DL54_JAcomodacoesSeccoesAddEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not Me.DesignMode Then
            ' Dirty-warning setup is skipped in the designer, and the save button is registered as
            ' the warning control.
            dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
            dirtyWarning.SetWarningControl(Me.btnSave, True)
            dirtyWarning.SetControlsToHandlerWhenDirty(New Control() {Me})
        End If
    End Sub
End Class
