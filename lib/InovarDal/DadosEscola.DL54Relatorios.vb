Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>The RTP, PEI and PIT of the DL 54 processes, their people responsible and work placements.</summary>
    Partial Public Class DadosEscola

        <XmlArrayItem("RelatorioDL54")>
        Public Property RelatoriosDL54 As New List(Of RelatorioDL54)

        <XmlArrayItem("ResponsavelDL54")>
        Public Property ResponsaveisDL54 As New List(Of ResponsavelDL54)

        <XmlArrayItem("EstagioDL54")>
        Public Property EstagiosDL54 As New List(Of EstagioDL54)

    End Class

End Namespace
