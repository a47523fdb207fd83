Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>The EMAEI team: periods in which users are its coordinator or permanent members.</summary>
    Partial Public Class DL54_EquipaEMAEIService

        ''' <summary>Whether the user is a permanent member today.</summary>
        Public Shared Function IsEquipaEMAEI_Atual(idUtilizador As Integer) As Boolean
            ' This returns Item1 only, so a user whose only current period is a coordinator period
            ' gets False.
            Return IsEquipaOuCoordenadorEMAEI_Atual(idUtilizador).Item1
        End Function

        ''' <summary>Item1: the user is a permanent member today; Item2: the coordinator today.</summary>
        Public Shared Function IsEquipaOuCoordenadorEMAEI_Atual(idUtilizador As Integer) As Tuple(Of Boolean, Boolean)
            ' Both bounds are inclusive and stored without time, so a period ending today still
            ' counts.
            Dim hoje = Today
            Dim atuais = Store.Dados.EquipaEMAEI.Where(Function(x) x.IdUtilizador = idUtilizador AndAlso x.Inicio <= hoje AndAlso hoje <= x.Termo).ToList
            ' Both flags can be True when the user has current periods of each kind.
            Return Tuple.Create(atuais.Any(Function(x) Not x.Coordenador), atuais.Any(Function(x) x.Coordenador))
        End Function

        ''' <summary>The users that may join the team: the teachers.</summary>
        Public Shared Function GetIdsUtilizadoresParaEquipaEMAEI() As IEnumerable(Of Integer)
            ' Distinct is used because one user can appear in several Docentes rows.
            Return Store.Dados.Docentes.Select(Function(x) x.IdUtilizador).Distinct.ToList
        End Function

        ''' <summary>The first and last day of the school year.</summary>
        Public Shared Function GetMinMaxDates(anoLetivo As Integer) As Tuple(Of Date, Date)
            Dim a = Store.Dados.AnosEscolares.FirstOrDefault(Function(x) x.Id = anoLetivo)
            ' A year with no row falls back to 1 September through 31 August. For example, 2026
            ' gives 01/09/2026–31/08/2027.
            If a Is Nothing Then Return Tuple.Create(New Date(anoLetivo, 9, 1), New Date(anoLetivo + 1, 8, 31))
            Return Tuple.Create(a.DataInicio, a.DataFim)
        End Function

        ''' <summary>The coordinators and members whose periods overlap the range, with their names.</summary>
        Public Shared Function GetEquipaEMAEI(inicio As Date, fim As Date) As List(Of DL54_EquipaEMAEI)
            ' The overlap test is inclusive at both ends and ignores AnoLetivo. A period ending on
            ' the range's first day is included.
            Return Store.Dados.EquipaEMAEI.Where(Function(x) x.Inicio <= fim AndAlso x.Termo >= inicio).
                OrderBy(Function(x) x.Inicio).Select(AddressOf ToDto).ToList
        End Function

        ''' <summary>Adds (Id 0, which then gets its new Id) or updates the entry.</summary>
        Public Shared Sub SaveEquipaEMAEI(elemento As DL54_EquipaEMAEI, anoLetivo As Integer, user As String, ip As String)
            Dim d = Store.Dados
            ' An Id of 0 or less never matches. A positive Id that is not found also creates a new
            ' row, and elemento.Id is then overwritten with the new Id.
            Dim e = d.EquipaEMAEI.FirstOrDefault(Function(x) elemento.Id > 0 AndAlso x.Id = elemento.Id)
            Dim novo = e Is Nothing
            If novo Then
                e = New ElementoEquipaEMAEI With {.Id = Store.NextId(d.EquipaEMAEI, Function(x) x.Id), .AnoLetivo = anoLetivo}
                d.EquipaEMAEI.Add(e)
                elemento.Id = e.Id
            End If
            e.IdUtilizador = elemento.IDUtilizador
            ' The time part is dropped so that the inclusive date comparisons elsewhere cover the
            ' whole first and last day.
            e.Inicio = elemento.Inicio.Date
            e.Termo = elemento.Termo.Date
            e.Coordenador = elemento.IsCoordenador
            ' The name comes from ToDto, for example "Adicionado o coordenador da EMAEI: Nome, de
            ' 01/09/2026 a 31/08/2027." Registar then saves.
            DL54_ConfigLogService.Registar(anoLetivo, DL54_ConfigLogService.GrupoEMAEI,
                                           If(novo, DL54_ConfigLogService.TipoInsercao, DL54_ConfigLogService.TipoAlteracao),
                                           String.Format("{0} {1} da EMAEI: {2}, de {3:dd/MM/yyyy} a {4:dd/MM/yyyy}.", If(novo, "Adicionado", "Alterado"),
                                                         Papel(e.Coordenador), ToDto(e).Nome, e.Inicio, e.Termo), user, ip)
        End Sub

        Public Shared Sub DeleteEquipaEMAEI(id As Integer, nome As String, isCoordenador As Boolean, anoLetivo As Integer, user As String, ip As String)
            ' When no row is removed, nothing is logged or saved. The nome and isCoordenador
            ' arguments are used only in the message.
            If Store.Dados.EquipaEMAEI.RemoveAll(Function(x) x.Id = id) = 0 Then Return
            DL54_ConfigLogService.Registar(anoLetivo, DL54_ConfigLogService.GrupoEMAEI, DL54_ConfigLogService.TipoRemocao,
                                           String.Format("Removido {0} da EMAEI: {1}.", Papel(isCoordenador), nome), user, ip)
        End Sub

        Private Shared Function Papel(coordenador As Boolean) As String
            Return If(coordenador, "o coordenador", "o elemento permanente")
        End Function

        Private Shared Function ToDto(e As ElementoEquipaEMAEI) As DL54_EquipaEMAEI
            ' Nome is filled from UserNameCache by the user id.
            Return New DL54_EquipaEMAEI(e.Id, e.IdUtilizador, e.Inicio, e.Termo, e.Coordenador) With {
                .Nome = EnsinoBasico.UserNameCache.GetUserFullName(e.IdUtilizador)}
        End Function

    End Class

End Namespace
