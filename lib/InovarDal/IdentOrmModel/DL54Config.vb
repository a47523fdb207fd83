Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>
    ''' A support measure of a school year (IdMedidaParent 0; IdCategoria 1 universal, 2 selective,
    ''' 3 additional) or a sub-measure of one (IdMedidaParent the measure; IdCategoria its SeccaoDL54).
    ''' </summary>
    Public Class MedidaDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute, DefaultValue(0)> Public Property IdMedidaParent As Integer
        <XmlAttribute> Public Property IdCategoria As Integer
        <XmlAttribute> Public Property Descricao As String
        <XmlAttribute> Public Property Ordem As Integer
        <XmlAttribute, DefaultValue(False)> Public Property Ativa As Boolean
        ''' <summary>Set by law (Decreto-Lei 54/2018): cannot be edited or deleted.</summary>
        <XmlAttribute, DefaultValue(False)> Public Property Oficial As Boolean
        ''' <summary>A sub-measure teachers may tick per discipline.</summary>
        <XmlAttribute, DefaultValue(False)> Public Property DisponivelDocentes As Boolean
        ''' <summary>The official row's code, the same every year (see DL54.DL54_MedidasOficiais).</summary>
        <XmlAttribute> Public Property CodigoOficial As String
    End Class

    ''' <summary>A section grouping the sub-measures of one measure in one year ("" = no section).</summary>
    Public Class SeccaoDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property IdMedidaParent As Integer
        <XmlAttribute> Public Property Descricao As String
        <XmlAttribute> Public Property Ordem As Integer
        <XmlAttribute, DefaultValue(False)> Public Property Ativa As Boolean
        <XmlAttribute, DefaultValue(False)> Public Property Oficial As Boolean
        <XmlAttribute> Public Property CodigoOficial As String
    End Class

    ''' <summary>A period in which a user is the EMAEI coordinator or a permanent member.</summary>
    Public Class ElementoEquipaEMAEI
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property IdUtilizador As Integer
        <XmlAttribute(DataType:="date")> Public Property Inicio As Date
        <XmlAttribute(DataType:="date")> Public Property Termo As Date
        <XmlAttribute, DefaultValue(False)> Public Property Coordenador As Boolean
    End Class

    ''' <summary>The signature used on a year's documents, when director and council president differ.</summary>
    Public Class AssinaturaDL54
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property Cargo As String
        <XmlAttribute> Public Property Nome As String
    End Class

    ''' <summary>One change to a year's DL 54 configuration.</summary>
    Public Class RegistoConfigDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property Grupo As String
        <XmlAttribute> Public Property Tipo As String
        <XmlAttribute> Public Property Descricao As String
        <XmlAttribute> Public Property User As String
        <XmlAttribute> Public Property Data As Date
        <XmlAttribute> Public Property Ip As String
    End Class

End Namespace
