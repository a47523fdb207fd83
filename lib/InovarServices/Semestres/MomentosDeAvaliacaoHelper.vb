Imports InovarDal
Imports InovarMais.Core.Shared

Namespace InovarServices.Semestres

    ''' <summary>An evaluation moment (a term, PeriodoAvaliacao) of a school year.</summary>
    Public Class MomentoAvaliacao
        ''' <summary>PeriodoAvaliacao.Id.</summary>
        Public Property Id As Integer
        Public Property AnoLetivo As Integer
        ''' <summary>1, 2, 3 within the year.</summary>
        Public Property Numero As Integer
        Public Property Designacao As String
        Public Property DataInicio As Date
        Public Property DataFim As Date
    End Class

    ''' <summary>What a moment's column header shows besides its name: the moment's dates.</summary>
    Public Class ConfigExtraPeriodo
        Public Property DataInicio As Date
        Public Property DataFim As Date
    End Class

    Public NotInheritable Class MomentosDeAvaliacaoHelper

        Private Sub New()
        End Sub

        ''' <summary>Every evaluation moment of every school year, in time order.</summary>
        Public Shared Function TodosOsMomentos() As List(Of MomentoAvaliacao)
            Return Store.Dados.PeriodosAvaliacao.OrderBy(Function(p) p.AnoLetivo).ThenBy(Function(p) p.Numero).
                Select(Function(p) New MomentoAvaliacao With {.Id = p.Id, .AnoLetivo = p.AnoLetivo, .Numero = p.Numero,
                    .Designacao = p.Designacao, .DataInicio = p.DataInicio, .DataFim = p.DataFim}).ToList
        End Function

        ''' <summary>The evaluation moments of a class's year, and the one being evaluated now.</summary>
        Public Class MomentoWithAtivo

            ''' <summary>The moments of the year, in order.</summary>
            Public Property momentos As List(Of MomentoAvaliacao)
            ''' <summary>The moment of the current term.</summary>
            Public Property MomentoAtivo As MomentoAvaliacao
            ''' <summary>The year is organised in semesters (the school's is in terms).</summary>
            Public Property IsSemestres As Boolean
            ''' <summary>Grade proposals are recorded at the year's moments.</summary>
            Public Property UsaPropostas As Boolean

            ''' <summary>
            ''' The moments of the school year of the class, in order; the active one is the current
            ''' term (periodoAtual), or the year's last moment when the term is not one of them.
            ''' </summary>
            Public Shared Function CreateFromSemestresOrClassica(idTurma As Integer, app As AppItem, anoLetivo As Integer, periodoAtual As Integer) As MomentoWithAtivo
                Dim momentos = TodosOsMomentos().Where(Function(m) m.AnoLetivo = anoLetivo).ToList
                Dim ids = momentos.Select(Function(m) m.Id).ToList
                Return New MomentoWithAtivo With {
                    .momentos = momentos,
                    .MomentoAtivo = If(momentos.FirstOrDefault(Function(m) m.Numero = periodoAtual), momentos.LastOrDefault),
                    .IsSemestres = False,
                    .UsaPropostas = Store.Dados.PropostasNota.Any(Function(p) ids.Contains(p.IdMomento))}
            End Function

            ''' <summary>The moment's dates, for its column header.</summary>
            Public Function GetConfigExtraPeriodo(idPeriodo As Integer) As ConfigExtraPeriodo
                Dim m = momentos.First(Function(x) x.Id = idPeriodo)
                Return New ConfigExtraPeriodo With {.DataInicio = m.DataInicio, .DataFim = m.DataFim}
            End Function

        End Class

    End Class

End Namespace
