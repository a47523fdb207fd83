Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>The grade a student's teacher proposed in a discipline at an evaluation moment.</summary>
    Public Class PropostaNota
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdAluno As Integer
        <XmlAttribute> Public Property IdDisciplina As Integer
        ''' <summary>PeriodoAvaliacao.Id.</summary>
        <XmlAttribute> Public Property IdMomento As Integer
        ''' <summary>1 to 5 (basic education) or 0 to 20 (secondary).</summary>
        <XmlAttribute> Public Property Nota As Integer
    End Class

End Namespace
