Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    Partial Public Class DadosEscola

        <XmlArrayItem("Utilizador")>
        Public Property Utilizadores As New List(Of Utilizador)

        <XmlArrayItem("Docente")>
        Public Property Docentes As New List(Of Docente)

        ''' <summary>
        ''' Students are written as Aluno elements, although the type is FichaAluno; data files
        ''' match on Aluno, not on the type name.
        ''' </summary>
        <XmlArrayItem("Aluno")>
        Public Property Alunos As New List(Of FichaAluno)

    End Class

End Namespace
