Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>Students' DL 54 sub-measures per discipline, their log, and the teachers' reasons per discipline.</summary>
    Partial Public Class DadosEscola

        <XmlArrayItem("SubMedidaAlunoDL54")>
        Public Property SubMedidasAlunoDL54 As New List(Of SubMedidaAlunoDL54)

        <XmlArrayItem("RegistoSubMedidaDL54")>
        Public Property RegistosSubMedidasDL54 As New List(Of RegistoSubMedidaDL54)

        <XmlArrayItem("FundamentacaoProfessorDL54")>
        Public Property FundamentacoesProfessorDL54 As New List(Of FundamentacaoProfessorDL54)

    End Class

End Namespace
