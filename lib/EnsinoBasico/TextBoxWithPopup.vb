Imports Gizmox.WebGUI.Forms
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' A text box with a button ("...") that opens the text in a larger window (<see cref="JTextBox"/>),
    ''' read-only when the box is. <see cref="OnTextChangedAction"/> runs when the user changes the
    ''' text, by typing in the box or in the window; setting the text from code does not run it.
    ''' </summary>
    Public Class TextBoxWithPopup
        Inherits UserControl

        Private ReadOnly _btn As New Button With {.Text = "...", .Dock = SWF.DockStyle.Right, .Width = 24, .Tag = "IgnoreByReflection"}
        Private _teclaPremida As Boolean

        Public Sub New()
            Me.New(New TextBox With {.Multiline = True, .ScrollBars = SWF.ScrollBars.Vertical}, "")
        End Sub

        Private Sub New(caixa As TextBox, titulo As String)
            Me.Caixa = caixa
            Me.Titulo = titulo
            AddHandler caixa.KeyDown, Sub() _teclaPremida = True
            AddHandler caixa.KeyUp, Sub() _teclaPremida = False
            AddHandler caixa.TextChanged, AddressOf AoMudarTexto
            AddHandler _btn.Click, AddressOf AbrirJanela
        End Sub

        ''' <summary>The text box.</summary>
        Public ReadOnly Property Caixa As TextBox

        ''' <summary>The title of the larger window.</summary>
        Public Property Titulo As String

        Public Property OnTextChangedAction As Action

        Public Overrides Property Text As String
            Get
                Return Caixa.Text
            End Get
            Set(value As String)
                Caixa.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Puts a text box of a screen inside a TextBoxWithPopup, which takes the box's place
        ''' (position, size, docking and anchoring); aoMudar runs when the user changes the text.
        ''' </summary>
        Public Shared Sub CreateWrapper(caixa As TextBox, aoMudar As Action, titulo As String)
            Dim w As New TextBoxWithPopup(caixa, titulo) With {.OnTextChangedAction = aoMudar}
            Dim pai = caixa.Parent
            w.Bounds = caixa.Bounds
            w.Dock = caixa.Dock
            w.Anchor = caixa.Anchor
            w.Margin = caixa.Margin
            If pai IsNot Nothing Then
                Dim indice = pai.Controls.GetChildIndex(caixa)
                pai.Controls.Add(w)
                pai.Controls.SetChildIndex(w, indice)
            End If
            w.Montar()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If Caixa.Parent Is Nothing Then Montar()
        End Sub

        ''' <summary>Places the box and the button inside.</summary>
        Private Sub Montar()
            Caixa.Dock = SWF.DockStyle.Fill
            Controls.Add(Caixa)
            Controls.Add(_btn)
            Caixa.BringToFront()
        End Sub

        ''' <summary>A change while a key is down is the user's typing.</summary>
        Private Sub AoMudarTexto(sender As Object, e As EventArgs)
            If _teclaPremida AndAlso OnTextChangedAction IsNot Nothing Then OnTextChangedAction.Invoke()
        End Sub

        Private Sub AbrirJanela(sender As Object, e As EventArgs)
            Dim editavel = Caixa.Enabled AndAlso Not Caixa.ReadOnly
            Dim j As New JTextBox()
            j.Populate(Titulo, Caixa.Text, Sub(t)
                                              If t = Caixa.Text Then Return
                                              Caixa.Text = t
                                              If OnTextChangedAction IsNot Nothing Then OnTextChangedAction.Invoke()
                                          End Sub, editavel)
            j.ShowDialog()
        End Sub

    End Class

End Namespace
