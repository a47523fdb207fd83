Imports Gizmox.WebGUI.Forms
Imports InovarDal
Imports InovarServices.DALDTOs
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' Picks a class of the session's school year (regular and professional) from a list; the
    ''' first entry, "(nenhuma)", clears the choice.
    ''' </summary>
    Public Class SeleccionarTurma
        Inherits UserControl

        Private ReadOnly _lst As New SWF.ListBox With {.DisplayMember = "Nome"}

        Public Sub New()
            _lst.Dock = SWF.DockStyle.Fill
            _lst.IntegralHeight = False
            Controls.Add(_lst)
        End Sub

        Private _aoEscolher As Action(Of DTOTurmas)

        ''' <summary>Lists the classes; aoEscolher gets the class chosen, or Nothing when the choice is cleared.</summary>
        Public Sub PopulateForm(aoEscolher As Action(Of DTOTurmas))
            RemoveHandler _lst.SelectedIndexChanged, AddressOf AoMudar
            _aoEscolher = aoEscolher
            Dim ano = SessionHelper.GetFromSession().AnoLectivo.Inteiro
            Dim turmas = Store.Dados.Turmas.Where(Function(t) t.AnoLetivo = ano).
                OrderBy(Function(t) t.App).ThenBy(Function(t) t.IdAnoCurricular).ThenBy(Function(t) t.Nome).
                Select(Function(t) InovarServices.NomesTurmas.DTOTurma(t, True)).ToList()
            _lst.Items.Clear()
            _lst.Items.Add(New DTOTurmas With {.Nome = "(nenhuma)"})
            For Each t In turmas
                _lst.Items.Add(t)
            Next
            AddHandler _lst.SelectedIndexChanged, AddressOf AoMudar
        End Sub

        ''' <summary>The class chosen, or Nothing.</summary>
        Public Property TurmaSelecionada As DTOTurmas
            Get
                If _lst.SelectedIndex <= 0 Then Return Nothing
                Return DirectCast(_lst.SelectedItem, DTOTurmas)
            End Get
            Set(value As DTOTurmas)
                If value Is Nothing Then
                    _lst.SelectedIndex = 0
                Else
                    _lst.SelectedItem = value
                End If
            End Set
        End Property

        Private Sub AoMudar(sender As Object, e As EventArgs)
            If _aoEscolher IsNot Nothing Then _aoEscolher(TurmaSelecionada)
        End Sub

    End Class

End Namespace
