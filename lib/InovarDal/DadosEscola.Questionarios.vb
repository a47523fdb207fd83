Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    Partial Public Class DadosEscola

        ''' <summary>Questionnaire definitions (RTP, PEI, PIT).</summary>
        <XmlArrayItem("Questionario")>
        Public Property Questionarios As New List(Of Questionario)

    End Class

End Namespace
