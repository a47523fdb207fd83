Imports System.Xml.Serialization
Imports InovarMais.Core.Shared

Namespace InovarDal.IdentOrmModel

    ''' <summary>How effective a student's measures were in one discipline at one evaluation moment.</summary>
    Public Class AvaliacaoMedidasDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property App As AppItem
        <XmlAttribute> Public Property IdTurma As Integer
        <XmlAttribute> Public Property IdMatricula As Integer
        <XmlAttribute> Public Property IdAluno As Integer
        <XmlAttribute> Public Property IdDisciplina As Integer
        <XmlAttribute> Public Property IdOfertaCurricular As Integer
        ''' <summary>PeriodoAvaliacao.Id.</summary>
        <XmlAttribute> Public Property IdMomento As Integer
        ''' <summary>DL54.DL54_AvaliacaoMedidas.Id of the rating.</summary>
        <XmlAttribute> Public Property IdEficacia As Integer
        ''' <summary>
        ''' A Nothing Obs is left out of the file, so on reading it stays Nothing rather than
        ''' becoming an empty string.
        ''' </summary>
        <XmlAttribute> Public Property Obs As String
        <XmlAttribute> Public Property IdProfessor As Integer
        ''' <summary>
        ''' Unlike the date-only attributes elsewhere, this one has no DataType, so it is written as
        ''' a full date and time and keeps the time of day.
        ''' </summary>
        <XmlAttribute> Public Property Data As Date
    End Class

End Namespace
