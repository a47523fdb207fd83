Imports InovarDal.IdentOrmModel
Imports InovarServices.GLOBAL_

Namespace DL54

    ''' <summary>
    ''' The measures the EMAEI approved, written into the global syntheses of professional classes
    ''' (field "Observações"); the text is the one of DL54_SintesesGlobaisService.
    ''' </summary>
    Public Class DL54_SintesesGlobaisProfissionalService

        ''' <summary>Appends their approved measures to the term's field of every other student of the class (all but idMatricula).</summary>
        Public Shared Sub AplicarMedidasTurmaPeriodos(anoLetivo As Integer, idTurma As Integer, periodo As Integer, idMatricula As Integer, utilizadorLog As String, intercalar As Boolean, pkMomentoAvaliacaoIntercalar As String)
            DL54_SintesesGlobaisService.AplicarMedidasTurma(anoLetivo, idTurma, idMatricula, periodo, intercalar, pkMomentoAvaliacaoIntercalar, SinteseGlobalService.CampoObservacoes)
        End Sub

        ''' <summary>Appends their approved measures to the semester moment's field of every other student of the class (all but idMatricula).</summary>
        Public Shared Sub AplicarMedidasTurmaSemestres(anoLetivo As Integer, idTurma As Integer, momento As OrganizacaoPeriodo, idMatricula As Integer, utilizadorLog As String, intercalar As Boolean, pkMomentoAvaliacaoIntercalar As String)
            DL54_SintesesGlobaisService.AplicarMedidasTurma(anoLetivo, idTurma, idMatricula, momento.Numero, intercalar, pkMomentoAvaliacaoIntercalar, SinteseGlobalService.CampoObservacoes)
        End Sub

    End Class

End Namespace
