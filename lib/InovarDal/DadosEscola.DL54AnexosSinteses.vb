Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>Files attached to DL 54 records, and the students' global-synthesis texts.</summary>
    Partial Public Class DadosEscola

        <XmlArrayItem("AnexoDL54")>
        Public Property AnexosDL54 As New List(Of AnexoDL54)

        <XmlArrayItem("SinteseGlobalDL54")>
        Public Property SintesesGlobaisDL54 As New List(Of SinteseGlobalDL54)

    End Class

End Namespace
