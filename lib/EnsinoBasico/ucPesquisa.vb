Imports Gizmox.WebGUI.Forms
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' A search box: a text box that shows a hint while empty, and a "Pesquisar" button. Enter in
    ''' the box or a click on the button calls <see cref="OnSearch"/> with the text.
    ''' </summary>
    Public Class ucPesquisa
        Inherits UserControl

        Private ReadOnly _txt As New TextBox With {.Dock = SWF.DockStyle.Fill}
        Private ReadOnly _lblDica As New Label With {.AutoSize = False, .ForeColor = Color.Gray, .BackColor = SystemColors.Window}
        Private ReadOnly _btn As New Button With {.Text = "Pesquisar", .Dock = SWF.DockStyle.Right, .Width = 75}

        Public Sub New()
            Size = New Size(268, 25)
            Controls.Add(_txt)
            Controls.Add(_btn)
            _txt.Controls.Add(_lblDica)
            _lblDica.Location = New Point(1, 1)
            AddHandler _txt.Resize, Sub() _lblDica.Size = New Size(_txt.ClientSize.Width - 2, _txt.ClientSize.Height - 2)
            AddHandler _txt.TextChanged, Sub() MostrarDica()
            AddHandler _txt.GotFocus, Sub() MostrarDica()
            AddHandler _txt.LostFocus, Sub() MostrarDica()
            AddHandler _lblDica.Click, Sub() _txt.Focus()
            AddHandler _txt.KeyDown, AddressOf AoTeclar
            AddHandler _btn.Click, Sub() Pesquisar()
        End Sub

        Public Property AllowDrag As Boolean

        ''' <summary>Called with the text when the user searches.</summary>
        Public Property OnSearch As Action(Of String)

        ''' <summary>The text typed.</summary>
        Public ReadOnly Property SearchText As String
            Get
                Return _txt.Text
            End Get
        End Property

        ''' <summary>Sets the hint shown in the empty box and what searching calls.</summary>
        Public Sub Populate(dica As String, aoPesquisar As Action(Of String))
            _lblDica.Text = dica
            OnSearch = aoPesquisar
            MostrarDica()
        End Sub

        Private Sub MostrarDica()
            _lblDica.Visible = _txt.TextLength = 0 AndAlso Not _txt.Focused
        End Sub

        Private Sub AoTeclar(sender As Object, e As SWF.KeyEventArgs)
            If e.KeyCode = SWF.Keys.Enter Then
                e.SuppressKeyPress = True
                Pesquisar()
            End If
        End Sub

        Private Sub Pesquisar()
            If OnSearch IsNot Nothing Then OnSearch.Invoke(SearchText)
        End Sub

    End Class

End Namespace
