Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>The documents a process may have.</summary>
    Public Enum DL54_TipoQuestionario
        RTP
        PEI
        PIT
    End Enum

    ''' <summary>A process's RTP, PEI or PIT: its date and the answers to its questionnaire.</summary>
    Public Class RelatorioDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdProcesso As Integer
        <XmlAttribute> Public Property Tipo As DL54_TipoQuestionario
        ''' <summary>The date the document was drawn up.</summary>
        <XmlIgnore> Public Property Data As Date?
        <XmlElement("Resposta")> Public Property Respostas As New List(Of RespostaRelatorioDL54)

        <XmlAttribute("Data"), EditorBrowsable(EditorBrowsableState.Never)>
        Public Property DataTexto As String
            Get
                Return DataParaTexto(Data)
            End Get
            Set(value As String)
                Data = TextoParaData(value)
            End Set
        End Property
    End Class

    ''' <summary>The answer to one question (QuestionarioPergunta) of a document, with who last wrote it.</summary>
    Public Class RespostaRelatorioDL54
        <XmlAttribute> Public Property IdPergunta As Integer
        <XmlAttribute> Public Property Texto As String
        <XmlAttribute, DefaultValue(0)> Public Property IdUtilizador As Integer
        <XmlAttribute> Public Property Utilizador As String
        <XmlAttribute> Public Property Data As Date
    End Class

    ''' <summary>A person of one of a process's lists of people responsible (Lista "RTP" or "PIT").</summary>
    Public Class ResponsavelDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdProcesso As Integer
        <XmlAttribute> Public Property Lista As String
        <XmlAttribute> Public Property Ordem As Integer
        ''' <summary>Utilizador.Id (or Docente's user); 0 for a person typed in.</summary>
        <XmlAttribute, DefaultValue(0)> Public Property IdUtilizador As Integer
        <XmlAttribute> Public Property Nome As String
        <XmlAttribute> Public Property Funcao As String
        <XmlAttribute, DefaultValue(False)> Public Property Livre As Boolean
    End Class

    ''' <summary>A work placement of a process's PIT.</summary>
    Public Class EstagioDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdProcesso As Integer
        <XmlAttribute> Public Property Local As String
        <XmlAttribute> Public Property Atividades As String
        <XmlAttribute> Public Property Competencias As String
        <XmlAttribute> Public Property Calendarizacao As String
        <XmlAttribute> Public Property Responsavel As String
    End Class

End Namespace
