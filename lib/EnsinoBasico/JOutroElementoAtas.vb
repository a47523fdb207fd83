Imports Gizmox.WebGUI.Forms
Imports InovarServices.DALDTOs
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' Adds a person to a list of people responsible: a name typed in (livre) or a user chosen from
    ''' the users' list, with a role typed or chosen ("Função"). "Gravar" refuses an empty name or
    ''' role and what OnValidatingElemento refuses (its message is shown), otherwise closes and hands
    ''' the person to OnSave.
    ''' </summary>
    Public Class JOutroElementoAtas
        Inherits Form

        ''' <summary>The roles offered in the role box (another can be typed).</summary>
        Private Shared ReadOnly Funcoes As String() = {"Diretor de turma", "Docente", "Docente de educação especial", "Psicólogo", "Encarregado de educação"}

        Private ReadOnly txtNome As New TextBox With {.Name = "txtNome", .Location = New Point(90, 16), .Width = 300}
        Private ReadOnly cmbUtilizador As New ComboBox With {.Name = "cmbUtilizador", .Location = New Point(90, 16), .Width = 300, .DropDownStyle = SWF.ComboBoxStyle.DropDownList}
        Private ReadOnly lblFuncao As New Label With {.Location = New Point(12, 52), .AutoSize = True}
        Private ReadOnly cmbFuncao As New ComboBox With {.Name = "cmbFuncao", .Location = New Point(90, 48), .Width = 300, .DropDownStyle = SWF.ComboBoxStyle.DropDown}
        Private ReadOnly btnSave As New Button With {.Name = "btnSave", .Text = "Gravar", .Location = New Point(310, 88), .Width = 80}

        Private _livre As Boolean
        Private _textoEscolher As String

        ''' <summary>Checks the person before it is saved; a message refuses it.</summary>
        Public Property OnValidatingElemento As Func(Of DTOElemento, String)
        Public Property OnSave As Action(Of DTOElemento)

        Public Sub New()
            FormBorderStyle = SWF.FormBorderStyle.FixedDialog
            StartPosition = SWF.FormStartPosition.CenterScreen
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            ClientSize = New Size(410, 126)
            Controls.Add(New Label With {.Text = "Nome", .Location = New Point(12, 20), .AutoSize = True})
            Controls.AddRange({txtNome, cmbUtilizador, lblFuncao, cmbFuncao, btnSave})
            AddHandler btnSave.Click, AddressOf Gravar
        End Sub

        ''' <summary>
        ''' Shows the person: livre, the name is typed in, otherwise chosen among the users; and the
        ''' role, under tituloFuncao (every caller asks for it: comFuncao). textoEscolher is the text of no choice.
        ''' </summary>
        Public Sub PopulateForm(elemento As DTOElemento, livre As Boolean, comFuncao As Boolean, tituloFuncao As String, textoEscolher As String)
            _livre = livre
            _textoEscolher = textoEscolher

            txtNome.Visible = livre
            cmbUtilizador.Visible = Not livre
            txtNome.Text = elemento.NomeElemento
            Dim utilizadores = {New KeyValuePair(Of Integer, String)(0, textoEscolher)}.Concat(
                InovarDal.Store.Dados.Utilizadores.OrderBy(Function(u) u.Nome).Select(Function(u) New KeyValuePair(Of Integer, String)(u.Id, u.Nome))).ToList
            Gui.FillCombo(cmbUtilizador, utilizadores, "Value", "Key")
            cmbUtilizador.SelectedValue = If(livre, 0, elemento.FK_Utilizador)
            If cmbUtilizador.SelectedIndex < 0 Then cmbUtilizador.SelectedIndex = 0

            lblFuncao.Text = tituloFuncao
            cmbFuncao.Items.Clear()
            cmbFuncao.Items.Add(textoEscolher)
            cmbFuncao.Items.AddRange(Funcoes)
            cmbFuncao.Text = If(String.IsNullOrEmpty(elemento.NomeDisciplina), textoEscolher, elemento.NomeDisciplina)
        End Sub

        Private Sub Gravar(sender As Object, e As EventArgs)
            Dim funcao = cmbFuncao.Text.Trim
            If funcao = _textoEscolher Then funcao = ""
            Dim idUtilizador = If(_livre, 0, CInt(If(cmbUtilizador.SelectedValue, 0)))
            Dim nome = If(_livre, txtNome.Text.Trim, If(idUtilizador > 0, UserNameCache.GetUserFullName(idUtilizador), ""))
            If nome = "" OrElse funcao = "" Then
                MyMsg.W(If(_livre, "Tem de indicar o nome", "Tem de escolher um utilizador") & " e a função.")
                Return
            End If

            Dim novo As New DTOElemento(idUtilizador, nome, funcao) With {.ElementoLivre = _livre}
            Dim erro = If(OnValidatingElemento Is Nothing, "", OnValidatingElemento.Invoke(novo))
            If Not String.IsNullOrEmpty(erro) Then
                MyMsg.W(erro)
                Return
            End If
            Close()
            If OnSave IsNot Nothing Then OnSave.Invoke(novo)
        End Sub

    End Class

End Namespace
