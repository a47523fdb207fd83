Namespace InovarServices.DALDTOs

    ''' <summary>A discipline a teacher teaches in a class, with the teacher's shifts of it.</summary>
    Public Class DTODisciplinaDoProfessor
        Public Property IdDisciplina As Integer
        Public Property IdGrupo As Integer
        Public Property IdTipo As Integer
        Public Property Nome As String
        Public Property IdOfertaCurricular As Integer
        ''' <summary>The first of IDsOfertaTurno.</summary>
        Public Property IdOfertaTurno As Integer
        Public Property IDsOfertaTurno As List(Of Integer)
    End Class

End Namespace
