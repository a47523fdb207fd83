Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports SWF = System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one UI thread with a message loop, as the program does, and finds and answers
''' the forms the screens open.
''' </summary>
Public Module Ui
    Private _invoker As SWF.Control

    Public Sub Run(action As Action)
        If _invoker Is Nothing Then Start()
        Dim err As Exception = Nothing
        _invoker.Invoke(New Action(Sub()
                                       Try
                                           action()
                                       Catch ex As Exception
                                           err = ex
                                       Finally
                                           CloseAll()
                                       End Try
                                   End Sub))
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Private Sub Start()
        Dim ready As New ManualResetEventSlim()
        Dim t As New Thread(Sub()
                                _invoker = New SWF.Control()
                                _invoker.CreateControl()
                                Dim h = _invoker.Handle
                                ready.Set()
                                SWF.Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.Wait()
    End Sub

    ''' <summary>Lets the message loop run until nothing is pending.</summary>
    Public Sub Pump()
        For i = 1 To 5
            SWF.Application.DoEvents()
        Next
    End Sub

    Public Sub CloseAll()
        For Each f In SWF.Application.OpenForms.Cast(Of SWF.Form).Reverse().ToList()
            f.Close()
            f.Dispose()
        Next
    End Sub

    ''' <summary>The last open form of the type.</summary>
    Public Function Opened(Of T As SWF.Form)() As T
        Pump()
        Return SWF.Application.OpenForms.OfType(Of T).LastOrDefault()
    End Function

End Module

''' <summary>A temporary copy of the seed data file, deleted afterwards.</summary>
Public Class TestData
    Implements IDisposable

    Public ReadOnly File As String = Path.Combine(Path.GetTempPath(), "dl54-" & Guid.NewGuid().ToString("N") & ".xml")

    Public Sub New()
        IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "dados.xml"), File)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(File)
    End Sub
End Class
