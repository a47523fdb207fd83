Imports InovarDal

Namespace DL54

    Partial Public Class DL54_EquipaEMAEIService

        ''' <summary>The special-education teachers, user id → name, by name.</summary>
        Public Shared Function GetUtilizadoresEducacaoEspecial() As Dictionary(Of Integer, String)
            ' Users are filtered by the special-education flag and sorted by Nome before
            ' ToDictionary, which throws if an Id repeats.
            Return Store.Dados.Utilizadores.Where(Function(x) x.DocenteEducacaoEspecial).OrderBy(Function(x) x.Nome).ToDictionary(Function(x) x.Id, Function(x) x.Nome)
        End Function

    End Class

End Namespace
