Imports System.Xml.Serialization
Imports InovarDal.IdentOrmModel

Namespace InovarDal

    Partial Public Class DadosEscola

        ''' <summary>
        ''' Written as an AnosEscolares element with one AnoEscolar element per year; the list
        ''' starts empty, never Nothing, on a new DadosEscola.
        ''' </summary>
        <XmlArrayItem("AnoEscolar")>
        Public Property AnosEscolares As New List(Of AnoEscolar)

        <XmlArrayItem("PeriodoAvaliacao")>
        Public Property PeriodosAvaliacao As New List(Of PeriodoAvaliacao)

        <XmlArrayItem("AnoCurricular")>
        Public Property AnosCurriculares As New List(Of AnoCurricular)

        ''' <summary>
        ''' The element name Disciplina differs from the type DisciplinaCurricular; data files match
        ''' on Disciplina, so renaming it stops saved disciplines from loading.
        ''' </summary>
        <XmlArrayItem("Disciplina")>
        Public Property Disciplinas As New List(Of DisciplinaCurricular)

    End Class

End Namespace
