Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>A school year; Id is its start year (2026 = 2026/27).</summary>
    Public Class AnoEscolar
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property Designacao As String
        <XmlAttribute(DataType:="date")> Public Property DataInicio As Date
        <XmlAttribute(DataType:="date")> Public Property DataFim As Date
        ''' <summary>The school year the application is working in (one only).</summary>
        <XmlAttribute, DefaultValue(False)> Public Property Atual As Boolean
        ''' <summary>The current term (PeriodoAvaliacao.Numero) of this year.</summary>
        <XmlAttribute> Public Property PeriodoAtual As Integer
    End Class

    ''' <summary>An evaluation moment (term) of a school year.</summary>
    Public Class PeriodoAvaliacao
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        ''' <summary>1, 2, 3 within the year.</summary>
        <XmlAttribute> Public Property Numero As Integer
        <XmlAttribute> Public Property Designacao As String
        <XmlAttribute(DataType:="date")> Public Property DataInicio As Date
        <XmlAttribute(DataType:="date")> Public Property DataFim As Date
    End Class

    ''' <summary>A year of schooling (7.º ano, 10.º ano …).</summary>
    Public Class AnoCurricular
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property Nome As String
        ''' <summary>Short form used in class names ("7.º").</summary>
        <XmlAttribute> Public Property Sigla As String
        ''' <summary>"Básico" or "Secundário".</summary>
        <XmlAttribute> Public Property Nivel As String
    End Class

    ''' <summary>A discipline (subject).</summary>
    Public Class DisciplinaCurricular
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdGrupo As Integer
        <XmlAttribute> Public Property IdTipo As Integer
        <XmlAttribute> Public Property Nome As String
        <XmlAttribute> Public Property Sigla As String
    End Class

End Namespace
