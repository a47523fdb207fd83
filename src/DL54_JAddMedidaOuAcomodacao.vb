' Drives a dialog that creates or edits one DL54_Medida record, either as a "medida" or, when the
' acomodação flag is set, as a "sub-medida" grouped into sections under a parent. Populate must be
' called first. It stores the mode, user and caller IP, fills the description, checkbox and
' category combo, and checks whether an existing record is already in use. On save, CanSave
' validates the input, the controls are copied back into the record, new records get an order, and
' the save goes to the acomodações or medidas service depending on the mode. The saved record is
' passed to the optional callback before the dialog closes and disposes itself.
Imports InovarMais.Core.Web.Extensions.UI
Imports EnsinoBasico.MessageForms
Imports InovarServices.GLOBAL_
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports Relatorios.Alunos
Imports EnsinoBasico
Imports DL54

Public Class DL54_JAddMedidaOuAcomodacao

#Region "Props"

    ''' <summary>
    ''' Tracks unsaved edits. It is configured in Load and switched off while Init fills the
    ''' controls.
    ''' </summary>
    Private dirtyWarning As New WarningOnDirty
    ''' <summary>
    ''' The record being created or edited. After saving, it is replaced by the instance the service
    ''' returns.
    ''' </summary>
    Private _acomodacao As DL54_Medida
    ''' <summary>
    ''' Categories shown in the combo. GetSeccao resolves the selected value against this list, so
    ''' the list must be loaded before any lookup.
    ''' </summary>
    Private _categorias As List(Of DL54_Categoria)
    Private _onSave As Action(Of DL54_Medida)
    ''' <summary>
    ''' Set only for existing records. When True, the category combo is locked and CanSave restricts
    ''' changes to the description.
    ''' </summary>
    Private _isEmUso As Boolean = False
    Private _user As String
    Private _ip As String
    Private _isAcomodacao As Boolean = False
#End Region

#Region "Public"

    Public Sub Populate(isAcomodacao As Boolean, anoLetivo As Integer, m As DL54_Medida, onSave As Action(Of DL54_Medida), user As String, idMedidaAcomodacao As Integer)
        Init(isAcomodacao, anoLetivo, m, onSave, user, idMedidaAcomodacao)
    End Sub


#End Region

#Region "Private"

    ''' <summary>
    ''' Order matters here. The mode flag must be set before the labels and the in-use check.
    ''' _acomodacao must be assigned before GetCategoriasByTipo, which reads its year and parent id.
    ''' Warnings stay off until the end, so filling the controls in code is not counted as a user
    ''' edit.
    ''' </summary>
    Private Sub Init(isAcomodacao As Boolean, anoLetivo As Integer, m As DL54_Medida, onSave As Action(Of DL54_Medida), user As String, idMedidaAcomodacao As Integer)
        dirtyWarning.SetWarningsToEnableTo(False)
        dirtyWarning.SetOriginalWarningControlTemplate()
        _isAcomodacao = isAcomodacao
        _user = user
        _ip = Me.GetCallerIP()

        pnlInfo.Visible = False
        lblCategoria.Text = Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(GetNomeSeccaoCategoria(False))
        lblAviso.Text = ""


        ' A missing record means add mode. A new record is built from the year and parent id, and
        ' the in-use check is skipped.
        If m Is Nothing Then
            m = New DL54_Medida(anoLetivo, idMedidaAcomodacao)
            Me.Text = "Adicionar " + GetNomeMedidaAcomodacao()
        Else
            Me.Text = "Editar " + GetNomeMedidaAcomodacao()
            _isEmUso = IsEmUsoByTipo(m.Id)
            cmbCategorias.Enabled = Not _isEmUso

            If _isEmUso Then
                pnlInfo.Visible = True
                lblAviso.Text = GetTextoInfoEmUso()
            End If
        End If

        _onSave = onSave
        _acomodacao = m
        txtDescricao.Text = m.Descricao
        chkDisponibilizarDocente.Checked = m.DisponivelDocentes
        chkDisponibilizarDocente.Visible = isAcomodacao

        _categorias = GetCategoriasByTipo(anoLetivo)
        FillCategorias()

        ' The combo is filled before this selection is made, otherwise the id would have no
        ' matching item.
        If m.Categoria IsNot Nothing Then
            cmbCategorias.SelectedValue = m.Categoria.Id
        End If

        dirtyWarning.SetWarningsToEnableTo(True)
    End Sub

    Private Sub FillCategorias()
        Gui.FillCombo(Of DL54_Categoria)(cmbCategorias, _categorias, "Descricao", "Id")
    End Sub

    ''' <summary>
    ''' Returns True when there is nothing to compare (either text is blank) or when the normalized
    ''' texts are equal. Otherwise the value from LevenshteinDistance must be at least 0.9, and
    ''' anything lower rejects the edit.
    ''' </summary>
    Private Function ValidateEdicaoDescricao() As Boolean
        If String.IsNullOrWhiteSpace(_acomodacao.Descricao) OrElse String.IsNullOrWhiteSpace(txtDescricao.Text) Then Return True

        Dim antigaDescricao As String = NormalizeText(_acomodacao.Descricao)
        Dim novaDescricao As String = NormalizeText(txtDescricao.Text)

        If antigaDescricao = novaDescricao Then
            'sem difrencas por isso não nos preocupamos
            Return True
        End If

        Dim similaridade As Double = InovarMais.Core.TextSimilarity.LevenshteinDistance(antigaDescricao, novaDescricao)
        Return similaridade >= 0.9
    End Function

    ''' <summary>
    ''' Both sides of the comparison go through this same chain, so only differences that survive it
    ''' count.
    ''' </summary>
    Private Function NormalizeText(text As String) As String
        Return text.ToLower.StripSpaces.StripAccents.StripParticles
    End Function

    ''' <summary>
    ''' Collects every failure message and shows them together in one warning. Returns False if any
    ''' were found.
    ''' </summary>
    Private Function CanSave() As Boolean
        Dim msg As New List(Of String)
        Dim nome As String = GetNomeMedidaAcomodacao()

        If cmbCategorias.SelectedValue Is Nothing Then
            msg.Add(String.Format("Tem de escolher uma {0}.", GetNomeSeccaoCategoria(True)))
        End If

        If String.IsNullOrWhiteSpace(txtDescricao.Text) Then
            msg.Add(String.Format("Tem de definir a descrição da {0}.", nome))
        End If

        ' The duplicate lookup runs only once both required fields are present. It uses the
        ' trimmed description, the same text that Save stores.
        If Not msg.Any Then
            Dim cat As DL54_Categoria = GetSeccao()
            If cat IsNot Nothing Then
                If JaExisteRegistoByTipo(cat.Id, Trim(txtDescricao.Text)) Then
                    msg.Add(String.Format("Não é possível criar a {0} por já existir outra com a mesma descrição.", nome))
                End If
            End If
        End If

        ' The description-change rule applies only to existing records (Id above zero) that were
        ' found to be in use.
        If _acomodacao.Id > 0 AndAlso _isEmUso AndAlso Not ValidateEdicaoDescricao() Then
            msg.Add(GetTextoInfoEmUso())
        End If

        If msg.Any Then
            MyMsg.W(String.Join(Environment.NewLine, msg.ToArray))
            Return False
        Else
            Return True
        End If
    End Function

    Private Function GetTextoInfoEmUso() As String
        Return String.Format("Esta {0} já está em uso e a sua descrição não pode ser alterada de forma a perder o seu significado.", GetNomeMedidaAcomodacao())
    End Function

    Private Function GetSeccao() As DL54_Categoria
        If cmbCategorias.SelectedValue Is Nothing Then Return Nothing

        Dim util As New UtilService
        ' The selected value is converted through its string form to an integer id. Nothing is
        ' returned when nothing is selected or when the id is not in _categorias.
        Dim idCategoria As Integer = util.CInteger(CStr(cmbCategorias.SelectedValue))

        Return _categorias.FirstOrDefault(Function(x) x.Id = idCategoria)
    End Function

    Private Sub Save()
        If Not CanSave() Then Exit Sub
        _acomodacao.Descricao = Trim(txtDescricao.Text)
        _acomodacao.Categoria = GetSeccao()
        _acomodacao.DisponivelDocentes = chkDisponibilizarDocente.Checked

        ' Only new records get an order; edited records keep theirs. The category was already set
        ' from GetSeccao, so its id is available here.
        If _acomodacao.Id = 0 Then
            _acomodacao.Ordem = GetNextOrdemByTipo(_acomodacao.Categoria.Id)
        End If

        ' The returned record replaces the local one, so the callback receives the saved state.
        _acomodacao = SaveByTipo()

        If _onSave IsNot Nothing Then
            _onSave.Invoke(_acomodacao)
        End If

        CloseAndDispose()
    End Sub

    Private Function SaveByTipo() As DL54_Medida
        If _isAcomodacao Then

            'é porque o utilizador esta ocultar secção
            If _acomodacao.Categoria.Descricao = "<sem secção>" Then
                _acomodacao.Categoria.Descricao = ""
            End If

            ' Id 0 marks the placeholder that was inserted when no section with a blank
            ' description existed. It is saved first, and the category the service returns is
            ' attached to the record before the record itself is saved.
            If _acomodacao.Categoria.Id = 0 Then
                _acomodacao.Categoria.Descricao = ""
                _acomodacao.Categoria = DL54_AcomodacoesService.SaveCategoria(_acomodacao.Categoria, _user, _ip, False)
            End If

            Return DL54_AcomodacoesService.Save(_acomodacao, _user, _ip)
        Else
            Return DL54_MedidasService.Save(_acomodacao, _user, _ip)
        End If
    End Function

    Private Function GetNextOrdemByTipo(idCategoria As Integer) As Integer
        If _isAcomodacao Then
            Return DL54_AcomodacoesService.GetNextOrdem(_acomodacao.Categoria.Id)
        Else
            Return DL54_MedidasService.GetNextOrdem(_acomodacao.Categoria.Id)
        End If
    End Function

    Private Function IsEmUsoByTipo(id As Integer) As Boolean
        If _isAcomodacao Then
            Return DL54_AcomodacoesService.IsEmUso(id)
        Else
            Return DL54_MedidasService.IsEmUso(id)
        End If
    End Function

    Private Function JaExisteRegistoByTipo(idCategoria As Integer, descricao As String) As Boolean
        If _isAcomodacao Then
            Return DL54_AcomodacoesService.ExisteSubMedida(_acomodacao.AnoLetivo, _acomodacao.IdMedidaParent, idCategoria, descricao, _acomodacao.Id)
        Else
            Return DL54_MedidasService.ExisteMedida(_acomodacao.AnoLetivo, idCategoria, descricao, _acomodacao.Id)
        End If
    End Function

    Private Function GetCategoriasByTipo(anoLetivo As Integer) As List(Of DL54_Categoria)
        If _isAcomodacao Then
            ' Sections are ordered by Ordem. The section with an empty description is shown as
            ' "<sem secção>". If there is none, a placeholder with Id 0 is inserted at the top, so
            ' sections A and B with no blank one become "<sem secção>", A, B.
            Dim categorias = DL54_AcomodacoesService.LoadCategorias(anoLetivo, _acomodacao.IdMedidaParent, True).OrderBy(Function(x) x.Ordem).ToList

            Dim c As DL54_Categoria = categorias.Find(Function(x) String.IsNullOrEmpty(x.Descricao))
            If c Is Nothing Then
                categorias.Insert(0, New DL54_Categoria(0, "<sem secção>", True, True, 0, _acomodacao.AnoLetivo, _acomodacao.IdMedidaParent))
            Else
                c.Descricao = "<sem secção>"
            End If

            Return categorias
        Else
            Return DL54_Medida_Categoria.GetAll()
        End If
    End Function

    Private Function GetNomeMedidaAcomodacao() As String
        Return If(_isAcomodacao, "sub-medida", "medida")
    End Function

    Private Function GetNomeSeccaoCategoria(toLower As Boolean) As String
        Dim result = If(_isAcomodacao, "Secção", "Categoria")
        Return If(toLower, result.ToLower, result)
    End Function

    ''' <summary>
    ''' Save calls this as its last step, after the callback, so nothing touches the form once it is
    ''' disposed.
    ''' </summary>
    Private Sub CloseAndDispose()
        Me.Close()
        Me.Dispose()
    End Sub

#End Region

#Region "Events"

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' Skipped in the designer. At run time the save button becomes the warning control, and the
    ''' whole form is watched for changes.
    ''' </summary>
    Private Sub DL54_JAddMedidaOuAcomodacao_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not DesignMode Then
            dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
            dirtyWarning.SetWarningControl(btnSave, True)
            dirtyWarning.SetControlsToHandlerWhenDirty(New Gizmox.WebGUI.Forms.Control() {Me})
        End If
    End Sub


#End Region

End Class
