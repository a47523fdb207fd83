Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace DL54

    Partial Public Class DL54_Service

        ''' <summary>
        ''' The active processes of a year with their students' classes of another (or the same)
        ''' year; students without an enrolment in that year are left out. The filter keeps those
        ''' with an RTP (AlunosRTP), those without an RTP but with a measure validated by the EMAEI
        ''' (AlunosSemRTP), or all (SemFiltroPeiMaisRTP).
        ''' </summary>
        Public Shared Function GetProcessosComTurma(anoLetivoProcessos As Integer, anoLetivoTurmas As Integer, filtro As ProcessoTipoFiltroEnum) As List(Of DL54_ProcessoAlunoTurma)
            Dim d = Store.Dados
            Dim res As New List(Of DL54_ProcessoAlunoTurma)
            For Each s In d.SinalizacoesDL54.Where(Function(x) x.AnoLetivo = anoLetivoProcessos)
                Dim p = d.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo)
                Dim m = MatriculaDoAno(s.IdAluno, anoLetivoTurmas)
                If p Is Nothing OrElse m Is Nothing Then Continue For
                Dim simples = ToProcessoSimples(p, s.IdAluno)
                If filtro = ProcessoTipoFiltroEnum.AlunosRTP AndAlso Not simples.RTP Then Continue For
                If filtro = ProcessoTipoFiltroEnum.AlunosSemRTP AndAlso
                   (simples.RTP OrElse Not d.ProcessoMedidasDL54.Any(Function(x) x.IdProcesso = p.Id AndAlso x.Decidida)) Then Continue For
                Dim aluno = d.Alunos.FirstOrDefault(Function(a) a.Id = s.IdAluno)
                res.Add(New DL54_ProcessoAlunoTurma With {.Processo = simples, .DadosTurma = ToDL54Turma(TurmaDe(m)), .NomeAluno = If(aluno Is Nothing, "", aluno.Nome)})
            Next
            Return res
        End Function

        ''' <summary>Makes the document of each process available to the guardian.</summary>
        Public Shared Sub PublicarRelatorio(tipo As DL54_TipoQuestionario, idsProcessos As List(Of Integer), user As String, ip As String)
            Dim d = Store.Dados
            For Each p In d.ProcessosDL54.Where(Function(x) idsProcessos.Contains(x.Id))
                Select Case tipo
                    Case DL54_TipoQuestionario.RTP : p.RTP_Publicado = True
                    Case DL54_TipoQuestionario.PEI : p.PEI_Publicado = True
                    Case Else : p.PIT_Publicado = True
                End Select
                DL54_ProcessoLogService.Registar(p, DL54_ProcessoLogService.GrupoDecisao, DL54_ProcessoLogService.TipoAlteracao,
                                                 "Disponibilizado o " & tipo.ToString & " ao encarregado de educação.", user, 0, ip, False)
            Next
            Store.Save()
        End Sub

    End Class

End Namespace
