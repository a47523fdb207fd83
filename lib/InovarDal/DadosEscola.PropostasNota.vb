Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>The grade proposals of the evaluation moments.</summary>
    Partial Public Class DadosEscola

        <XmlArrayItem("PropostaNota")>
        Public Property PropostasNota As New List(Of PropostaNota)

    End Class

End Namespace
