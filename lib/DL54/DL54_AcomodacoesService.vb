Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>
    ''' The sub-measures ("acomodações") of each measure and year (MedidaDL54 rows with a parent)
    ''' and their sections (SeccaoDL54; the section "" holds those without one).
    ''' </summary>
    Partial Public Class DL54_AcomodacoesService

        ''' <summary>The measure's sub-measures in the year; with ativas given, only those in that state.</summary>
        Public Shared Function Load(anoLetivo As Integer, ativas As Boolean?, idMedidaParent As Integer) As List(Of DL54_Medida)
            Return SubMedidas(anoLetivo, idMedidaParent).Where(Function(x) Not ativas.HasValue OrElse x.Ativa = ativas.Value).
                Select(AddressOf DL54_MedidasService.ToDto).OrderBy(Function(x) x.Categoria.Ordem).ThenBy(Function(x) x.Ordem).ToList
        End Function

        ''' <summary>The measure's sections in the year (the section "" too); only the active ones when apenasAtivas.</summary>
        Public Shared Function LoadCategorias(anoLetivo As Integer, idMedidaParent As Integer, Optional apenasAtivas As Boolean = False) As List(Of DL54_Categoria)
            Return Seccoes(anoLetivo, idMedidaParent).Where(Function(x) x.Ativa OrElse Not apenasAtivas).
                OrderBy(Function(x) x.Ordem).Select(AddressOf ToDto).ToList
        End Function

        ''' <summary>Adds (Id 0) or updates the sub-measure; returns it as saved.</summary>
        Public Shared Function Save(m As DL54_Medida, user As String, ip As String) As DL54_Medida
            Return DL54_MedidasService.Gravar(m, DL54_ConfigLogService.GrupoSubMedidas, "submedida", AddressOf Texto, user, ip)
        End Function

        ''' <summary>Adds (Id 0, which then gets its new Id) or updates the section; the log row only when registarLog.</summary>
        Public Shared Function SaveCategoria(c As DL54_Categoria, user As String, ip As String, registarLog As Boolean) As DL54_Categoria
            Dim d = Store.Dados
            Dim e = d.SeccoesDL54.FirstOrDefault(Function(x) c.Id > 0 AndAlso x.Id = c.Id)
            Dim antes = If(e Is Nothing, Nothing, Texto(e))
            If e Is Nothing Then
                e = New SeccaoDL54 With {.Id = Store.NextId(d.SeccoesDL54, Function(x) x.Id), .AnoLetivo = c.AnoLetivo,
                                         .IdMedidaParent = c.IdMedidaParent, .Ativa = c.Ativa}
                d.SeccoesDL54.Add(e)
                c.Id = e.Id
            End If
            e.Descricao = c.Descricao
            e.Ordem = c.Ordem
            If Not registarLog Then
                Store.Save()
            ElseIf antes Is Nothing Then
                DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoSeccoes, DL54_ConfigLogService.TipoInsercao, "Adicionada a secção " & Texto(e) & ".", user, ip)
            Else
                DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoSeccoes, DL54_ConfigLogService.TipoAlteracao, "Alterada a secção " & antes & " para " & Texto(e) & ".", user, ip)
            End If
            Return ToDto(e)
        End Function

        Public Shared Sub Delete(m As DL54_Medida, user As String, ip As String)
            Dim e = Store.Dados.MedidasDL54.FirstOrDefault(Function(x) x.Id = m.Id)
            If e Is Nothing Then Return
            Store.Dados.MedidasDL54.Remove(e)
            DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoSubMedidas, DL54_ConfigLogService.TipoRemocao, "Eliminada a submedida " & Texto(e) & ".", user, ip)
        End Sub

        ''' <summary>Deletes the section and its sub-measures (every caller asks for cascata).</summary>
        Public Shared Sub DeleteCategoria(c As DL54_Categoria, cascata As Boolean, user As String, ip As String)
            Dim e = Store.Dados.SeccoesDL54.FirstOrDefault(Function(x) x.Id = c.Id)
            If e Is Nothing Then Return
            Store.Dados.SeccoesDL54.Remove(e)
            Store.Dados.MedidasDL54.RemoveAll(Function(x) x.IdMedidaParent = e.IdMedidaParent AndAlso x.IdCategoria = e.Id)
            DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoSeccoes, DL54_ConfigLogService.TipoRemocao,
                     "Eliminada a secção " & Texto(e) & " e as suas submedidas.", user, ip)
        End Sub

        ''' <summary>Stores the sub-measure's Ativa.</summary>
        Public Shared Sub AtivarDesactivar(m As DL54_Medida, user As String, ip As String)
            Dim e = Store.Dados.MedidasDL54.First(Function(x) x.Id = m.Id)
            e.Ativa = m.Ativa
            DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoSubMedidas, DL54_ConfigLogService.TipoAlteracao,
                     If(e.Ativa, "Ativada", "Desativada") & " a submedida " & Texto(e) & ".", user, ip)
        End Sub

        ''' <summary>Stores whether teachers may tick the sub-measure per discipline.</summary>
        Public Shared Sub AtivarDesactivarDisponivelDocentes(m As DL54_Medida, user As String, ip As String)
            Dim e = Store.Dados.MedidasDL54.First(Function(x) x.Id = m.Id)
            e.DisponivelDocentes = m.DisponivelDocentes
            DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoSubMedidas, DL54_ConfigLogService.TipoAlteracao,
                     If(e.DisponivelDocentes, "Disponibilizada aos docentes", "Retirada aos docentes") & " a submedida " & Texto(e) & ".", user, ip)
        End Sub

        ''' <summary>Stores the section's Ativa and gives its sub-measures the same state (every caller asks for cascata).</summary>
        Public Shared Sub AtivarDesactivarCategoria(c As DL54_Categoria, cascata As Boolean, user As String, ip As String)
            Dim e = Store.Dados.SeccoesDL54.First(Function(x) x.Id = c.Id)
            e.Ativa = c.Ativa
            For Each s In SubMedidas(e.AnoLetivo, e.IdMedidaParent).Where(Function(x) x.IdCategoria = e.Id)
                s.Ativa = e.Ativa
            Next
            DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoSeccoes, DL54_ConfigLogService.TipoAlteracao,
                     If(e.Ativa, "Ativada", "Desativada") & " a secção " & Texto(e) & " e as suas submedidas.", user, ip)
        End Sub

        ''' <summary>Whether a student's record refers to the sub-measure.</summary>
        Public Shared Function IsEmUso(id As Integer) As Boolean
            Return Store.Dados.SubMedidasAlunoDL54.Any(Function(x) x.IdSubMedida = id)
        End Function

        ''' <summary>Whether one of the section's sub-measures is in use.</summary>
        Public Shared Function IsCategoriaEmUso(idCategoria As Integer) As Boolean
            Return Store.Dados.MedidasDL54.Any(Function(x) x.IdMedidaParent > 0 AndAlso x.IdCategoria = idCategoria AndAlso IsEmUso(x.Id))
        End Function

        ''' <summary>Stores the order of the given sub-measures (two that swapped places).</summary>
        Public Shared Sub UpdateOrdem(medidas As List(Of DL54_Medida), user As String, ip As String)
            DL54_MedidasService.GravarOrdem(medidas, DL54_ConfigLogService.GrupoSubMedidas, "submedidas", user, ip)
        End Sub

        ''' <summary>Stores the order of the given sections (two that swapped places).</summary>
        Public Shared Sub UpdateOrdemCategorias(categorias As List(Of DL54_Categoria), user As String, ip As String)
            If Not categorias.Any Then Return
            For Each c In categorias
                Store.Dados.SeccoesDL54.First(Function(x) x.Id = c.Id).Ordem = c.Ordem
            Next
            DL54_ConfigLogService.Registar(categorias(0).AnoLetivo, DL54_ConfigLogService.GrupoSeccoes, DL54_ConfigLogService.TipoAlteracao,
                     "Alterada a ordem das secções: " & String.Join(", ", categorias.OrderBy(Function(x) x.Ordem).Select(Function(x) """" & x.Descricao & """ (" & x.Ordem & ")")) & ".", user, ip)
        End Sub

        ''' <summary>The order a new sub-measure of the section takes.</summary>
        Public Shared Function GetNextOrdem(idCategoria As Integer) As Integer
            Return Store.Dados.MedidasDL54.Where(Function(x) x.IdMedidaParent > 0 AndAlso x.IdCategoria = idCategoria).
                Select(Function(x) x.Ordem).DefaultIfEmpty(0).Max() + 1
        End Function

        ''' <summary>Whether the section already has another sub-measure (not idExcluir) with this description (trimmed, any case).</summary>
        Public Shared Function ExisteSubMedida(anoLetivo As Integer, idMedidaParent As Integer, idCategoria As Integer, descricao As String, idExcluir As Integer) As Boolean
            Return SubMedidas(anoLetivo, idMedidaParent).Any(Function(x) x.Id <> idExcluir AndAlso x.IdCategoria = idCategoria AndAlso DL54_MedidasService.MesmaDescricao(x.Descricao, descricao))
        End Function

        Friend Shared Function SubMedidas(anoLetivo As Integer, idMedidaParent As Integer) As IEnumerable(Of MedidaDL54)
            Return Store.Dados.MedidasDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdMedidaParent = idMedidaParent AndAlso idMedidaParent > 0)
        End Function

        Friend Shared Function Seccoes(anoLetivo As Integer, idMedidaParent As Integer) As IEnumerable(Of SeccaoDL54)
            Return Store.Dados.SeccoesDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdMedidaParent = idMedidaParent)
        End Function

        Friend Shared Function ToDto(e As SeccaoDL54) As DL54_Categoria
            If e Is Nothing Then Return Nothing
            Return New DL54_Categoria(e.Id, e.Descricao, e.Ativa, e.Oficial, e.Ordem, e.AnoLetivo, e.IdMedidaParent)
        End Function

        ''' <summary>'"Descrição" da medida "X"' (with the section when it has one).</summary>
        Private Shared Function Texto(e As MedidaDL54) As String
            Dim s = Store.Dados.SeccoesDL54.FirstOrDefault(Function(x) x.Id = e.IdCategoria)
            Return """" & e.Descricao & """" & If(s Is Nothing OrElse String.IsNullOrEmpty(s.Descricao), "", " (secção """ & s.Descricao & """)") & " da medida " & NomeMedida(e.IdMedidaParent)
        End Function

        Private Shared Function Texto(e As SeccaoDL54) As String
            Return """" & e.Descricao & """ da medida " & NomeMedida(e.IdMedidaParent)
        End Function

        Private Shared Function NomeMedida(id As Integer) As String
            Dim m = Store.Dados.MedidasDL54.FirstOrDefault(Function(x) x.Id = id)
            Return """" & If(m Is Nothing, "", m.Descricao) & """"
        End Function

    End Class

End Namespace
