Imports System.Text
Imports InovarMais.Core.Web

Namespace EnsinoBasico

    ''' <summary>
    ''' A printed document of a report button: built as a plain HTML page from the data and sent to
    ''' the user as a download (the downloads folder of the start).
    ''' </summary>
    Public Class RelatorioHtml

        Private ReadOnly _corpo As New StringBuilder
        Private ReadOnly _titulo As String

        Public Sub New(titulo As String)
            _titulo = titulo
            _corpo.Append("<h1>").Append(Html(titulo)).AppendLine("</h1>")
        End Sub

        Public Sub Seccao(titulo As String)
            _corpo.Append("<h2>").Append(Html(titulo)).AppendLine("</h2>")
        End Sub

        Public Sub Paragrafo(texto As String)
            _corpo.Append("<p>").Append(Html(texto).Replace(vbLf, "<br>")).AppendLine("</p>")
        End Sub

        ''' <summary>A labelled value ("Nome: …").</summary>
        Public Sub Campo(nome As String, valor As Object)
            _corpo.Append("<p><b>").Append(Html(nome)).Append(":</b> ").Append(Html(Convert.ToString(valor)).Replace(vbLf, "<br>")).AppendLine("</p>")
        End Sub

        Public Sub Tabela(cabecalhos As IEnumerable(Of String), linhas As IEnumerable(Of IEnumerable(Of Object)))
            _corpo.AppendLine("<table border=""1"" cellspacing=""0"" cellpadding=""4""><tr>")
            For Each c In cabecalhos
                _corpo.Append("<th>").Append(Html(c)).Append("</th>")
            Next
            _corpo.AppendLine("</tr>")
            For Each l In linhas
                _corpo.Append("<tr>")
                For Each v In l
                    _corpo.Append("<td>").Append(Html(Convert.ToString(v))).Append("</td>")
                Next
                _corpo.AppendLine("</tr>")
            Next
            _corpo.AppendLine("</table>")
        End Sub

        ''' <summary>Starts a new page (one document per process when printing many).</summary>
        Public Sub NovaPagina()
            _corpo.AppendLine("<div style=""page-break-after: always""></div>")
        End Sub

        Public Function ToHtml() As String
            Return "<!DOCTYPE html>" & vbLf & "<html><head><meta charset=""utf-8""><title>" & Html(_titulo) & "</title></head><body>" & vbLf &
                   _corpo.ToString() & "</body></html>" & vbLf
        End Function

        ''' <summary>Writes the document to the downloads folder and returns its path.</summary>
        Public Function Enviar(nomeFicheiro As String) As String
            Return FileDownloads.Save(Encoding.UTF8.GetBytes(ToHtml()), nomeFicheiro & ".html")
        End Function

        Private Shared Function Html(texto As String) As String
            Return If(texto, "").Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
        End Function

    End Class

End Namespace
