Imports InovarMais.Core.Shared

Namespace InovarServices.DALDTOs

    ''' <summary>A class: application, id, name with the year ("8.º A") and year of schooling.</summary>
    Public Class DTOTurmas
        Public Property AppItem_ As AppItem
        Public Property PK_Turma As Integer
        Public Property Nome As String
        Public Property FK_Ano As Integer
    End Class

End Namespace
