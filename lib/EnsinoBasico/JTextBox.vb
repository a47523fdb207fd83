Imports Gizmox.WebGUI.Forms
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' A window to read or edit a long text (<see cref="Caixa"/>): "OK" closes it and hands the
    ''' text to the callback; "Cancelar" closes it.
    ''' </summary>
    Public Class JTextBox
        Inherits MyMsgForm

        Public Sub New()
            ClientSize = New Size(520, 340)
            FormBorderStyle = SWF.FormBorderStyle.Sizable
            Caixa = New TextBox With {.Multiline = True, .ScrollBars = SWF.ScrollBars.Vertical, .AcceptsReturn = True, .Dock = SWF.DockStyle.Fill}
            Controls.Add(Caixa)
            Caixa.BringToFront()
        End Sub

        ''' <summary>The text box.</summary>
        Public ReadOnly Property Caixa As TextBox

        ''' <summary>Shows the text under the title; aoConfirmar gets the text after "OK". When not editavel, the text is read-only and there is only "OK".</summary>
        Public Sub Populate(titulo As String, texto As String, aoConfirmar As Action(Of String), editavel As Boolean)
            Preparar(titulo, "")
            Caixa.Text = texto
            Caixa.ReadOnly = Not editavel
            AdicionarResposta(MyMsg.RespostaOK, Function()
                                                    Dim t = Caixa.Text
                                                    If Not editavel OrElse aoConfirmar Is Nothing Then Return Nothing
                                                    Return Sub() aoConfirmar(t)
                                                End Function)
            If editavel Then AdicionarResposta("Cancelar", Function() Nothing)
        End Sub

    End Class

End Namespace
