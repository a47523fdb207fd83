Imports InovarDal

Namespace InovarServices.GLOBAL_

    Public Class AnoLetivoService

        ''' <summary>The school years that have regular or professional classes, newest first:
        ''' Key = start year (2026), Value = "2026/27".</summary>
        Public Shared Function GetAnosLectivosAlunosEProfissional() As List(Of KeyValuePair(Of Integer, String))
            Dim d = Store.Dados
            Return d.AnosEscolares.Where(Function(a) d.Turmas.Any(Function(t) t.AnoLetivo = a.Id)).
                OrderByDescending(Function(a) a.Id).
                Select(Function(a) New KeyValuePair(Of Integer, String)(a.Id, a.Designacao)).ToList
        End Function

    End Class

End Namespace
