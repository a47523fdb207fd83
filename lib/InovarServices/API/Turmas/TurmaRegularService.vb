Imports InovarMais.Core.Shared
Imports InovarServices.DALDTOs

Namespace InovarServices.API.Turmas

    Public Class TurmaRegularService

        ''' <summary>Class id → class (Nome with the year, "8.º A") for the given ids of one application.</summary>
        Public Shared Function GetNomesTurmas(app As AppItem, idsTurma As List(Of Integer)) As Dictionary(Of Integer, DTOTurmas)
            Return NomesTurmas.GetTurmas(app, idsTurma).ToDictionary(Function(t) t.Id, Function(t) NomesTurmas.DTOTurma(t))
        End Function

        ''' <summary>The class's name with the year, or "" when there is no such class.</summary>
        Public Shared Function TryGetNomeTurma(app As AppItem, idTurma As Integer) As String
            Dim t = NomesTurmas.GetTurmas(app, {idTurma}).FirstOrDefault
            Return If(t Is Nothing, "", NomesTurmas.NomeTurma(t, True, " "))
        End Function

    End Class

End Namespace
