Namespace InovarDal.QuestionariosCommonObjects

    ''' <summary>A questionnaire as it is shown and answered: its sections and their questions.</summary>
    Public Class QQuestionario
        Public Property Seccoes As New List(Of QSeccao)
    End Class

    Public Class QSeccao
        Public Property Nome As String
        Public Property Perguntas As New List(Of QPergunta)
    End Class

    ''' <summary>A free-text question and, once answered, its answer.</summary>
    Public Class QPergunta
        Public Property Id As Integer
        Public Property Texto As String
        Public Property Resposta As String
    End Class

    ''' <summary>Who answers a questionnaire.</summary>
    Public Class QUtilizador

        Public Sub New(idUtilizador As Integer, nome As String)
            Me.IdUtilizador = idUtilizador
            Me.Nome = nome
        End Sub

        Public ReadOnly Property IdUtilizador As Integer
        Public ReadOnly Property Nome As String
    End Class

    ''' <summary>The parts of the PIT that are not questions of its questionnaire.</summary>
    Public NotInheritable Class DefaultQuestionarioPIT

        Private Sub New()
        End Sub

        ''' <summary>The section of the work placements.</summary>
        Public NotInheritable Class SeccaoEstagios
            Private Sub New()
            End Sub

            Public Const NomeSeccao As String = "Experiências em contexto laboral"
        End Class

    End Class

End Namespace
