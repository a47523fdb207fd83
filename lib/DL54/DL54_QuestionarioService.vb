Imports InovarDal.QuestionariosCommonObjects

Namespace DL54

    ''' <summary>The questionnaires of the RTP, PEI and PIT.</summary>
    Partial Public Class DL54_QuestionarioService

        Public Shared Function GetQuestionarioRTP(processo As DL54_ProcessoCompleto) As QQuestionario
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetQuestionarioPEI(processo As DL54_ProcessoCompleto) As QQuestionario
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetQuestionarioPIT(processo As DL54_ProcessoCompleto, comEstagios As Boolean) As QQuestionario
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
