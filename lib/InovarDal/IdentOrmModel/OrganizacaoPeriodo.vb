Namespace InovarDal.IdentOrmModel

    ''' <summary>A moment of a school year organised in semesters; the global syntheses are written per moment.</summary>
    Public Class OrganizacaoPeriodo
        ''' <summary>The moment's number within the year (1, 2 …).</summary>
        Public Property Numero As Integer
    End Class

End Namespace
