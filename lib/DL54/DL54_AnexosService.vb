Imports System.IO
Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>
    ''' The files attached to a record, named by its table and id. Each file is copied into a folder
    ''' beside the data file (named after it, "dados.anexos" for "dados.xml") and recorded in the
    ''' data file.
    ''' </summary>
    Public Class DL54_AnexosService

        ''' <summary>The record's attachments.</summary>
        Public Shared Function GetListAnexos(tableName As String, id As Integer) As List(Of DL54_Anexos)
            Return Store.Dados.AnexosDL54.Where(Function(x) x.Tabela = tableName AndAlso x.IdRegisto = id).
                Select(Function(x) New DL54_Anexos With {.Id = x.Id, .Filename = x.Filename, .date_created = x.DataCriacao, .Available = x.Disponivel}).ToList
        End Function

        ''' <summary>
        ''' Deletes the attachment and its stored file. False, with nothing deleted, when the
        ''' attachment no longer exists or its file cannot be deleted.
        ''' </summary>
        Public Shared Function CanDelete(anexo As DL54_Anexos, user As String, ip As String) As Boolean
            Dim d = Store.Dados
            Dim a = d.AnexosDL54.FirstOrDefault(Function(x) x.Id = anexo.Id)
            If a Is Nothing Then Return False
            Dim ficheiro = Path.Combine(PastaDados(), a.Caminho)
            Try
                If File.Exists(ficheiro) Then File.Delete(ficheiro)
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
            d.AnexosDL54.Remove(a)
            Store.Save()
            Return True
        End Function

        ''' <summary>Copies the file into the attachments folder and records it as an attachment of the record (not on the site).</summary>
        Friend Shared Sub AddAnexo(tableName As String, id As Integer, ficheiro As String, user As String)
            Dim d = Store.Dados
            Dim a As New AnexoDL54 With {.Id = Store.NextId(d.AnexosDL54, Function(x) x.Id), .Tabela = tableName, .IdRegisto = id,
                .Filename = Path.GetFileName(ficheiro), .DataCriacao = Now, .User = user}
            Dim pasta = Path.GetFileNameWithoutExtension(Store.Caminho) & ".anexos"
            a.Caminho = Path.Combine(pasta, a.Id & "_" & a.Filename)
            Directory.CreateDirectory(Path.Combine(PastaDados(), pasta))
            File.Copy(ficheiro, Path.Combine(PastaDados(), a.Caminho))
            d.AnexosDL54.Add(a)
            Store.Save()
        End Sub

        Private Shared Function PastaDados() As String
            Return Path.GetDirectoryName(Path.GetFullPath(Store.Caminho))
        End Function

    End Class

End Namespace
