Imports InovarMais.Core.Web
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>Adds a file to the attachments of a record: the user picks it in an open-file dialog.</summary>
    Public NotInheritable Class UploadAnexo

        Private Sub New()
        End Sub

        ''' <summary>The folder the dialog opens in: the user's personal folder unless set otherwise.</summary>
        Public Shared Property PastaInicial As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        ''' <summary>
        ''' Asks for a file and attaches a copy of it to the record (tableName, id) for the user;
        ''' then onUploaded gets the record. Nothing happens when the dialog is cancelled.
        ''' </summary>
        Public Shared Sub ShowForm(sender As GalmelioModule, tableName As String, id As Integer, user As String, ip As String, onUploaded As Action(Of String, Integer))
            Using dlg As New SWF.OpenFileDialog With {.Title = "Adicionar anexo", .InitialDirectory = PastaInicial}
                If dlg.ShowDialog() <> SWF.DialogResult.OK Then Return
                Global.DL54.DL54_AnexosService.AddAnexo(tableName, id, dlg.FileName, user)
            End Using
            If onUploaded IsNot Nothing Then onUploaded(tableName, id)
        End Sub

    End Class

End Namespace
