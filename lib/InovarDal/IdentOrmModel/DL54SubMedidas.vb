Imports System.ComponentModel
Imports System.Xml.Serialization
Imports InovarMais.Core.Shared

Namespace InovarDal.IdentOrmModel

    ''' <summary>A row about a student in one discipline of one enrolment.</summary>
    Public MustInherit Class AlunoDisciplinaDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property IdAluno As Integer
        <XmlAttribute> Public Property App As AppItem
        <XmlAttribute> Public Property IdMatricula As Integer
        <XmlAttribute> Public Property IdTurma As Integer
        <XmlAttribute> Public Property IdDisciplina As Integer
        <XmlAttribute, DefaultValue(0)> Public Property IdGrupo As Integer
        <XmlAttribute, DefaultValue(0)> Public Property IdTipo As Integer
    End Class

    ''' <summary>A sub-measure ticked for a student in one discipline of one enrolment.</summary>
    Public Class SubMedidaAlunoDL54
        Inherits AlunoDisciplinaDL54
        ''' <summary>MedidaDL54.Id of the sub-measure.</summary>
        <XmlAttribute> Public Property IdSubMedida As Integer
        ''' <summary>Docente.Id of the teacher who ticked it; -1 when imported and not yet confirmed.</summary>
        <XmlAttribute> Public Property IdProfessor As Integer
        <XmlAttribute> Public Property Data As Date
    End Class

    ''' <summary>A teacher's reasons and strategies for a student in one discipline of one enrolment.</summary>
    Public Class FundamentacaoProfessorDL54
        Inherits AlunoDisciplinaDL54
        <XmlAttribute> Public Property IdProfessor As Integer
        <XmlAttribute> Public Property Fundamentacao As String
        <XmlAttribute> Public Property EstrategiasDificuldades As String
        <XmlAttribute> Public Property Data As Date
    End Class

    ''' <summary>One change to a student's sub-measures in one discipline of one enrolment.</summary>
    Public Class RegistoSubMedidaDL54
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property App As AppItem
        <XmlAttribute> Public Property IdMatricula As Integer
        <XmlAttribute> Public Property IdDisciplina As Integer
        <XmlAttribute, DefaultValue(0)> Public Property IdGrupo As Integer
        <XmlAttribute, DefaultValue(0)> Public Property IdTipo As Integer
        ''' <summary>The discipline's name.</summary>
        <XmlAttribute> Public Property Grupo As String
        ''' <summary>The discipline's short name.</summary>
        <XmlAttribute> Public Property GrupoReduzido As String
        <XmlAttribute> Public Property Tipo As String
        <XmlAttribute> Public Property Descricao As String
        <XmlAttribute> Public Property User As String
        <XmlAttribute> Public Property Ip As String
        <XmlAttribute> Public Property Data As Date
    End Class

End Namespace
