Imports InovarMais.Core.Web.Style
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' Tracks unsaved edits of a screen. The watched controls and everything inside them are
    ''' hooked: a change of a text box, check box, radio button, combo box, date picker or grid cell sets
    ''' <see cref="IsInEditMode"/> while warnings are enabled (changes made while they are off,
    ''' such as filling the screen, do not count). While in edit mode the warning control (the
    ''' save button) shows the warning template.
    ''' </summary>
    Public Class WarningOnDirty

        Private ReadOnly _vigiados As New HashSet(Of SWF.Control)
        Private _ativo As Boolean
        Private _isInEditMode As Boolean
        Private _templateAviso As String
        Private _controloAviso As Object
        Private _templateOriginal As String
        Private _acaoExterna As Action

        ''' <summary>
        ''' True while there are unsaved edits. Setting it shows (True) or removes (False) the
        ''' warning template on the warning control and runs the external action.
        ''' </summary>
        Public Property IsInEditMode As Boolean
            Get
                Return _isInEditMode
            End Get
            Set(value As Boolean)
                _isInEditMode = value
                If value Then
                    If _controloAviso IsNot Nothing AndAlso _templateAviso IsNot Nothing Then Styler.SetCustomTemplate(_controloAviso, _templateAviso)
                Else
                    SetOriginalWarningControlTemplate()
                End If
                If _acaoExterna IsNot Nothing Then _acaoExterna()
            End Set
        End Property

        ''' <summary>Switches tracking of the watched controls on or off.</summary>
        Public Sub SetWarningsToEnableTo(ativo As Boolean)
            _ativo = ativo
        End Sub

        ''' <summary>Gives the warning control back its own template.</summary>
        Public Sub SetOriginalWarningControlTemplate()
            If _controloAviso IsNot Nothing Then Styler.SetCustomTemplate(_controloAviso, _templateOriginal)
        End Sub

        ''' <summary>The template the warning control shows while in edit mode.</summary>
        Public Sub SetWarningCostumeTemplate(template As String)
            _templateAviso = template
        End Sub

        ''' <summary>
        ''' The control (the save button) whose look changes while in edit mode. doDialogo is True
        ''' for a dialog's own save button and False for a panel inside another screen; both are
        ''' marked the same way here.
        ''' </summary>
        Public Sub SetWarningControl(controlo As Gizmox.WebGUI.Forms.Control, doDialogo As Boolean)
            _controloAviso = controlo
            _templateOriginal = Styler.GetCustomTemplate(controlo)
            If _isInEditMode AndAlso _templateAviso IsNot Nothing Then Styler.SetCustomTemplate(controlo, _templateAviso)
        End Sub

        ''' <summary>Watches these controls and everything inside them, instead of the ones watched so far.</summary>
        Public Sub SetControlsToHandlerWhenDirty(ParamArray controlos() As Gizmox.WebGUI.Forms.Control)
            For Each c In _vigiados.ToList()
                Desligar(c)
            Next
            AddControlsToHandlerWhenDirty(controlos)
        End Sub

        ''' <summary>Watches these controls and everything inside them, besides the ones watched so far.</summary>
        Public Sub AddControlsToHandlerWhenDirty(ParamArray controlos() As Gizmox.WebGUI.Forms.Control)
            For Each c In controlos
                Ligar(TryCast(c, SWF.Control))
            Next
        End Sub

        ''' <summary>Stops watching the control and everything inside it.</summary>
        Public Sub RemoveControlToHandlerWhenDirty(controlo As Gizmox.WebGUI.Forms.Control)
            Dim c = TryCast(controlo, SWF.Control)
            If c Is Nothing Then Return
            Desligar(c)
            For Each filho In Descendentes(c)
                Desligar(filho)
            Next
        End Sub

        ''' <summary>The action run whenever IsInEditMode is set.</summary>
        Public Sub SetExternalActionToDirtyChanged(acao As Action)
            _acaoExterna = acao
        End Sub

        Private Sub Ligar(raiz As SWF.Control)
            If raiz Is Nothing Then Return
            For Each c In {raiz}.Concat(Descendentes(raiz))
                If _vigiados.Contains(c) Then Continue For
                If TypeOf c Is SWF.TextBoxBase Then
                    AddHandler c.TextChanged, AddressOf AoMudar
                ElseIf TypeOf c Is SWF.CheckBox Then
                    AddHandler DirectCast(c, SWF.CheckBox).CheckedChanged, AddressOf AoMudar
                ElseIf TypeOf c Is SWF.RadioButton Then
                    AddHandler DirectCast(c, SWF.RadioButton).CheckedChanged, AddressOf AoMudar
                ElseIf TypeOf c Is SWF.ComboBox Then
                    AddHandler DirectCast(c, SWF.ComboBox).SelectedIndexChanged, AddressOf AoMudar
                ElseIf TypeOf c Is SWF.DateTimePicker Then
                    AddHandler DirectCast(c, SWF.DateTimePicker).ValueChanged, AddressOf AoMudar
                ElseIf TypeOf c Is SWF.DataGridView Then
                    AddHandler DirectCast(c, SWF.DataGridView).CellValueChanged, AddressOf AoMudarCelula
                Else
                    Continue For
                End If
                _vigiados.Add(c)
            Next
        End Sub

        Private Sub Desligar(c As SWF.Control)
            If Not _vigiados.Remove(c) Then Return
            If TypeOf c Is SWF.TextBoxBase Then
                RemoveHandler c.TextChanged, AddressOf AoMudar
            ElseIf TypeOf c Is SWF.CheckBox Then
                RemoveHandler DirectCast(c, SWF.CheckBox).CheckedChanged, AddressOf AoMudar
            ElseIf TypeOf c Is SWF.RadioButton Then
                RemoveHandler DirectCast(c, SWF.RadioButton).CheckedChanged, AddressOf AoMudar
            ElseIf TypeOf c Is SWF.ComboBox Then
                RemoveHandler DirectCast(c, SWF.ComboBox).SelectedIndexChanged, AddressOf AoMudar
            ElseIf TypeOf c Is SWF.DateTimePicker Then
                RemoveHandler DirectCast(c, SWF.DateTimePicker).ValueChanged, AddressOf AoMudar
            ElseIf TypeOf c Is SWF.DataGridView Then
                RemoveHandler DirectCast(c, SWF.DataGridView).CellValueChanged, AddressOf AoMudarCelula
            End If
        End Sub

        Private Sub AoMudar(sender As Object, e As EventArgs)
            If _ativo Then IsInEditMode = True
        End Sub

        Private Sub AoMudarCelula(sender As Object, e As SWF.DataGridViewCellEventArgs)
            If _ativo Then IsInEditMode = True
        End Sub

    End Class

End Namespace
