Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>The evaluation of the effectiveness of the DL 54 measures.</summary>
    Partial Public Class DadosEscola

        <XmlArrayItem("AvaliacaoMedidasDL54")>
        Public Property AvaliacoesMedidasDL54 As New List(Of AvaliacaoMedidasDL54)

    End Class

End Namespace
