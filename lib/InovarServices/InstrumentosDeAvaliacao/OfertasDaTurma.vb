Namespace InovarServices.InstrumentosDeAvaliacao

    ''' <summary>A discipline offered to a class (a row of its curricular matrix), with its shifts.</summary>
    Public Class OfertasDaTurma
        Public Property IdOfertaCurricular As Integer
        ''' <summary>The discipline's name.</summary>
        Public Property Disciplina As String
        Public Property IDDisciplina As Integer
        Public Property IDMatrizCurricular As Integer
        Public Property IDGrupoOpcaoDisciplinar As Integer
        Public Property IdTipo As Integer
        ''' <summary>The offer's shifts (OfertaTurno.Id).</summary>
        Public Property IDsOfertaTurno As Integer()
    End Class

End Namespace
