Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>
    ''' The root of the data file. Each group of tables is declared in its own partial file
    ''' (DadosEscola.*.vb); a new group of tables goes in a new partial file.
    ''' </summary>
    <XmlRoot("Dados")>
    Partial Public Class DadosEscola

        ''' <summary>Application settings.</summary>
        Public Property Configuracao As New ConfiguracaoAplicacao

        ''' <summary>Last id handed out per table (see Store.NextId).</summary>
        <XmlArrayItem("Sequencia")>
        Public Property Sequencias As New List(Of Sequencia)

    End Class

End Namespace
