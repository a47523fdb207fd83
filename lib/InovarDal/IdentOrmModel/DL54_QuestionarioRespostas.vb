Imports InovarDal.QuestionariosCommonObjects

Namespace InovarDal.IdentOrmModel

    ''' <summary>A process's RTP, PEI or PIT as the record edits it: its date and answers.</summary>
    Public Class DL54_QuestionarioRespostas
        Public Property Tipo As DL54_TipoQuestionario
        ''' <summary>The date the document was drawn up.</summary>
        Public Property Data As Date?
        Public Property Respostas As New List(Of DL54_Resposta)

        ''' <summary>Takes the answers given on the questionnaire; a changed answer is stamped with who gave it and when.</summary>
        Public Sub ApplyQuestionario(perguntas As List(Of QPergunta), user As QUtilizador)
            For Each p In perguntas
                Dim texto = If(p.Resposta, "")
                Dim r = Respostas.FirstOrDefault(Function(x) x.IdPergunta = p.Id)
                If r Is Nothing Then
                    If texto = "" Then Continue For
                    r = New DL54_Resposta With {.IdPergunta = p.Id}
                    Respostas.Add(r)
                ElseIf If(r.Texto, "") = texto Then
                    Continue For
                End If
                r.Texto = texto
                r.IdUtilizador = user.IdUtilizador
                r.Utilizador = user.Nome
                r.Data = Now
            Next
        End Sub
    End Class

    ''' <summary>The answer to one question of a document.</summary>
    Public Class DL54_Resposta
        Public Property IdPergunta As Integer
        Public Property Texto As String
        Public Property IdUtilizador As Integer
        Public Property Utilizador As String
        Public Property Data As Date
    End Class

End Namespace
