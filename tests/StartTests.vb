''' <summary>
''' Starts the program on a fresh copy of the seed data with three logins: an admin gets a window
''' that shows with the class combo hidden and is disposed on close, a teacher sees his name, the
''' school year, his two classes and Português, and an unknown login gets no window at all.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensAndCloses()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w As MainWindow = Program.Start(data.File, "admin")
                       w.Show()
                       Assert.True(w.Visible)
                       Assert.False(w.CmbTurma.Visible)
                       w.Close()
                       ' Close on a form opened with Show, not ShowDialog, also disposes it, so
                       ' the window cannot be reused after this.
                       Assert.True(w.IsDisposed)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub TeacherSignsInWithHisClassesAndDisciplines()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim w As MainWindow = Program.Start(data.File, "dt")
                       w.Show()
                       Assert.Contains("João Pedro Ferreira", w.LblUser.Text)
                       Assert.Contains("2026/27", w.LblUser.Text)
                       ' The combo holds the class objects themselves, so the names are read
                       ' through the cast rather than from the display text.
                       Assert.Equal({"8.º A", "8.º B"}, w.CmbTurma.Items.Cast(Of InovarServices.DALDTOs.DTOTurmas).Select(Function(t) t.Nome))
                       Assert.Equal("Português", w.Disciplina.Nome)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownLoginIsRefused()
        Using data As New TestData()
            ' No window is expected here, so Start is called directly instead of inside Ui.Run.
            Assert.Null(Program.Start(data.File, "nobody"))
        End Using
    End Sub

End Class
