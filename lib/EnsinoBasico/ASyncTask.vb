Imports System.Runtime.ExceptionServices
Imports System.Threading.Tasks
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' Runs work in the background and then a callback on the screen's thread: a timer on that
    ''' thread checks every intervalo milliseconds whether the work has ended. The thread needs a
    ''' message loop, as every screen has.
    ''' </summary>
    Public Class ASyncTask

        Private ReadOnly _intervalo As Integer

        Public Sub New(intervalo As Integer)
            _intervalo = intervalo
        End Sub

        ''' <summary>Starts trabalho in the background; aoTerminar runs on this thread once it has ended (an error of trabalho is thrown there instead).</summary>
        Public Sub Run(trabalho As Action, aoTerminar As Action)
            Dim tarefa = Task.Run(trabalho)
            Dim relogio As New SWF.Timer With {.Interval = Math.Max(_intervalo, 1)}
            AddHandler relogio.Tick, Sub()
                                         If Not tarefa.IsCompleted Then Return
                                         relogio.Stop()
                                         relogio.Dispose()
                                         If tarefa.IsFaulted Then ExceptionDispatchInfo.Capture(tarefa.Exception.InnerException).Throw()
                                         If aoTerminar IsNot Nothing Then aoTerminar()
                                     End Sub
            relogio.Start()
        End Sub

    End Class

End Namespace
