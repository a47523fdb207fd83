Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>A user of the application.</summary>
    Public Class Utilizador
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property Login As String
        <XmlAttribute> Public Property Nome As String
        <XmlAttribute, DefaultValue(False)> Public Property Administrador As Boolean
        <XmlAttribute, DefaultValue(False)> Public Property DocenteEducacaoEspecial As Boolean
        ''' <summary>Support staff of the software vendor.</summary>
        <XmlAttribute, DefaultValue(False)> Public Property Inovar As Boolean
    End Class

    ''' <summary>A teacher; its Id (the teacher id) differs from the user's.</summary>
    Public Class Docente
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdUtilizador As Integer
    End Class

    ''' <summary>A student.</summary>
    Public Class FichaAluno
        <XmlAttribute> Public Property Id As Integer
        ''' <summary>The student's process number at the school.</summary>
        <XmlAttribute> Public Property Processo As Integer
        <XmlAttribute> Public Property Nome As String
        <XmlAttribute(DataType:="date")> Public Property DataNascimento As Date
    End Class

End Namespace
