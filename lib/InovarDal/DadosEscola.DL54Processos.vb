Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    ''' <summary>The DL 54 referrals, their processes (revisions) with their measures, and their change log.</summary>
    Partial Public Class DadosEscola

        ''' <summary>
        ''' Holds one referral per student and school year; each ProcessosDL54 row points back to it
        ''' through IdSinalizacao.
        ''' </summary>
        <XmlArrayItem("SinalizacaoDL54")>
        Public Property SinalizacoesDL54 As New List(Of SinalizacaoDL54)

        ''' <summary>
        ''' Holds every revision of every referral, current and past; the current one is the row
        ''' with Ativo set.
        ''' </summary>
        <XmlArrayItem("ProcessoDL54")>
        Public Property ProcessosDL54 As New List(Of ProcessoDL54)

        ''' <summary>
        ''' Rows link to their revision through IdProcesso.
        ''' </summary>
        <XmlArrayItem("ProcessoMedidaDL54")>
        Public Property ProcessoMedidasDL54 As New List(Of ProcessoMedidaDL54)

        <XmlArrayItem("RegistoProcessoDL54")>
        Public Property RegistosProcessoDL54 As New List(Of RegistoProcessoDL54)

    End Class

End Namespace
