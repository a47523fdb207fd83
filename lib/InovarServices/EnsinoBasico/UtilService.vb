Imports InovarMais.Core.Shared

Namespace InovarServices.EnsinoBasico

    ''' <summary>Class names looked up in batches.</summary>
    Public Class UtilService

        ''' <summary>Regular class id → name ("8.º A" with the year, joined by separador, then sufixo).
        ''' Ids of no regular class are left out.</summary>
        Public Shared Function HashNomesTurmas(idsTurma As IEnumerable(Of Integer), comAno As Boolean, separador As String, sufixo As String) As Dictionary(Of Integer, String)
            Return NomesTurmas.GetTurmas(AppItem.EMAEI, idsTurma).ToDictionary(Function(t) t.Id, Function(t) NomesTurmas.NomeTurma(t, comAno, separador) & sufixo)
        End Function

        ''' <summary>Professional class id → name, with the course when comCurso.</summary>
        Public Shared Function HashNomesTurmasProfissional(idsTurma As IEnumerable(Of Integer), comAno As Boolean, comCurso As Boolean, separador As String, sufixo As String) As Dictionary(Of Integer, String)
            Return NomesTurmas.GetTurmas(AppItem.InovarProfi, idsTurma).ToDictionary(Function(t) t.Id, Function(t) NomesTurmas.NomeTurma(t, comAno, separador, comCurso) & sufixo)
        End Function

    End Class

End Namespace
