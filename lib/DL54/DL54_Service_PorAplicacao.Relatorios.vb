Imports InovarMais.Core.Shared

Namespace DL54

    Partial Public Class DL54_Service_PorAplicacao

        ''' <summary>The class director (teacher id, name); (0, "") when there is none.</summary>
        Public Shared Function GetIdNomeProfessorDT(app As AppItem, idTurma As Integer) As Tuple(Of Integer, String)
            Throw New NotImplementedException()
        End Function

        ''' <summary>The teachers of the enrolment, id → name.</summary>
        Public Shared Function GetProfessoresMatricula(app As AppItem, idMatricula As Integer) As Dictionary(Of Integer, String)
            Throw New NotImplementedException()
        End Function

    End Class

End Namespace
