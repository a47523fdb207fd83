Imports System.ComponentModel
Imports System.Xml.Serialization
Imports InovarMais.Core.Shared

Namespace InovarDal.IdentOrmModel

    ''' <summary>A class of one school year; App tells regular (EMAEI) from professional (InovarProfi).</summary>
    Public Class TurmaEscolar
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property AnoLetivo As Integer
        <XmlAttribute> Public Property App As AppItem
        <XmlAttribute> Public Property IdAnoCurricular As Integer
        ''' <summary>The class's own name ("A", "TIG"), without the year.</summary>
        <XmlAttribute> Public Property Nome As String
        ''' <summary>The professional course, for professional classes.</summary>
        <XmlAttribute> Public Property Curso As String
        ''' <summary>Docente.Id of the class director.</summary>
        <XmlAttribute> Public Property IdDiretorTurma As Integer
        ''' <summary>The class director acts for the EMAEI on the class's DL 54 records (as the school has set it).</summary>
        <XmlAttribute, DefaultValue(True)> Public Property DL54EMAEI As Boolean = True
    End Class

    ''' <summary>A student's enrolment in a class.</summary>
    Public Class Matricula
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdAluno As Integer
        <XmlAttribute> Public Property IdTurma As Integer
        ''' <summary>The student's number in the class.</summary>
        <XmlAttribute> Public Property Numero As Integer
        ''' <summary>Situation code (AM, TR, MT, F, EF …); none while enrolled normally.</summary>
        <XmlAttribute> Public Property Situacao As String
    End Class

    ''' <summary>A discipline offered to a class (one row of its curricular matrix).</summary>
    Public Class OfertaCurricular
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdTurma As Integer
        <XmlAttribute> Public Property IdMatrizCurricular As Integer
        <XmlAttribute> Public Property IdDisciplina As Integer
    End Class

    ''' <summary>A shift of a curricular offer and its teacher.</summary>
    Public Class OfertaTurno
        <XmlAttribute> Public Property Id As Integer
        <XmlAttribute> Public Property IdOfertaCurricular As Integer
        ''' <summary>Docente.Id of the teacher.</summary>
        <XmlAttribute> Public Property IdDocente As Integer
        ''' <summary>The enrolments of the shift; none means the whole class.</summary>
        <XmlAttribute> Public Property IdsMatricula As Integer()

        Public Function IncluiMatricula(idMatricula As Integer) As Boolean
            Return IdsMatricula Is Nothing OrElse IdsMatricula.Length = 0 OrElse IdsMatricula.Contains(idMatricula)
        End Function
    End Class

End Namespace
