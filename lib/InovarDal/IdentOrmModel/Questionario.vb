Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>The definition of a questionnaire document; Tipo is "RTP", "PEI" or "PIT".</summary>
    Public Class Questionario
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property Tipo As String
        <XmlAttribute> Public Property Nome As String
        ''' <summary>
        ''' XmlElement writes each section as a repeated Seccao element directly inside the
        ''' questionnaire, with no wrapping list element.
        ''' </summary>
        <XmlElement("Seccao")> Public Property Seccoes As New List(Of QuestionarioSeccao)
    End Class

    ''' <summary>
    ''' A named group of questions within a questionnaire.
    ''' </summary>
    Public Class QuestionarioSeccao
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property Nome As String
        ''' <summary>
        ''' Written the same way, as repeated Pergunta elements directly inside the section.
        ''' </summary>
        <XmlElement("Pergunta")> Public Property Perguntas As New List(Of QuestionarioPergunta)
    End Class

    ''' <summary>A free-text question.</summary>
    Public Class QuestionarioPergunta
        ''' <summary>
        ''' The value RespostaRelatorioDL54.IdPergunta holds for an answer to this question.
        ''' </summary>
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property Texto As String
    End Class

End Namespace
