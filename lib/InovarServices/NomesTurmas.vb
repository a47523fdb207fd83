Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarMais.Core.Shared
Imports InovarServices.DALDTOs

Namespace InovarServices

    ''' <summary>Display names of classes, shared by the services that list them.</summary>
    Friend Module NomesTurmas

        Function GetTurmas(app As AppItem, ids As IEnumerable(Of Integer)) As IEnumerable(Of TurmaEscolar)
            Dim procurados As New HashSet(Of Integer)(ids)
            Return Store.Dados.Turmas.Where(Function(t) t.App = app AndAlso procurados.Contains(t.Id))
        End Function

        ''' <summary>"8.º A" with the year, "A" without; a professional class may add its course.</summary>
        Function NomeTurma(t As TurmaEscolar, comAno As Boolean, separador As String, Optional comCurso As Boolean = False) As String
            Dim nome = t.Nome
            If comAno Then
                Dim ano = Store.Dados.AnosCurriculares.FirstOrDefault(Function(a) a.Id = t.IdAnoCurricular)
                If ano IsNot Nothing Then nome = ano.Sigla & separador & nome
            End If
            If comCurso AndAlso Not String.IsNullOrEmpty(t.Curso) Then nome &= " - " & t.Curso
            Return nome
        End Function

        ''' <summary>The class as the lists show it: Nome with the year ("8.º A", and the course when comCurso).</summary>
        Function DTOTurma(t As TurmaEscolar, Optional comCurso As Boolean = False) As DTOTurmas
            Return New DTOTurmas With {.PK_Turma = t.Id, .AppItem_ = t.App, .Nome = NomeTurma(t, True, " ", comCurso), .FK_Ano = t.IdAnoCurricular}
        End Function

    End Module

End Namespace
