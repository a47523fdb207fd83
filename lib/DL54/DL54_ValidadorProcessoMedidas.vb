Imports InovarServices

Namespace DL54

    ''' <summary>
    ''' The rules a process's measures and texts must keep: the reasons are written whenever a
    ''' measure is proposed or decided; an additional measure needs the reasons why the universal
    ''' and selective ones were not enough (art. 10.º, n.º 2); and a measure of a higher level
    ''' comes with measures of the levels below it (universal, then selective, then additional).
    ''' </summary>
    Partial Public Class DL54_ValidadorProcessoMedidas

        ''' <summary>
        ''' Checks the measures ticked on the record. The labels name the texts in the messages.
        ''' With validaPrecedencias, a missing lower level is refused too: among the decided measures,
        ''' or among the proposed ones while none is decided.
        ''' </summary>
        Public Shared Function ValidateMedidas(anoLetivo As Integer, selecionadas As List(Of DL54_ProcessoMedidas),
                                               fundamentacao As String, lblFundamentacao As String,
                                               insuficiencia As String, lblInsuficiencia As String,
                                               validaPrecedencias As Boolean) As ValidationResult
            Dim erros As New List(Of String)
            Dim marcadas = selecionadas.Where(Function(x) x.Proposta OrElse x.Decidida).ToList

            If marcadas.Any AndAlso String.IsNullOrWhiteSpace(fundamentacao) Then
                erros.Add("É necessário preencher """ & lblFundamentacao & """.")
            End If
            If marcadas.Any(Function(x) x.Decidida AndAlso x.IdCategoria = DL54_Medida_Categoria.Adicionais.Id) AndAlso String.IsNullOrWhiteSpace(insuficiencia) Then
                erros.Add("É necessário preencher """ & lblInsuficiencia & """.")
            End If
            If validaPrecedencias Then
                Dim nivel = If(marcadas.Any(Function(x) x.Decidida), marcadas.Where(Function(x) x.Decidida), marcadas.Where(Function(x) x.Proposta)).ToList
                Dim emFalta = CheckMedidasSemPrecedencia(nivel)
                If emFalta.Any Then
                    Dim maisAlta = DL54_Medida_Categoria.FromID(nivel.Max(Function(x) x.IdCategoria))
                    erros.Add("Não é possível assinalar medidas " & maisAlta.DescricaoPlural.ToLower & " sem medidas de nível inferior (" &
                              String.Join(" e ", emFalta.Select(Function(x) x.DescricaoPlural.ToLower)) & ").")
                End If
            End If

            If erros.Any Then Return ValidationResult.NotValidResult(String.Join(Environment.NewLine, erros))
            Return ValidationResult.ValidResult()
        End Function

        ''' <summary>The lower levels missing under the measures given (universal before selective); empty when none is.</summary>
        Public Shared Function CheckMedidasSemPrecedencia(medidas As List(Of DL54_ProcessoMedidas)) As List(Of DL54_Medida_Categoria)
            Dim categorias = New HashSet(Of Integer)(medidas.Select(Function(x) x.IdCategoria))
            Dim res As New List(Of DL54_Medida_Categoria)
            If categorias.Contains(DL54_Medida_Categoria.Seletivas.Id) OrElse categorias.Contains(DL54_Medida_Categoria.Adicionais.Id) Then
                If Not categorias.Contains(DL54_Medida_Categoria.Universais.Id) Then res.Add(DL54_Medida_Categoria.Universais)
            End If
            If categorias.Contains(DL54_Medida_Categoria.Adicionais.Id) AndAlso Not categorias.Contains(DL54_Medida_Categoria.Seletivas.Id) Then
                res.Add(DL54_Medida_Categoria.Seletivas)
            End If
            Return res
        End Function

    End Class

End Namespace
