Namespace DL54

    ''' <summary>A file attached to a record. The list of a record sorts newest first.</summary>
    Public Class DL54_Anexos
        Implements IComparable(Of DL54_Anexos)

        Public Property Id As Integer
        ''' <summary>The name of the file as it was chosen.</summary>
        Public Property Filename As String
        Public Property date_created As Date
        ''' <summary>Shown to the guardian on the school's site.</summary>
        Public Property Available As Boolean

        Public Function CompareTo(other As DL54_Anexos) As Integer Implements IComparable(Of DL54_Anexos).CompareTo
            Dim c = other.date_created.CompareTo(date_created)
            Return If(c <> 0, c, other.Id.CompareTo(Id))
        End Function
    End Class

End Namespace
