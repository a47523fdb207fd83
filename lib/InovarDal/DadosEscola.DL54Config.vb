Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>The DL 54 configuration of each school year and its change log.</summary>
    Partial Public Class DadosEscola

        ''' <summary>Measures (IdMedidaParent 0) and sub-measures of every year.</summary>
        <XmlArrayItem("MedidaDL54")>
        Public Property MedidasDL54 As New List(Of MedidaDL54)

        <XmlArrayItem("SeccaoDL54")>
        Public Property SeccoesDL54 As New List(Of SeccaoDL54)

        <XmlArrayItem("ElementoEMAEI")>
        Public Property EquipaEMAEI As New List(Of ElementoEquipaEMAEI)

        <XmlArrayItem("AssinaturaDL54")>
        Public Property AssinaturasDL54 As New List(Of AssinaturaDL54)

        <XmlArrayItem("RegistoConfigDL54")>
        Public Property RegistosConfigDL54 As New List(Of RegistoConfigDL54)

    End Class

End Namespace
