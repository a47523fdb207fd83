' Form that fills its ctr control with a sequence of DL54_Log entries, first passing it the Excel
' file name and a fixed "Disciplina" group column header.
Imports DL54

Public Class DL54_JLogViewer

    Friend Sub Populate(logs As IEnumerable(Of DL54.DL54_Log), Optional showColumnTipo As Boolean = False, Optional showColumnGrupo As Boolean = False, Optional nomeFicheiroExcel As String = "")

        ctr.NomeFicheiroExcel = nomeFicheiroExcel
        ctr.ColumnGrupoHeaderText = "Disciplina"
        ctr.Populate(logs, showColumnTipo, showColumnGrupo)

    End Sub

    Private Sub DL54_JLogViewer_FormClosed(sender As Object, e As Gizmox.WebGUI.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' On closing, the ctr control is disposed first, then the form itself.
        ctr.Dispose()
        Dispose()
    End Sub

End Class
