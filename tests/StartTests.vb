Imports DL54.Host

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensAndCloses()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w As MainWindow = Program.Start(data.File, "admin")
                       w.Show()
                       Assert.True(w.Visible)
                       w.Close()
                       Assert.True(w.IsDisposed)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownLoginIsRefused()
        Using data As New TestData()
            Assert.Null(Program.Start(data.File, "nobody"))
        End Using
    End Sub

End Class
