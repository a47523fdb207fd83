Imports System.ComponentModel
Imports System.Xml.Serialization
Imports InovarMais.Core.Shared

Namespace InovarDal.IdentOrmModel

    ''' <summary>A file attached to a record (Tabela, IdRegisto); the file itself is kept beside the data file.</summary>
    Public Class AnexoDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property Tabela As String
        <XmlAttribute> Public Property IdRegisto As Integer
        <XmlAttribute> Public Property Filename As String
        ''' <summary>The stored copy, relative to the data file's folder.</summary>
        <XmlAttribute> Public Property Caminho As String
        <XmlAttribute> Public Property DataCriacao As Date
        ''' <summary>Shown to the guardian on the school's site.</summary>
        <XmlAttribute, DefaultValue(False)> Public Property Disponivel As Boolean
        <XmlAttribute> Public Property User As String
    End Class

    ''' <summary>A field (Campo) of a student's global synthesis of one term or semester.</summary>
    Public Class SinteseGlobalDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property App As AppItem
        <XmlAttribute> Public Property IdTurma As Integer
        <XmlAttribute> Public Property IdMatricula As Integer
        ''' <summary>The term (1, 2, 3) or semester.</summary>
        <XmlAttribute> Public Property Periodo As Integer
        <XmlAttribute, DefaultValue(False)> Public Property Intercalar As Boolean
        ''' <summary>The interim moment's key, when professional courses have several in a term.</summary>
        <XmlAttribute> Public Property MomentoIntercalar As String
        <XmlAttribute> Public Property Campo As String
        <XmlAttribute> Public Property Texto As String
    End Class

End Namespace
