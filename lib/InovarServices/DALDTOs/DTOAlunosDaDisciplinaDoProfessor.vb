Imports InovarMais.Core.Shared

Namespace InovarServices.DALDTOs

    ''' <summary>An enrolled student of a class.</summary>
    Public Class DTOAlunosDaDisciplinaDoProfessor
        ''' <summary>
        ''' Matricula.Id is the key that SinteseGlobalService looks texts up by.
        ''' </summary>
        Public Property IDMatricula As Integer
        Public Property FK_Aluno As Integer
        ''' <summary>
        ''' It is taken from the class that TurmaService.GetAlunos looked up, so it always equals
        ''' the requested class id.
        ''' </summary>
        Public Property FK_Turma As Integer
        ''' <summary>The year of schooling (AnoCurricular.Id).</summary>
        Public Property FK_Ano As Integer
        Public Property AplicacaoOrigem As AppItem
        ''' <summary>
        ''' Matricula.Numero; TurmaService returns its lists sorted by it.
        ''' </summary>
        Public Property NumOrdem As Integer
        Public Property NomeAluno As String
        ''' <summary>
        ''' Completed years at today's date, worked out from the student's date of birth.
        ''' </summary>
        Public Property Idade As Integer
        Public Property Situacao As String
        Public Property Processo As Integer
    End Class

End Namespace
