Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarDal.QuestionariosCommonObjects

Namespace DL54

    ''' <summary>
    ''' The questionnaires of the RTP, PEI and PIT (from the data file), with the process's answers
    ''' to them.
    ''' </summary>
    Public Class DL54_QuestionarioService

        Public Shared Function GetQuestionarioRTP(processo As DL54_ProcessoCompleto) As QQuestionario
            Return Questionario(DL54_TipoQuestionario.RTP, processo.RTP)
        End Function

        Public Shared Function GetQuestionarioPEI(processo As DL54_ProcessoCompleto) As QQuestionario
            Return Questionario(DL54_TipoQuestionario.PEI, processo.PEI)
        End Function

        ''' <summary>With comEstagios, a last section lists the work placements (the record shows them in a grid of its own).</summary>
        Public Shared Function GetQuestionarioPIT(processo As DL54_ProcessoCompleto, comEstagios As Boolean) As QQuestionario
            Dim q = Questionario(DL54_TipoQuestionario.PIT, processo.PIT)
            If comEstagios Then
                Dim s As New QSeccao With {.Nome = DefaultQuestionarioPIT.SeccaoEstagios.NomeSeccao}
                For Each e In processo.Estagios
                    s.Perguntas.Add(New QPergunta With {.Texto = e.Local & " (" & e.Calendarizacao & ")",
                        .Resposta = "Atividades: " & e.Atividades & vbLf & "Competências a adquirir: " & e.Competencias & vbLf & "Responsável pelo acompanhamento: " & e.Responsavel})
                Next
                q.Seccoes.Add(s)
            End If
            Return q
        End Function

        ''' <summary>The questionnaire of the type, its questions answered as in respostas (which may be Nothing).</summary>
        Private Shared Function Questionario(tipo As DL54_TipoQuestionario, respostas As DL54_QuestionarioRespostas) As QQuestionario
            Dim q = Store.Dados.Questionarios.First(Function(x) x.Tipo = tipo.ToString)
            Dim resposta = Function(idPergunta As Integer) If(respostas Is Nothing, Nothing, respostas.Respostas.Where(Function(r) r.IdPergunta = idPergunta).Select(Function(r) r.Texto).FirstOrDefault)
            Return New QQuestionario With {
                .Seccoes = q.Seccoes.Select(Function(s) New QSeccao With {.Nome = s.Nome,
                    .Perguntas = s.Perguntas.Select(Function(p) New QPergunta With {.Id = p.Id, .Texto = p.Texto, .Resposta = resposta(p.Id)}).ToList}).ToList}
        End Function

    End Class

End Namespace
