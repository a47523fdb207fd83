Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_AcomodacoesAlunoService

        ''' <summary>The disciplines of the enrolment in which the student has sub-measures.</summary>
        Public Shared Function GetDisciplinasAlunoComAcomodacoes(idMatricula As Integer, app As InovarMais.Core.Shared.AppItem) As List(Of DL54_AlunoAcomodacoesDisciplina)
            ' An unknown enrolment, or one whose class is not in the data file, gives an empty
            ' list instead of failing; the school year is taken from the enrolment's class.
            Dim d = Store.Dados
            Dim m = d.Matriculas.FirstOrDefault(Function(x) x.Id = idMatricula)
            Dim t = If(m Is Nothing, Nothing, d.Turmas.FirstOrDefault(Function(x) x.Id = m.IdTurma))
            If t Is Nothing Then Return New List(Of DL54_AlunoAcomodacoesDisciplina)
            ' The year-wide list covers every enrolment and application of the student, so it is
            ' narrowed to this enrolment and this application.
            Return GetDisciplinasAlunoComAcomodacoesAnoLetivo(t.AnoLetivo, m.IdAluno).
                Where(Function(x) x.DadosAlunoEDisciplina.IdMatricula = idMatricula AndAlso x.DadosAlunoEDisciplina.AplicacaoOrigem = app).ToList
        End Function

        ''' <summary>
        ''' The sub-measures of the student's discipline: those stored (Id &gt; 0) and, with
        ''' incluirDisponiveis, the year's other active ones (Id 0).
        ''' </summary>
        Public Shared Function GetAcomodacoesAlunoDisciplina(dados As DadosAlunoDisciplina, incluirDisponiveis As Boolean) As List(Of DL54_AlunoAcomodacoes)
            ' Materialised once, because the list is read again by the Any check when the
            ' available sub-measures are added.
            Dim guardadas = DaDisciplina(dados).ToList
            Dim subMedidas = DL54_AcomodacoesService.LoadByIds(guardadas.Select(Function(x) x.IdSubMedida))
            ' Stored rows keep their Id, teacher and date; First throws if LoadByIds returned no
            ' sub-measure with a row's IdSubMedida.
            Dim res = guardadas.Select(Function(x) New DL54_AlunoAcomodacoes With {.Id = x.Id, .IdProfessor = x.IdProfessor, .Data = x.Data,
                                                                                 .Acomodacao = subMedidas.First(Function(s) s.Id = x.IdSubMedida)}).ToList
            If incluirDisponiveis Then
                ' Only active sub-measures not already stored in this discipline are added, with
                ' Id 0 and no teacher or date. For example, stored 5 and 7 and active 5, 6, 7 and
                ' 8 append 6 and 8 after the stored rows.
                res.AddRange(DL54_AcomodacoesService.LoadAtivas(dados.AnoLetivo, Nothing, Nothing).Where(Function(s) Not guardadas.Any(Function(x) x.IdSubMedida = s.Id)).
                             Select(Function(s) New DL54_AlunoAcomodacoes With {.Acomodacao = s}))
            End If
            Return res
        End Function

        ''' <summary>The student's sub-measures of the year, in every discipline of every enrolment.</summary>
        Public Shared Function GetAcomodacoesAlunoDisciplinas(idAluno As Integer, anoLetivo As Integer) As List(Of DL54_Sub_MedidaAlunoDisciplina)
            ' Filters only by student and year, so rows of every application, enrolment and
            ' discipline are included; each row's discipline name is looked up separately through
            ' Dados.
            Return Store.Dados.SubMedidasAlunoDL54.Where(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = anoLetivo).
                Select(Function(x) New DL54_Sub_MedidaAlunoDisciplina(x.Id, x.IdSubMedida, x.IdProfessor, x.Data, Dados(x), False, Nothing, "")).ToList
        End Function

        ''' <summary>The warning shown when imported sub-measures wait to be confirmed.</summary>
        Public Shared Function GetMessageSubmedidasImportadas() As String
            Return "Este aluno tem submedidas importadas do ano letivo anterior, que ainda não foram confirmadas." & Environment.NewLine &
                   "Reveja-as e grave, para que fiquem registadas neste ano letivo."
        End Function

        ''' <summary>
        ''' Saves the EMAEI's changes of sub-measures (new rows, removed rows, imported rows taken
        ''' over), then brings the student's active process in line: the measures of the changed
        ''' sub-measures are proposed and validated, or taken out when none is left.
        ''' </summary>
        Public Shared Sub SaveAcomodacoesAlunoAndAtualizaMedidasEMAEI(medidas As List(Of DL54_SubMedidasAlunoDisciplina), user As String, ip As String, idUtilizador As Integer)
            ' Flattens each group into pairs of sub-measure and row, so every row keeps the
            ' sub-measure it belongs to.
            Dim linhas = medidas.SelectMany(Function(m) m.AcomodacoesAlunosDisciplinas.Select(Function(x) Tuple.Create(m.SubMedida, x))).ToList
            ' With no rows the method returns before Store.Save, so nothing is written.
            If Not linhas.Any Then Return
            For Each l In linhas
                Dim x = l.Item2
                ' New rows (Id 0) are stamped with the current time; existing rows pass their own
                ' date, and Guardar writes it only when it takes over an imported row.
                Guardar(x.DadosAlunoDisciplina, x.Id, l.Item1.Id, x.IdProfessor, If(x.Id = 0, Now, x.Data), x.Deleted, user, ip)
            Next
            ' Rows are grouped by student and year, so each active process is updated once with
            ' the parent measures of all its changed sub-measures, removed ones included.
            For Each aluno In linhas.GroupBy(Function(x) Tuple.Create(x.Item2.DadosAlunoDisciplina.IdAluno, x.Item2.DadosAlunoDisciplina.AnoLetivo))
                Dim p = DL54_Service.ProcessoAtivo(aluno.Key.Item1, aluno.Key.Item2)
                If p IsNot Nothing Then
                    ' Passes True as the fifth argument, where the teacher's save passes False.
                    DL54_Service.AtualizarMedidasPelasSubMedidas(p, aluno.Key.Item1, aluno.Key.Item2, aluno.Select(Function(x) x.Item1.IdMedidaParent), True, user, idUtilizador, ip)
                End If
            Next
            ' One save at the end writes every row, log row and process change made in memory
            ' above.
            Store.Save()
        End Sub

        ''' <summary>
        ''' Saves a teacher's changes of sub-measures in a discipline (new rows, removed rows,
        ''' imported rows taken over), then looks at the student's referral: an unflagged student who
        ''' now has sub-measures is flagged, proposed by the teacher, with the measures of the
        ''' sub-measures proposed and the teacher's texts as the process's (SENT_TO_DOCENT); a
        ''' student left with no sub-measures whose referral nobody has touched (no other measure, no
        ''' EMAEI validation, document or revision) loses it (REMOVED_EA); otherwise the measures of
        ''' the changed sub-measures are proposed, or taken out while the EMAEI has not validated them.
        ''' </summary>
        Public Shared Function SaveAcomodacoesAlunoAndCheckEstadoProcesso(idProfessor As Integer, idUtilizador As Integer, dados As DadosAlunoDisciplina,
                                                                          acomodacoes As List(Of DL54_AlunoAcomodacoes), fundamentacao As String, estrategias As String,
                                                                          user As String, ip As String, idUtilizadorLog As Integer) As DL54_ResultadoGravacaoAcomodacoes
            Dim d = Store.Dados
            Dim res As New DL54_ResultadoGravacaoAcomodacoes With {.TipoResultado = DL54_TipoResultadoGravacaoAcomodacoes.NONE}
            ' Every row passes through Guardar, including unchanged ones, which Guardar leaves as
            ' they are.
            For Each a In acomodacoes
                Guardar(dados, a.Id, a.Acomodacao.Id, a.IdProfessor, a.Data, a.Deleted, user, ip)
            Next
            ' Parent measures are taken from every row, deleted or not, so a removal also reaches
            ' the process update.
            Dim idsMedida = acomodacoes.Select(Function(x) x.Acomodacao.IdMedidaParent).ToList
            ' Read after the saves, so it reflects the new state; it spans every discipline and
            ' enrolment of the year, so removing the last sub-measure of one discipline does not
            ' count while another discipline still has some.
            Dim temSubMedidas = d.SubMedidasAlunoDL54.Any(Function(x) x.IdAluno = dados.IdAluno AndAlso x.AnoLetivo = dados.AnoLetivo)
            Dim s = d.SinalizacoesDL54.FirstOrDefault(Function(x) x.IdAluno = dados.IdAluno AndAlso x.AnoLetivo = dados.AnoLetivo)
            ' Without a referral, nothing happens unless the student now has sub-measures. The
            ' result stays NONE in that case.
            If s Is Nothing Then
                If temSubMedidas Then
                    s = DL54_Service.CriarSinalizacao(dados.AnoLetivo, dados.IdAluno, idProfessor, idUtilizador)
                    Dim p = DL54_Service.CriarProcesso(s.Id, 0)
                    ' Null texts are stored as empty strings.
                    p.Fundamentacao = If(fundamentacao, "")
                    p.EstrategiasDificuldades = If(estrategias, "")
                    DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoSinalizacao, DL54_ProcessoLogService.TipoInsercao,
                                                     "Aluno sinalizado pelas submedidas assinaladas na disciplina " & NomeDisciplina(dados.Disciplina.Id) & ".", user, idUtilizadorLog, ip, False)
                    DL54_Service.AtualizarMedidasPelasSubMedidas(p, dados.IdAluno, dados.AnoLetivo, idsMedida, False, user, idUtilizadorLog, ip)
                    res.TipoResultado = DL54_TipoResultadoGravacaoAcomodacoes.SENT_TO_DOCENT
                    res.IdSinalizacao = s.Id
                End If
            Else
                ' Only the referral's active process is brought in line; an inactive one is left
                ' untouched.
                Dim p = d.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
                If p IsNot Nothing Then DL54_Service.AtualizarMedidasPelasSubMedidas(p, dados.IdAluno, dados.AnoLetivo, idsMedida, False, user, idUtilizadorLog, ip)
                ' Removal needs all of the following: no sub-measures left in the year, at least
                ' one row removed in this save, no active process or one with no measure rows, and
                ' CanDeleteSinalizacao allowing it. The measure check runs after the update at the
                ' line above, so measures taken out there no longer block the removal.
                If Not temSubMedidas AndAlso acomodacoes.Any(Function(x) x.Deleted) AndAlso
                   (p Is Nothing OrElse Not d.ProcessoMedidasDL54.Any(Function(x) x.IdProcesso = p.Id)) AndAlso
                   DL54_Service.CanDeleteSinalizacao(s.Id, False).IsValid Then
                    DL54_Service.DeleteSinalizacao(s.Id, user, ip)
                    ' In every other case with an existing referral the result stays NONE, even
                    ' when measures were updated.
                    res.TipoResultado = DL54_TipoResultadoGravacaoAcomodacoes.REMOVED_EA
                    res.IdSinalizacao = s.Id
                End If
            End If
            Store.Save()
            Return res
        End Function

        ''' <summary>Inserts (Id 0), deletes or takes over (an imported row given its teacher) one sub-measure of the student's discipline, with its log row.</summary>
        Private Shared Sub Guardar(dados As DadosAlunoDisciplina, id As Integer, idSubMedida As Integer, idProfessor As Integer, data As Date, deleted As Boolean, user As String, ip As String)
            Dim d = Store.Dados
            ' Every log row carries the enrolment, application and discipline of dados, whichever
            ' branch writes it.
            Dim log = Sub(tipo As String, descricao As String) DL54_AcomodacoesAlunoLogService.Registar(dados.AplicacaoOrigem, dados.IdMatricula, dados.Disciplina, tipo, descricao, user, ip)
            ' Resolved once for both branches; an unknown sub-measure is named by its id in
            ' brackets.
            Dim nome = NomeSubMedida(idSubMedida)
            If id = 0 Then
                ' A new row that is also marked deleted (added and removed before saving) is
                ' dropped without a log row.
                If deleted Then Return
                d.SubMedidasAlunoDL54.Add(New SubMedidaAlunoDL54 With {.Id = Store.NextId(d.SubMedidasAlunoDL54, Function(x) x.Id), .AnoLetivo = dados.AnoLetivo,
                    .IdAluno = dados.IdAluno, .App = dados.AplicacaoOrigem, .IdMatricula = dados.IdMatricula, .IdTurma = dados.IdTurma,
                    .IdDisciplina = dados.Disciplina.Id, .IdGrupo = dados.Disciplina.IdGrupo, .IdTipo = dados.Disciplina.IdTipo,
                    .IdSubMedida = idSubMedida, .IdProfessor = idProfessor, .Data = data})
                log(DL54_AcomodacoesAlunoLogService.TipoInsercao, "Assinalada a submedida " & nome & ".")
                Return
            End If
            Dim e = d.SubMedidasAlunoDL54.FirstOrDefault(Function(x) x.Id = id)
            ' An existing Id that is no longer stored is ignored and writes no log row.
            If e Is Nothing Then Return
            If deleted Then
                d.SubMedidasAlunoDL54.Remove(e)
                log(DL54_AcomodacoesAlunoLogService.TipoRemocao, "Retirada a submedida " & nome & ".")
            ElseIf e.IdProfessor = -1 AndAlso idProfessor <> -1 Then
                e.IdProfessor = idProfessor
                e.Data = data
                log(DL54_AcomodacoesAlunoLogService.TipoAlteracao, "Confirmada a submedida importada do ano anterior " & nome & ".")
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the student's discipline from the stored row's keys, so callers get the same
        ''' shape the screens pass in.
        ''' </summary>
        Private Shared Function Dados(x As SubMedidaAlunoDL54) As DadosAlunoDisciplina
            Return Dados(x.IdAluno, x.AnoLetivo, x.IdTurma, x.App, x.IdMatricula, x.IdDisciplina, x.IdGrupo, x.IdTipo)
        End Function

        ''' <summary>The student's discipline in the enrolment, with the discipline's name.</summary>
        Friend Shared Function Dados(idAluno As Integer, anoLetivo As Integer, idTurma As Integer, app As InovarMais.Core.Shared.AppItem, idMatricula As Integer,
                                     idDisciplina As Integer, idGrupo As Integer, idTipo As Integer) As DadosAlunoDisciplina
            ' The name is looked up by discipline Id only; group and type do not affect it.
            Return New DadosAlunoDisciplina(idAluno, anoLetivo, idTurma, app, idMatricula, New DL54_Disciplina With {.Id = idDisciplina, .IdGrupo = idGrupo, .IdTipo = idTipo}) With {
                .NomeDisciplina = NomeDisciplina(idDisciplina)}
        End Function

        Private Shared Function DaDisciplina(dados As DadosAlunoDisciplina) As IEnumerable(Of SubMedidaAlunoDL54)
            ' Matches all seven keys of the student's discipline. Rows are returned by ascending
            ' row Id, which fixes the order of the stored rows in the list.
            Return Store.Dados.SubMedidasAlunoDL54.Where(Function(x) x.AnoLetivo = dados.AnoLetivo AndAlso x.IdAluno = dados.IdAluno AndAlso
                x.App = dados.AplicacaoOrigem AndAlso x.IdMatricula = dados.IdMatricula AndAlso x.IdDisciplina = dados.Disciplina.Id AndAlso
                x.IdGrupo = dados.Disciplina.IdGrupo AndAlso x.IdTipo = dados.Disciplina.IdTipo).OrderBy(Function(x) x.Id)
        End Function

        Friend Shared Function NomeDisciplina(idDisciplina As Integer) As String
            Dim c = Store.Dados.Disciplinas.FirstOrDefault(Function(x) x.Id = idDisciplina)
            ' An unknown discipline gives an empty name, which also appears in log texts that use
            ' it.
            Return If(c Is Nothing, "", c.Nome)
        End Function

        ''' <summary>'"Descrição" (medida "X")'.</summary>
        Private Shared Function NomeSubMedida(idSubMedida As Integer) As String
            Dim d = Store.Dados
            ' Sub-measures and their parent measures are both kept in MedidasDL54; the parent is
            ' found through IdMedidaParent.
            Dim s = d.MedidasDL54.FirstOrDefault(Function(x) x.Id = idSubMedida)
            ' For example, an unknown sub-measure 42 is named "(42)".
            If s Is Nothing Then Return "(" & idSubMedida & ")"
            Dim m = d.MedidasDL54.FirstOrDefault(Function(x) x.Id = s.IdMedidaParent)
            ' For a sub-measure described A under a measure described B this gives "A" (medida
            ' "B"); a missing parent leaves empty quotes after medida.
            Return """" & s.Descricao & """ (medida """ & If(m Is Nothing, "", m.Descricao) & """)"
        End Function

    End Class

End Namespace
