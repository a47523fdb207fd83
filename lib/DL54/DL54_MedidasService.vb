Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    ''' <summary>The support measures of each school year (MedidaDL54 rows with no parent).</summary>
    Partial Public Class DL54_MedidasService

        ''' <summary>The year's measures by category and order; only the active ones when apenasAtivas.</summary>
        Public Shared Function Load(anoLetivo As Integer, Optional apenasAtivas As Boolean = False) As List(Of DL54_Medida)
            Return Medidas(anoLetivo).Where(Function(x) x.Ativa OrElse Not apenasAtivas).
                OrderBy(Function(x) x.IdCategoria).ThenBy(Function(x) x.Ordem).Select(AddressOf ToDto).ToList
        End Function

        ''' <summary>Adds (Id 0) or updates the measure; returns it as saved.</summary>
        Public Shared Function Save(m As DL54_Medida, user As String, ip As String) As DL54_Medida
            Return Gravar(m, DL54_ConfigLogService.GrupoMedidas, "medida", AddressOf Texto, user, ip)
        End Function

        ''' <summary>
        ''' Adds (Id 0) or updates the measure or sub-measure and logs it in the group, naming it
        ''' nome and texto(row); returns it as saved.
        ''' </summary>
        Friend Shared Function Gravar(m As DL54_Medida, grupo As String, nome As String, texto As Func(Of MedidaDL54, String), user As String, ip As String) As DL54_Medida
            Dim d = Store.Dados
            Dim e = d.MedidasDL54.FirstOrDefault(Function(x) m.Id > 0 AndAlso x.Id = m.Id)
            Dim antes = If(e Is Nothing, Nothing, texto(e))
            If e Is Nothing Then
                e = New MedidaDL54 With {.Id = Store.NextId(d.MedidasDL54, Function(x) x.Id), .AnoLetivo = m.AnoLetivo,
                                         .IdMedidaParent = m.IdMedidaParent, .Ordem = m.Ordem, .Ativa = m.Ativa}
                d.MedidasDL54.Add(e)
            End If
            e.IdCategoria = m.Categoria.Id
            e.Descricao = m.Descricao
            e.DisponivelDocentes = m.DisponivelDocentes
            If antes Is Nothing Then
                DL54_ConfigLogService.Registar(e.AnoLetivo, grupo, DL54_ConfigLogService.TipoInsercao, "Adicionada a " & nome & " " & texto(e) & ".", user, ip)
            Else
                DL54_ConfigLogService.Registar(e.AnoLetivo, grupo, DL54_ConfigLogService.TipoAlteracao, "Alterada a " & nome & " " & antes & " para " & texto(e) & ".", user, ip)
            End If
            Return ToDto(e)
        End Function

        ''' <summary>Deletes the measure with its sections and sub-measures.</summary>
        Public Shared Sub Delete(m As DL54_Medida, user As String, ip As String)
            Dim d = Store.Dados
            Dim e = d.MedidasDL54.FirstOrDefault(Function(x) x.Id = m.Id)
            If e Is Nothing Then Return
            d.MedidasDL54.RemoveAll(Function(x) x.Id = e.Id OrElse x.IdMedidaParent = e.Id)
            d.SeccoesDL54.RemoveAll(Function(x) x.IdMedidaParent = e.Id)
            DL54_ConfigLogService.Registar(e.AnoLetivo, DL54_ConfigLogService.GrupoMedidas, DL54_ConfigLogService.TipoRemocao,
                                           "Eliminada a medida " & Texto(e) & " e as suas submedidas.", user, ip)
        End Sub

        ''' <summary>Whether a process refers to the measure or a student's record to one of its sub-measures.</summary>
        Public Shared Function IsEmUso(idMedida As Integer) As Boolean
            Return Store.Dados.ProcessoMedidasDL54.Any(Function(x) x.IdMedida = idMedida) OrElse
                   Store.Dados.MedidasDL54.Any(Function(x) x.IdMedidaParent = idMedida AndAlso DL54_AcomodacoesService.IsEmUso(x.Id))
        End Function

        Public Shared Sub AtivarDesativar(anoLetivo As Integer, idMedida As Integer, descricao As String, ativa As Boolean, user As String, ip As String)
            Dim e = Store.Dados.MedidasDL54.First(Function(x) x.Id = idMedida)
            e.Ativa = ativa
            DL54_ConfigLogService.Registar(anoLetivo, DL54_ConfigLogService.GrupoMedidas, DL54_ConfigLogService.TipoAlteracao,
                                           If(ativa, "Ativada", "Desativada") & " a medida """ & descricao & """.", user, ip)
        End Sub

        ''' <summary>Stores the order of the given measures (two that swapped places).</summary>
        Public Shared Sub UpdateOrdem(medidas As List(Of DL54_Medida), user As String, ip As String)
            GravarOrdem(medidas, DL54_ConfigLogService.GrupoMedidas, "medidas", user, ip)
        End Sub

        ''' <summary>Stores the order of the measures or sub-measures and logs it in the group, naming them nome.</summary>
        Friend Shared Sub GravarOrdem(medidas As List(Of DL54_Medida), grupo As String, nome As String, user As String, ip As String)
            If Not medidas.Any Then Return
            For Each m In medidas
                Store.Dados.MedidasDL54.First(Function(x) x.Id = m.Id).Ordem = m.Ordem
            Next
            DL54_ConfigLogService.Registar(medidas(0).AnoLetivo, grupo, DL54_ConfigLogService.TipoAlteracao,
                                           "Alterada a ordem das " & nome & ": " & String.Join(", ", medidas.OrderBy(Function(x) x.Ordem).Select(Function(x) """" & x.Descricao & """ (" & x.Ordem & ")")) & ".", user, ip)
        End Sub

        ''' <summary>The order a new measure of the category takes in the session's school year.</summary>
        Public Shared Function GetNextOrdem(idCategoria As Integer) As Integer
            Dim ano = EnsinoBasico.SessionHelper.GetFromSession().AnoLectivo.Inteiro
            Return Medidas(ano).Where(Function(x) x.IdCategoria = idCategoria).Select(Function(x) x.Ordem).DefaultIfEmpty(0).Max() + 1
        End Function

        ''' <summary>Whether the year already has another measure (not idExcluir) of the category with this description (trimmed, any case).</summary>
        Public Shared Function ExisteMedida(anoLetivo As Integer, idCategoria As Integer, descricao As String, idExcluir As Integer) As Boolean
            Return Medidas(anoLetivo).Any(Function(x) x.Id <> idExcluir AndAlso x.IdCategoria = idCategoria AndAlso MesmaDescricao(x.Descricao, descricao))
        End Function

        Friend Shared Function Medidas(anoLetivo As Integer) As IEnumerable(Of MedidaDL54)
            Return Store.Dados.MedidasDL54.Where(Function(x) x.AnoLetivo = anoLetivo AndAlso x.IdMedidaParent = 0)
        End Function

        Friend Shared Function MesmaDescricao(a As String, b As String) As Boolean
            Return String.Equals(If(a, "").Trim, If(b, "").Trim, StringComparison.CurrentCultureIgnoreCase)
        End Function

        Private Shared Function Texto(e As MedidaDL54) As String
            Return DL54_Medida_Categoria.FromID(e.IdCategoria).Descricao.ToLower & " """ & e.Descricao & """"
        End Function

        Friend Shared Function ToDto(e As MedidaDL54) As DL54_Medida
            Return New DL54_Medida(e.AnoLetivo, e.IdMedidaParent) With {
                .Id = e.Id, .Descricao = e.Descricao, .Ordem = e.Ordem, .Ativa = e.Ativa, .Oficial = e.Oficial,
                .DisponivelDocentes = e.DisponivelDocentes, .CodigoOficial = e.CodigoOficial,
                .Categoria = If(e.IdMedidaParent = 0, DL54_Medida_Categoria.FromID(e.IdCategoria),
                                DL54_AcomodacoesService.ToDto(Store.Dados.SeccoesDL54.FirstOrDefault(Function(s) s.Id = e.IdCategoria)))}
        End Function

    End Class

End Namespace
