Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarServices

Namespace DL54

    ''' <summary>A school year's DL 54 configuration as a whole: official defaults, copy from another year, signatures.</summary>
    Public Class DL54_ConfigService

        ''' <summary>Whether the year has an active measure.</summary>
        Public Shared Function ExistemMedidasConfiguradas(anoLetivo As Integer) As Boolean
            Return DL54_MedidasService.Medidas(anoLetivo).Any(Function(x) x.Ativa)
        End Function

        ''' <summary>Whether the year has an active sub-measure of an active measure.</summary>
        Public Shared Function ExistemAcomodacoesConfiguradas(anoLetivo As Integer) As Boolean
            ' Only active measures are examined, so an active sub-measure under an inactive
            ' measure does not count. Any stops at the first active sub-measure found.
            Return DL54_MedidasService.Medidas(anoLetivo).Where(Function(x) x.Ativa).
                Any(Function(m) DL54_AcomodacoesService.SubMedidas(anoLetivo, m.Id).Any(Function(x) x.Ativa))
        End Function

        ''' <summary>Whether the year has the official measures.</summary>
        Public Shared Function TemMedidasSubMedidasOficiaisNoAno(anoLetivo As Integer) As Boolean
            ' Only the Oficial flag is checked, so a single official measure is enough, even if it
            ' is inactive or other definitions are absent.
            Return DL54_MedidasService.Medidas(anoLetivo).Any(Function(x) x.Oficial)
        End Function

        ''' <summary>
        ''' Gives the year the official measures, sections and sub-measures it lacks (see
        ''' DL54_MedidasOficiais), active or not as ativas says.
        ''' </summary>
        Public Shared Sub RecuperarMedidasSubMedidasDefaults(anoLetivo As Integer, ativas As Boolean, user As String, ip As String)
            Dim d = Store.Dados
            ' Each definition is matched by CodigoOficial, not by description, so running this
            ' again adds only what is missing. Rows that already exist keep their Ativa and Ordem
            ' whatever ativas says.
            For Each def In DL54_MedidasOficiais.GetDefinicoes()
                Dim m = DL54_MedidasService.Medidas(anoLetivo).FirstOrDefault(Function(x) x.CodigoOficial = def.Codigo)
                If m Is Nothing Then
                    ' The new measure goes after the last one in its category. For example, orders
                    ' 1, 2 and 5 give 6, and an empty category gives 1. The row is added only
                    ' after this value is computed.
                    m = New MedidaDL54 With {.Id = Store.NextId(d.MedidasDL54, Function(x) x.Id), .AnoLetivo = anoLetivo, .IdCategoria = def.IdCategoria,
                        .Descricao = def.Descricao, .Ativa = ativas, .Oficial = True, .CodigoOficial = def.Codigo,
                        .Ordem = ProximaOrdem(DL54_MedidasService.Medidas(anoLetivo).Where(Function(x) x.IdCategoria = def.IdCategoria))}
                    d.MedidasDL54.Add(m)
                End If
                ' Sections are looked up only under this measure, so the same section code under
                ' two measures gives two separate rows.
                For Each defSeccao In def.Seccoes
                    Dim s = DL54_AcomodacoesService.Seccoes(anoLetivo, m.Id).FirstOrDefault(Function(x) x.CodigoOficial = defSeccao.Codigo)
                    If s Is Nothing Then
                        ' The order is one more than the measure's highest section order, or 1 for
                        ' its first section.
                        s = New SeccaoDL54 With {.Id = Store.NextId(d.SeccoesDL54, Function(x) x.Id), .AnoLetivo = anoLetivo, .IdMedidaParent = m.Id,
                            .Descricao = defSeccao.Descricao, .Ativa = ativas, .Oficial = True, .CodigoOficial = defSeccao.Codigo,
                            .Ordem = DL54_AcomodacoesService.Seccoes(anoLetivo, m.Id).Select(Function(x) x.Ordem).DefaultIfEmpty(0).Max() + 1}
                        d.SeccoesDL54.Add(s)
                    End If
                    For Each defSub In defSeccao.SubMedidas
                        ' The sub-measure is skipped if any sub-measure of the measure already has
                        ' the code, in whatever section it sits. A sub-measure that was moved to
                        ' another section is therefore not added again.
                        If DL54_AcomodacoesService.SubMedidas(anoLetivo, m.Id).Any(Function(x) x.CodigoOficial = defSub.Codigo) Then Continue For
                        ' For a sub-measure, IdCategoria holds the Id of its section (s.Id). For a
                        ' top-level measure, it holds the category id.
                        d.MedidasDL54.Add(New MedidaDL54 With {.Id = Store.NextId(d.MedidasDL54, Function(x) x.Id), .AnoLetivo = anoLetivo,
                            .IdMedidaParent = m.Id, .IdCategoria = s.Id, .Descricao = defSub.Descricao, .Ativa = ativas, .Oficial = True,
                            .CodigoOficial = defSub.Codigo, .Ordem = DL54_AcomodacoesService.GetNextOrdem(s.Id)})
                    Next
                Next
            Next
            ' The log row and save come once, after the whole loop, so all the added rows are
            ' written together. The message says so when they were added inactive.
            DL54_ConfigLogService.Registar(anoLetivo, DL54_ConfigLogService.GrupoConfiguracao, DL54_ConfigLogService.TipoInsercao,
                "Disponibilizadas as medidas e submedidas oficiais do Decreto-Lei n.º 54/2018" & If(ativas, ".", ", não ativas."), user, ip)
        End Sub

        ''' <summary>
        ''' Applies the origin year's measures (state and order of the official ones, the school's own
        ''' ones), sections and sub-measures, and EMAEI team (its dates moved into the destination
        ''' year) to the destination year. With defaults, the destination first gets the official
        ''' rows it lacks. The message says what was done, or why nothing was.
        ''' </summary>
        Public Shared Function RecuperarDeAno(defaults As Boolean, anoOrigem As Integer, anoDestino As Integer, medidas As Boolean, subMedidas As Boolean, emaei As Boolean, user As String, ip As String) As ValidationResult
            Dim d = Store.Dados
            Dim origem = DL54_ConfigLogService.NomeAno(anoOrigem)
            Dim equipa = d.EquipaEMAEI.Where(Function(x) x.AnoLetivo = anoOrigem).ToList
            ' The checks run in this order: nothing chosen, then an origin with no measures (only
            ' when measures or sub-measures are requested), then an origin with no team. The first
            ' failure returns before anything is changed, logged or saved.
            If Not (medidas OrElse subMedidas OrElse emaei) Then
                Return ValidationResult.NotValidResult("Tem de escolher pelo menos uma das configurações a aplicar.")
            ElseIf (medidas OrElse subMedidas) AndAlso Not DL54_MedidasService.Medidas(anoOrigem).Any Then
                Return ValidationResult.NotValidResult("O ano letivo " & origem & " não tem medidas configuradas.")
            ElseIf emaei AndAlso Not equipa.Any Then
                Return ValidationResult.NotValidResult("O ano letivo " & origem & " não tem a equipa EMAEI definida.")
            End If
            ' Defaults are always added inactive here, with their own log row and save. The copy
            ' below then gives each matched row the origin's Ativa and Ordem.
            If defaults Then RecuperarMedidasSubMedidasDefaults(anoDestino, False, user, ip)

            Dim aplicadas As New List(Of String)
            If medidas OrElse subMedidas Then
                For Each o In DL54_MedidasService.Medidas(anoOrigem).ToList
                    ' The criar argument is medidas. With only sub-measures chosen, destination
                    ' measures are neither created nor changed, and an origin measure with no
                    ' destination match has its sub-measures skipped. A parent of 0 marks a
                    ' top-level measure.
                    Dim m = Copia(o, DL54_MedidasService.Medidas(anoDestino), anoDestino, 0, o.IdCategoria, medidas)
                    If m Is Nothing OrElse Not subMedidas Then Continue For
                    For Each os In DL54_AcomodacoesService.Seccoes(anoOrigem, o.Id).ToList
                        ' An official section is matched by code. A section of the school's own is
                        ' matched by MesmaDescricao, and only against the destination's
                        ' non-official sections.
                        Dim s = DL54_AcomodacoesService.Seccoes(anoDestino, m.Id).FirstOrDefault(Function(x) If(os.Oficial, x.CodigoOficial = os.CodigoOficial, Not x.Oficial AndAlso DL54_MedidasService.MesmaDescricao(x.Descricao, os.Descricao)))
                        If s Is Nothing Then
                            s = New SeccaoDL54 With {.Id = Store.NextId(d.SeccoesDL54, Function(x) x.Id), .AnoLetivo = anoDestino, .IdMedidaParent = m.Id,
                                                     .Descricao = os.Descricao, .Oficial = os.Oficial, .CodigoOficial = os.CodigoOficial}
                            d.SeccoesDL54.Add(s)
                        End If
                        ' A new section gets no Ativa or Ordem when it is created. These two lines
                        ' set both fields for new and existing sections alike.
                        s.Ativa = os.Ativa
                        s.Ordem = os.Ordem
                        ' The origin's sub-measures of this section are those whose IdCategoria
                        ' equals the origin section's Id. They are copied with criar set to True,
                        ' under the destination section s.
                        For Each osm In DL54_AcomodacoesService.SubMedidas(anoOrigem, o.Id).Where(Function(x) x.IdCategoria = os.Id).ToList
                            Copia(osm, DL54_AcomodacoesService.SubMedidas(anoDestino, m.Id), anoDestino, m.Id, s.Id, True)
                        Next
                        ' The copied orders may clash with the destination's own sub-measures, so
                        ' the section's rows are renumbered 1 to n.
                        Renumerar(DL54_AcomodacoesService.SubMedidas(anoDestino, m.Id).Where(Function(x) x.IdCategoria = s.Id))
                    Next
                    ' The measure's sections are renumbered by order, then by Id. For example,
                    ' orders 2, 2 and 5 with Ids 10, 7 and 3 become Id 7 = 1, Id 10 = 2 and Id 3 =
                    ' 3.
                    Dim seccoes = DL54_AcomodacoesService.Seccoes(anoDestino, m.Id).OrderBy(Function(x) x.Ordem).ThenBy(Function(x) x.Id).ToList
                    For i = 0 To seccoes.Count - 1
                        seccoes(i).Ordem = i + 1
                    Next
                Next
                ' Top-level measures are renumbered separately in each category returned by
                ' DL54_Medida_Categoria.GetAll. A measure whose IdCategoria is not in that list
                ' keeps its Ordem.
                For Each categoria In DL54_Medida_Categoria.GetAll()
                    Renumerar(DL54_MedidasService.Medidas(anoDestino).Where(Function(x) x.IdCategoria = categoria.Id))
                Next
                If medidas Then aplicadas.Add("medidas")
                If subMedidas Then aplicadas.Add("submedidas")
            End If
            If emaei Then
                ' Dates are shifted by the difference in years. Copying 2025 to 2026 moves
                ' 01/09/2025–31/08/2026 to 01/09/2026–31/08/2027. AddYears turns 29 February into
                ' 28 February when the target year is not a leap year.
                Dim anos = anoDestino - anoOrigem
                For Each o In equipa
                    Dim inicio = o.Inicio.AddYears(anos), termo = o.Termo.AddYears(anos)
                    ' The duplicate check searches every year's rows for the same user, role and
                    ' shifted dates, so applying the same copy twice adds nothing the second time.
                    If d.EquipaEMAEI.Any(Function(x) x.IdUtilizador = o.IdUtilizador AndAlso x.Coordenador = o.Coordenador AndAlso x.Inicio = inicio AndAlso x.Termo = termo) Then Continue For
                    d.EquipaEMAEI.Add(New ElementoEquipaEMAEI With {.Id = Store.NextId(d.EquipaEMAEI, Function(x) x.Id), .AnoLetivo = anoDestino,
                        .IdUtilizador = o.IdUtilizador, .Coordenador = o.Coordenador, .Inicio = inicio, .Termo = termo})
                Next
                ' This label is added even if every entry was skipped as a duplicate.
                aplicadas.Add("equipa EMAEI")
            End If

            Dim msg = "Foram aplicadas as configurações do ano letivo " & origem & " (" & String.Join(", ", aplicadas) & ")."
            ' This one log row, and the save inside Registar, persist every change the copy made.
            DL54_ConfigLogService.Registar(anoDestino, DL54_ConfigLogService.GrupoConfiguracao, DL54_ConfigLogService.TipoAlteracao, msg, user, ip)
            Return New ValidationResult(True, msg)
        End Function

        ''' <summary>
        ''' The destination's row matching the origin's (an official one by its code, the school's by
        ''' its description), created when missing and criar; it takes the origin's state and order.
        ''' </summary>
        Private Shared Function Copia(o As MedidaDL54, destino As IEnumerable(Of MedidaDL54), anoDestino As Integer, idMedidaParent As Integer, idCategoria As Integer, criar As Boolean) As MedidaDL54
            ' The match is limited to rows with the same IdCategoria, which is the category for
            ' measures and the section Id for sub-measures. Official rows match by code; the
            ' school's own rows match by MesmaDescricao, and only against non-official rows.
            Dim m = destino.FirstOrDefault(Function(x) x.IdCategoria = idCategoria AndAlso
                If(o.Oficial, x.CodigoOficial = o.CodigoOficial, Not x.Oficial AndAlso DL54_MedidasService.MesmaDescricao(x.Descricao, o.Descricao)))
            ' When criar is False, an existing match is returned unchanged and a missing one gives
            ' Nothing.
            If m Is Nothing AndAlso criar Then
                m = New MedidaDL54 With {.Id = Store.NextId(Store.Dados.MedidasDL54, Function(x) x.Id), .AnoLetivo = anoDestino,
                    .IdMedidaParent = idMedidaParent, .IdCategoria = idCategoria, .Descricao = o.Descricao, .Oficial = o.Oficial, .CodigoOficial = o.CodigoOficial}
                Store.Dados.MedidasDL54.Add(m)
            End If
            ' Ordem is copied as it is and may clash with other rows, so callers run Renumerar
            ' afterwards.
            If m IsNot Nothing AndAlso criar Then
                m.Ativa = o.Ativa
                m.Ordem = o.Ordem
                m.DisponivelDocentes = o.DisponivelDocentes
            End If
            Return m
        End Function

        ''' <summary>Numbers the rows 1, 2, 3 … in their present order, so that moving up and down finds each neighbour.</summary>
        Private Shared Sub Renumerar(linhas As IEnumerable(Of MedidaDL54))
            Dim i = 0
            ' Ties on Ordem are broken by Id. For example, orders 3, 3 and 7 with Ids 5, 2 and 9
            ' become Id 2 = 1, Id 5 = 2 and Id 9 = 3. Empty input changes nothing.
            For Each m In linhas.OrderBy(Function(x) x.Ordem).ThenBy(Function(x) x.Id).ToList
                i += 1
                m.Ordem = i
            Next
        End Sub

        Private Shared Function ProximaOrdem(linhas As IEnumerable(Of MedidaDL54)) As Integer
            ' The result is one more than the highest order. For example, orders 1 and 4 give 5,
            ' and no rows give 1.
            Return linhas.Select(Function(x) x.Ordem).DefaultIfEmpty(0).Max() + 1
        End Function

        ''' <summary>The year's signature; both fields "" when none was saved.</summary>
        Public Shared Function AssinaturasGet(anoLetivo As Integer) As DL54_Assinaturas
            Dim a = Store.Dados.AssinaturasDL54.FirstOrDefault(Function(x) x.AnoLetivo = anoLetivo)
            If a Is Nothing Then Return New DL54_Assinaturas
            ' A stored Nothing in either field is returned as "".
            Return New DL54_Assinaturas With {.Cargo = If(a.Cargo, ""), .Nome = If(a.Nome, "")}
        End Function

        ''' <summary>Stores the year's signature (a blank pair clears it).</summary>
        Public Shared Sub AssinaturasSave(anoLetivo As Integer, assinaturas As DL54_Assinaturas, user As String, ip As String)
            Dim d = Store.Dados
            ' Each year has at most one signature row here. It is created on the first save.
            Dim a = d.AssinaturasDL54.FirstOrDefault(Function(x) x.AnoLetivo = anoLetivo)
            If a Is Nothing Then
                a = New AssinaturaDL54 With {.AnoLetivo = anoLetivo}
                d.AssinaturasDL54.Add(a)
            End If
            ' A Nothing in either field is stored as "", so the emptiness check below works.
            a.Cargo = If(assinaturas.Cargo, "")
            a.Nome = If(assinaturas.Nome, "")
            ' When both fields are "", the message records that the signature was removed.
            ' Otherwise it logs "Cargo, Nome". Registar then saves.
            DL54_ConfigLogService.Registar(anoLetivo, DL54_ConfigLogService.GrupoAssinaturas, DL54_ConfigLogService.TipoAlteracao,
                If(a.Cargo = "" AndAlso a.Nome = "", "Retirada a assinatura dos documentos.", "Assinatura dos documentos: " & a.Cargo & ", " & a.Nome & "."), user, ip)
        End Sub

    End Class

End Namespace
