Imports InovarDal
Imports InovarServices

Namespace DL54

    Partial Public Class DL54_ValidadorProcessoMedidas

        ''' <summary>
        ''' Checks the process as the EMAEI's changes of sub-measures would leave it (the measures of
        ''' the changed sub-measures proposed and validated, or taken out when none is left), with the
        ''' rules of ValidateMedidas on its texts.
        ''' </summary>
        Public Shared Function ValidateSubMedidasEMAEI(idProcesso As Integer, anoLetivo As Integer, alteracoes As List(Of DL54_SubMedidasAlunoDisciplina),
                                                       fundamentacao As String, lblFundamentacao As String,
                                                       insuficiencia As String, lblInsuficiencia As String) As ValidationResult
            Dim d = Store.Dados
            ' The process's stored measures become DTOs; this list is only edited in memory to be
            ' checked, and nothing is saved.
            Dim medidas = d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = idProcesso).Select(AddressOf DL54_Service.ToDto).ToList
            ' Each row is paired with the parent measure of its sub-measure, so changes are
            ' grouped by measure.
            Dim linhas = alteracoes.SelectMany(Function(a) a.AcomodacoesAlunosDisciplinas.Select(Function(x) Tuple.Create(a.SubMedida.IdMedidaParent, x))).ToList
            ' A row is a change when it is new (Id 0), unticked (Deleted) or imported and
            ' unconfirmed (IdProfessor -1); only the parent measures of such rows are rebuilt, and
            ' the rest keep their stored state.
            Dim alteradas = linhas.Where(Function(x) x.Item2.Id = 0 OrElse x.Item2.Deleted OrElse x.Item2.IdProfessor = -1).Select(Function(x) x.Item1).Distinct.ToList
            If alteradas.Any Then
                ' First throws when the process or its referral is missing; this is reached only
                ' when there is a change.
                Dim p = d.ProcessosDL54.First(Function(x) x.Id = idProcesso)
                Dim s = d.SinalizacoesDL54.First(Function(x) x.Id = p.IdSinalizacao)
                ' These are stored rows that are being unticked; they are left out of the stored
                ' sub-measures counted below.
                Dim removidas = New HashSet(Of Integer)(linhas.Where(Function(x) x.Item2.Deleted AndAlso x.Item2.Id > 0).Select(Function(x) x.Item2.Id))
                ' This takes the student's stored sub-measures of the referral's year across all
                ' disciplines, not only the changed one, minus those being removed.
                Dim idsSubMedida = d.SubMedidasAlunoDL54.Where(Function(x) x.IdAluno = s.IdAluno AndAlso x.AnoLetivo = s.AnoLetivo AndAlso Not removidas.Contains(x.Id)).Select(Function(x) x.IdSubMedida).ToList
                ' These are the parent measures that still have a sub-measure: those of the
                ' remaining stored ones plus new ticked rows. For example, if measure 7's only
                ' stored sub-measure is unticked and it has no new row, 7 is not in this set and
                ' is taken out below.
                Dim comSubMedidas = New HashSet(Of Integer)(d.MedidasDL54.Where(Function(x) idsSubMedida.Contains(x.Id)).Select(Function(x) x.IdMedidaParent).
                    Concat(linhas.Where(Function(x) x.Item2.Id = 0 AndAlso Not x.Item2.Deleted).Select(Function(x) x.Item1)))
                For Each idMedida In alteradas
                    ' Earlier entries for the measure are removed first, so it appears at most
                    ' once and its previous proposed and decided state is replaced.
                    medidas.RemoveAll(Function(x) x.IdMedida = idMedida)
                    If comSubMedidas.Contains(idMedida) Then
                        ' The measure is re-added as proposed and decided, with its category read
                        ' from the catalogue; First throws when the measure is not there.
                        medidas.Add(New DL54_ProcessoMedidas With {.IdProcesso = idProcesso, .IdMedida = idMedida, .Proposta = True, .Decidida = True,
                                                                   .IdCategoria = d.MedidasDL54.First(Function(x) x.Id = idMedida).IdCategoria})
                    End If
                Next
            End If
            ' The rebuilt list goes through ValidateMedidas with the given texts and labels.
            Return ValidateMedidas(anoLetivo, medidas, fundamentacao, lblFundamentacao, insuficiencia, lblInsuficiencia, False)
        End Function

        ''' <summary>
        ''' Checks a teacher's sub-measures of a discipline: the reasons are written while some stay
        ''' ticked, and nothing changes once the student's process is closed (the guardian's opinion
        ''' given or the RTP homologated).
        ''' </summary>
        Public Shared Function ValidateSubMedidasPropostas(idProcessoAtivo As Integer, anoLetivo As Integer, acomodacoes As List(Of DL54_AlunoAcomodacoes),
                                                           fundamentacao As String, lblFundamentacao As String) As ValidationResult
            ' A missing process, for example id 0, skips the closed-process check.
            Dim p = Store.Dados.ProcessosDL54.FirstOrDefault(Function(x) x.Id = idProcessoAtivo)
            ' The process is closed once the guardian's approval or the homologation has a value;
            ' only new rows (Id 0) and unticked rows are refused, so unchanged stored rows still
            ' pass.
            If p IsNot Nothing AndAlso (p.RTPAprovadoPorEE.HasValue OrElse p.Homologacao.HasValue) AndAlso acomodacoes.Any(Function(x) x.Id = 0 OrElse x.Deleted) Then
                Return ValidationResult.NotValidResult("O processo deste aluno está encerrado: as submedidas só podem ser alteradas numa revisão do processo.")
            End If
            ' The reasons are required only while at least one row stays ticked; unticking every
            ' row, or passing an empty list, allows empty reasons.
            If acomodacoes.Any(Function(x) Not x.Deleted) AndAlso String.IsNullOrWhiteSpace(fundamentacao) Then
                ' The message quotes the screen's label of the field.
                Return ValidationResult.NotValidResult("É necessário preencher """ & lblFundamentacao & """.")
            End If
            Return ValidationResult.ValidResult()
        End Function

    End Class

End Namespace
