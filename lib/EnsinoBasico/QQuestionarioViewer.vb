Imports Gizmox.WebGUI.Forms
Imports InovarDal.IdentOrmModel
Imports InovarDal.QuestionariosCommonObjects

Namespace EnsinoBasico

    ''' <summary>Shows a questionnaire as a scrolling form, with sections the caller adds, and gives back its answers.</summary>
    Public Class QQuestionarioViewer
        Inherits Panel

        ''' <summary>Text boxes get a button that opens a larger editor.</summary>
        Public Property ShowExpandOnTextBoxes As Boolean

        Public Sub PopulateForm(questionario As QQuestionario, respostas As DL54_QuestionarioRespostas, isReadOnly As Boolean)
            Throw New NotImplementedException()
        End Sub

        Public Sub AddCustomSeccao(nome As String, controlos As IEnumerable(Of Control))
            Throw New NotImplementedException()
        End Sub

        ''' <summary>The questions with the answers typed in.</summary>
        Public Function GetPerguntas2() As List(Of QPergunta)
            Throw New NotImplementedException()
        End Function

        Public Sub RemoveBoldFromLabels()
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
