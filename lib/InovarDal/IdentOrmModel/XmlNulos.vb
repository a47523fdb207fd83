Imports System.Globalization

Namespace InovarDal.IdentOrmModel

    ''' <summary>
    ''' Optional values of the data file: XML attributes cannot hold a Nullable, so an entity keeps
    ''' it in an ignored property and writes it through a text attribute that is left out when empty.
    ''' </summary>
    Friend Module XmlNulos

        Function DataParaTexto(d As Date?) As String
            Return If(d.HasValue, d.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), Nothing)
        End Function

        Function TextoParaData(s As String) As Date?
            If String.IsNullOrEmpty(s) Then Return Nothing
            Return Date.ParseExact(s, "yyyy-MM-dd", CultureInfo.InvariantCulture)
        End Function

        Function BooleanParaTexto(b As Boolean?) As String
            Return If(b.HasValue, If(b.Value, "true", "false"), Nothing)
        End Function

        Function TextoParaBoolean(s As String) As Boolean?
            If String.IsNullOrEmpty(s) Then Return Nothing
            Return s = "true"
        End Function

    End Module

End Namespace
