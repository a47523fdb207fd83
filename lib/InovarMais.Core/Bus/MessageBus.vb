Namespace InovarMais.Core.Bus

    ''' <summary>A message sent on the bus; <see cref="Source"/> is the session that sent it.</summary>
    Public MustInherit Class MessageBase
        Protected Sub New(source As String)
            Me.Source = source
        End Sub

        Public ReadOnly Property Source As String
    End Class

    ''' <summary>Receives the messages of type T sent by the session named by <see cref="Identity"/>.</summary>
    Public Interface IHandle(Of T As MessageBase)
        ReadOnly Property Identity As String
        Sub React(message As T)
    End Interface

    ''' <summary>
    ''' In-process publish/subscribe. Publish calls React at once on the handlers of that message type
    ''' whose Identity is the message's source. Handlers are never unregistered, so they are held
    ''' weakly and disposed controls are dropped.
    ''' </summary>
    Public Class MessageBus
        Private ReadOnly _handlers As New Dictionary(Of Type, List(Of WeakReference))

        Public Sub Register(Of T As MessageBase)(handler As IHandle(Of T))
            Dim list As List(Of WeakReference) = Nothing
            If Not _handlers.TryGetValue(GetType(T), list) Then
                list = New List(Of WeakReference)
                _handlers(GetType(T)) = list
            End If
            list.Add(New WeakReference(handler))
        End Sub

        Public Sub Publish(Of T As MessageBase)(message As T)
            Dim list As List(Of WeakReference) = Nothing
            If Not _handlers.TryGetValue(GetType(T), list) Then Return
            list.RemoveAll(Function(w) IsGone(w.Target))
            For Each w In list.ToArray()
                Dim handler = TryCast(w.Target, IHandle(Of T))
                If handler IsNot Nothing AndAlso Not IsGone(handler) AndAlso handler.Identity = message.Source Then
                    handler.React(message)
                End If
            Next
        End Sub

        Private Shared Function IsGone(target As Object) As Boolean
            Dim ctl = TryCast(target, System.Windows.Forms.Control)
            Return target Is Nothing OrElse (ctl IsNot Nothing AndAlso ctl.IsDisposed)
        End Function
    End Class

End Namespace
