Namespace InovarMais.Core

    ''' <summary>How alike two texts are.</summary>
    Public NotInheritable Class TextSimilarity

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The similarity of the two texts from their Levenshtein distance, normalised to [0, 1]:
        ''' 1 - distance / length of the longer text. 1 means equal (also for two empty texts),
        ''' 0 means nothing in common.
        ''' </summary>
        Public Shared Function LevenshteinDistance(a As String, b As String) As Double
            a = If(a, "")
            b = If(b, "")
            Dim maior = Math.Max(a.Length, b.Length)
            If maior = 0 Then Return 1
            Return 1 - Distancia(a, b) / maior
        End Function

        ''' <summary>The number of single-character insertions, deletions or substitutions that turn a into b.</summary>
        Private Shared Function Distancia(a As String, b As String) As Integer
            Dim anterior(b.Length) As Integer
            Dim atual(b.Length) As Integer
            For j = 0 To b.Length
                anterior(j) = j
            Next
            For i = 1 To a.Length
                atual(0) = i
                For j = 1 To b.Length
                    Dim custo = If(a(i - 1) = b(j - 1), 0, 1)
                    atual(j) = Math.Min(Math.Min(atual(j - 1) + 1, anterior(j) + 1), anterior(j - 1) + custo)
                Next
                Dim t = anterior
                anterior = atual
                atual = t
            Next
            Return anterior(b.Length)
        End Function

    End Class

End Namespace
