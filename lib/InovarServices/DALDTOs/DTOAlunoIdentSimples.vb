Namespace InovarServices.DALDTOs

    ''' <summary>
    ''' AlunoService.GetIdentificacaoSimples fills this, with Processo 0 and Nome "" for an unknown
    ''' student.
    ''' </summary>
    Public Class DTOAlunoIdentSimples
        Public Property Processo As Integer
        Public Property Nome As String
    End Class

End Namespace
