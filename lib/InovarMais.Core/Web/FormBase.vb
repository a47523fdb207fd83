Imports InovarMais.Core.Bus

Namespace InovarMais.Core.Web

    ''' <summary>Base of the application's windows.</summary>
    Public Class FormBase
        Inherits Gizmox.WebGUI.Forms.Form

        ''' <summary>
        ''' The session id is held in a shared property on WebSession, so every window and screen
        ''' sees the same value.
        ''' </summary>
        Public ReadOnly Property SessionId As String
            Get
                Return WebSession.Id
            End Get
        End Property

        ''' <summary>
        ''' This is the one shared bus of WebSession, the same instance that UserControlBase screens
        ''' get.
        ''' </summary>
        Public ReadOnly Property Bus As MessageBus
            Get
                Return WebSession.Bus
            End Get
        End Property
    End Class

End Namespace
