Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>A referral ("sinalização") of a student for support measures: one per student and school year.</summary>
    Public Class SinalizacaoDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property IdAluno As Integer
        <XmlAttribute(DataType:="date")> Public Property Data As Date
        ''' <summary>Docente.Id of the teacher who flagged the student; 0 when it was not a teacher.</summary>
        <XmlAttribute, DefaultValue(0)> Public Property IdProfessorProposta As Integer
        <XmlAttribute, DefaultValue(0)> Public Property IdUtilizadorProposta As Integer
    End Class

    ''' <summary>
    ''' One revision of a referral's process: the measures, their reasoning, the RTP/PEI/PIT decision
    ''' and its publication. A referral has one active revision; the others are kept as history.
    ''' </summary>
    Public Class ProcessoDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdSinalizacao As Integer
        ''' <summary>0 for the first process, then 1, 2 … for each revision.</summary>
        <XmlAttribute, DefaultValue(0)> Public Property Revisao As Integer
        <XmlAttribute, DefaultValue(False)> Public Property Ativo As Boolean
        <XmlAttribute> Public Property DataCriacao As Date
        <XmlAttribute> Public Property Fundamentacao As String
        <XmlAttribute> Public Property EstrategiasDificuldades As String
        ''' <summary>Why the universal and selective measures were not enough (additional measures).</summary>
        <XmlAttribute> Public Property IneficienciaMedidas As String
        ''' <summary>Special health needs.</summary>
        <XmlAttribute, DefaultValue(False)> Public Property NSE As Boolean
        ''' <summary>The RTP requires a smaller class.</summary>
        <XmlAttribute, DefaultValue(False)> Public Property RTP_ReduzTurma As Boolean
        ''' <summary>Utilizador.Id of the special-education teacher following the student; 0 for none.</summary>
        <XmlAttribute, DefaultValue(0)> Public Property IdUtilizadorEducacaoEspecial As Integer
        <XmlAttribute, DefaultValue(False)> Public Property RTP_Publicado As Boolean
        <XmlAttribute, DefaultValue(False)> Public Property PEI_Publicado As Boolean
        <XmlAttribute, DefaultValue(False)> Public Property PIT_Publicado As Boolean

        ''' <summary>The guardian's opinion of the RTP: Nothing while there is none.</summary>
        <XmlIgnore> Public Property RTPAprovadoPorEE As Boolean?
        <XmlIgnore> Public Property RTPAprovadoPorEEData As Date?
        ''' <summary>The director's homologation of the RTP.</summary>
        <XmlIgnore> Public Property Homologacao As Date?

        <XmlAttribute("RTPAprovadoPorEE"), EditorBrowsable(EditorBrowsableState.Never)>
        Public Property RTPAprovadoPorEETexto As String
            Get
                Return BooleanParaTexto(RTPAprovadoPorEE)
            End Get
            Set(value As String)
                RTPAprovadoPorEE = TextoParaBoolean(value)
            End Set
        End Property

        <XmlAttribute("RTPAprovadoPorEEData"), EditorBrowsable(EditorBrowsableState.Never)>
        Public Property RTPAprovadoPorEEDataTexto As String
            Get
                Return DataParaTexto(RTPAprovadoPorEEData)
            End Get
            Set(value As String)
                RTPAprovadoPorEEData = TextoParaData(value)
            End Set
        End Property

        <XmlAttribute("Homologacao"), EditorBrowsable(EditorBrowsableState.Never)>
        Public Property HomologacaoTexto As String
            Get
                Return DataParaTexto(Homologacao)
            End Get
            Set(value As String)
                Homologacao = TextoParaData(value)
            End Set
        End Property
    End Class

    ''' <summary>A measure of a process: proposed (by the teacher) and/or decided (by the EMAEI).</summary>
    Public Class ProcessoMedidaDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdProcesso As Integer
        ''' <summary>MedidaDL54.Id (a measure, not a sub-measure).</summary>
        <XmlAttribute> Public Property IdMedida As Integer
        ''' <summary>The measure's category (1 universal, 2 selective, 3 additional).</summary>
        <XmlAttribute> Public Property IdCategoria As Integer
        <XmlAttribute, DefaultValue(False)> Public Property Proposta As Boolean
        <XmlAttribute, DefaultValue(False)> Public Property Decidida As Boolean
        ''' <summary>The day the EMAEI validated (decided) the measure.</summary>
        <XmlIgnore> Public Property DataValidacao As Date?

        <XmlAttribute("DataValidacao"), EditorBrowsable(EditorBrowsableState.Never)>
        Public Property DataValidacaoTexto As String
            Get
                Return DataParaTexto(DataValidacao)
            End Get
            Set(value As String)
                DataValidacao = TextoParaData(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One change to a student's referral or process. Rows are never deleted, not even with the
    ''' referral, so a student's history outlives it.
    ''' </summary>
    Public Class RegistoProcessoDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property IdAluno As Integer
        <XmlAttribute> Public Property IdSinalizacao As Integer
        ''' <summary>The revision changed; 0 for a change of the referral itself.</summary>
        <XmlAttribute, DefaultValue(0)> Public Property IdProcesso As Integer
        <XmlAttribute> Public Property Grupo As String
        <XmlAttribute> Public Property Tipo As String
        <XmlAttribute> Public Property Descricao As String
        <XmlAttribute> Public Property User As String
        <XmlAttribute, DefaultValue(0)> Public Property IdUtilizador As Integer
        <XmlAttribute> Public Property Ip As String
        <XmlAttribute> Public Property Data As Date
    End Class

End Namespace
