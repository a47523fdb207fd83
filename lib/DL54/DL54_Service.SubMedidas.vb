Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_Service

        ''' <summary>The Id of the student's active process in the year; 0 when the student is not flagged.</summary>
        Public Shared Function GetIdProcessoAtivo(idAluno As Integer, anoLetivo As Integer) As Integer
            Dim p = ProcessoAtivo(idAluno, anoLetivo)
            Return If(p Is Nothing, 0, p.Id)
        End Function

        ''' <summary>Whether the process has an additional measure validated by the EMAEI.</summary>
        Public Shared Function TemMedidasAdicionaisDecididas(idProcesso As Integer) As Boolean
            Return Store.Dados.ProcessoMedidasDL54.Any(Function(x) x.IdProcesso = idProcesso AndAlso x.Decidida AndAlso x.IdCategoria = DL54_Medida_Categoria.Adicionais.Id)
        End Function

        ''' <summary>Stores the process's three texts, with a log row for each one changed.</summary>
        Public Shared Sub UpdateFundamentacoesProcesso(idProcesso As Integer, fundamentacao As String, estrategias As String, insuficiencia As String, user As String, ip As String)
            Dim p = Store.Dados.ProcessosDL54.FirstOrDefault(Function(x) x.Id = idProcesso)
            If p Is Nothing Then Return
            Dim log = Sub(descricao As String) DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoFundamentacao, DL54_ProcessoLogService.TipoAlteracao, descricao, user, 0, ip, False)
            If Texto(p.Fundamentacao) <> Texto(fundamentacao) Then log("Razões que levaram à necessidade de medidas: " & Texto(fundamentacao))
            If Texto(p.EstrategiasDificuldades) <> Texto(estrategias) Then log("Estratégias utilizadas: " & Texto(estrategias))
            If Texto(p.IneficienciaMedidas) <> Texto(insuficiencia) Then log("Razões da insuficiência das medidas universais e seletivas: " & Texto(insuficiencia))
            p.Fundamentacao = Texto(fundamentacao)
            p.EstrategiasDificuldades = Texto(estrategias)
            p.IneficienciaMedidas = Texto(insuficiencia)
            Store.Save()
        End Sub

        ''' <summary>The student's active process of the year; Nothing when the student is not flagged.</summary>
        Friend Shared Function ProcessoAtivo(idAluno As Integer, anoLetivo As Integer) As ProcessoDL54
            Dim s = Store.Dados.SinalizacoesDL54.FirstOrDefault(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = anoLetivo)
            If s Is Nothing Then Return Nothing
            Return Store.Dados.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
        End Function

        ''' <summary>The measures of which the student has sub-measures in some discipline of the year.</summary>
        Friend Shared Function MedidasComSubMedidas(idAluno As Integer, anoLetivo As Integer) As HashSet(Of Integer)
            Dim d = Store.Dados
            Dim ids = New HashSet(Of Integer)(d.SubMedidasAlunoDL54.Where(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = anoLetivo).Select(Function(x) x.IdSubMedida))
            Return New HashSet(Of Integer)(d.MedidasDL54.Where(Function(x) ids.Contains(x.Id) AndAlso x.IdMedidaParent > 0).Select(Function(x) x.IdMedidaParent))
        End Function

        ''' <summary>
        ''' Brings the given measures of the process (those whose sub-measures changed) in line with
        ''' the student's sub-measures: a measure with sub-measures left is proposed and, with
        ''' decidir (the EMAEI), validated; one with none left is taken out (by a teacher, only while
        ''' the EMAEI has not validated it). Writes the process log, not the data file.
        ''' </summary>
        Friend Shared Sub AtualizarMedidasPelasSubMedidas(p As ProcessoDL54, idAluno As Integer, anoLetivo As Integer, idsMedida As IEnumerable(Of Integer), decidir As Boolean,
                                                         user As String, idUtilizador As Integer, ip As String)
            Dim d = Store.Dados
            Dim log = Sub(tipo As String, descricao As String) DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoMedidas, tipo, descricao, user, idUtilizador, ip, False)
            Dim comSubMedidas = MedidasComSubMedidas(idAluno, anoLetivo)
            For Each idMedida In idsMedida.Distinct.ToList
                Dim pm = d.ProcessoMedidasDL54.FirstOrDefault(Function(x) x.IdProcesso = p.Id AndAlso x.IdMedida = idMedida)
                If comSubMedidas.Contains(idMedida) Then
                    If pm Is Nothing Then
                        pm = New ProcessoMedidaDL54 With {.Id = Store.NextId(d.ProcessoMedidasDL54, Function(x) x.Id), .IdProcesso = p.Id, .IdMedida = idMedida,
                            .IdCategoria = d.MedidasDL54.First(Function(x) x.Id = idMedida).IdCategoria, .Proposta = True, .Decidida = decidir,
                            .DataValidacao = If(decidir, Today, CType(Nothing, Date?))}
                        d.ProcessoMedidasDL54.Add(pm)
                        log(DL54_ProcessoLogService.TipoInsercao, "Medida " & NomeMedida(idMedida) & ": " & EstadoMedida(pm) & " (submedidas por disciplina).")
                    ElseIf Not pm.Proposta OrElse (decidir AndAlso Not pm.Decidida) Then
                        Dim antes = EstadoMedida(pm)
                        pm.Proposta = True
                        If decidir AndAlso Not pm.Decidida Then
                            pm.Decidida = True
                            pm.DataValidacao = Today
                        End If
                        log(DL54_ProcessoLogService.TipoAlteracao, "Medida " & NomeMedida(idMedida) & ": de " & antes & " para " & EstadoMedida(pm) & " (submedidas por disciplina).")
                    End If
                ElseIf pm IsNot Nothing AndAlso (decidir OrElse Not pm.Decidida) Then
                    d.ProcessoMedidasDL54.Remove(pm)
                    log(DL54_ProcessoLogService.TipoRemocao, "Retirada a medida " & NomeMedida(idMedida) & ", que deixou de ter submedidas por disciplina.")
                End If
            Next
        End Sub

    End Class

End Namespace
