Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    Partial Public Class DadosEscola

        ''' <summary>
        ''' Classes are written as Turma elements, not TurmaEscolar; the XmlArrayItem name, not the
        ''' type name, must match what saved data files hold.
        ''' </summary>
        <XmlArrayItem("Turma")>
        Public Property Turmas As New List(Of TurmaEscolar)

        <XmlArrayItem("Matricula")>
        Public Property Matriculas As New List(Of Matricula)

        <XmlArrayItem("OfertaCurricular")>
        Public Property OfertasCurriculares As New List(Of OfertaCurricular)

        <XmlArrayItem("OfertaTurno")>
        Public Property OfertasTurno As New List(Of OfertaTurno)

    End Class

End Namespace
