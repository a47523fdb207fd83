Imports System.Runtime.CompilerServices

Namespace InovarMais.Core.Extensions

    Public Module DictionaryExtensions

        ''' <summary>The value of the key, or valorPorOmissao when the key is missing.</summary>
        <Extension>
        Public Function [Try](Of TKey, TValue)(dicionario As IDictionary(Of TKey, TValue), chave As TKey, valorPorOmissao As TValue) As TValue
            Dim valor As TValue = Nothing
            If dicionario.TryGetValue(chave, valor) Then Return valor
            Return valorPorOmissao
        End Function

        ''' <summary>
        ''' Adds the entries of origem to destino, in place. A key destino already has keeps its
        ''' value unless substituir is True.
        ''' </summary>
        <Extension>
        Public Sub Merge(Of TKey, TValue)(destino As IDictionary(Of TKey, TValue), origem As IDictionary(Of TKey, TValue), Optional substituir As Boolean = False)
            For Each par In origem
                If substituir OrElse Not destino.ContainsKey(par.Key) Then destino(par.Key) = par.Value
            Next
        End Sub

    End Module

End Namespace
