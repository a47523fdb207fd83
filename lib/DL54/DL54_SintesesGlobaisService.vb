Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarServices.GLOBAL_

Namespace DL54

    ''' <summary>
    ''' The measures the EMAEI approved (decided) in a student's process, written into the global
    ''' syntheses of regular classes (field "Medidas de Apoio").
    ''' </summary>
    Public Class DL54_SintesesGlobaisService

        Public Const TituloMedidas As String = "Medidas de suporte à aprendizagem e à inclusão aprovadas pela EMAEI:"

        ''' <summary>
        ''' The text to append to textoAtual: under a heading, one line per measure decided in the
        ''' student's active process of the year ("- description (category)"), leaving out the
        ''' heading and the lines textoAtual already has; "" when there is nothing to add.
        ''' </summary>
        Public Shared Function GetAndBuildTextoParaSinteses(textoAtual As String, anoLetivo As Integer, idAluno As Integer) As String
            Dim atual = If(textoAtual, "")
            Dim linhas = LinhasMedidasDecididas(anoLetivo, idAluno).Where(Function(l) Not atual.Contains(l)).ToList
            If Not linhas.Any Then Return ""
            If Not atual.Contains(TituloMedidas) Then linhas.Insert(0, TituloMedidas)
            Return If(atual = "" OrElse atual.EndsWith(vbLf), "", vbCrLf) & String.Join(vbCrLf, linhas)
        End Function

        ''' <summary>Appends their approved measures to the term's field of every other student of the class (all but idMatricula).</summary>
        Public Shared Sub AplicarMedidasTurmaPeriodos(intercalar As Boolean, anoLetivo As Integer, idTurma As Integer, periodo As Integer, idMatricula As Integer, user As String, ip As String)
            AplicarMedidasTurma(anoLetivo, idTurma, idMatricula, periodo, intercalar, "", SinteseGlobalService.CampoMedidasDeApoio)
        End Sub

        ''' <summary>Appends their approved measures to the semester moment's field of every other student of the class (all but idMatricula).</summary>
        Public Shared Sub AplicarMedidasTurmaSemestres(anoLetivo As Integer, idTurma As Integer, momento As OrganizacaoPeriodo, idMatricula As Integer, user As String, ip As String)
            AplicarMedidasTurma(anoLetivo, idTurma, idMatricula, momento.Numero, False, "", SinteseGlobalService.CampoMedidasDeApoio)
        End Sub

        ''' <summary>Appends to the field of each enrolment of the class but idMatricula what GetAndBuildTextoParaSinteses gives; writes the data file.</summary>
        Friend Shared Sub AplicarMedidasTurma(anoLetivo As Integer, idTurma As Integer, idMatricula As Integer, periodo As Integer, intercalar As Boolean, momentoIntercalar As String, campo As String)
            For Each m In Store.Dados.Matriculas.Where(Function(x) x.IdTurma = idTurma AndAlso x.Id <> idMatricula).ToList
                Dim atual = SinteseGlobalService.GetTexto(m.Id, periodo, intercalar, momentoIntercalar, campo)
                Dim mais = GetAndBuildTextoParaSinteses(atual, anoLetivo, m.IdAluno)
                If mais <> "" Then SinteseGlobalService.Definir(m.Id, periodo, intercalar, momentoIntercalar, campo, atual & mais)
            Next
            Store.Save()
        End Sub

        ''' <summary>"- description (category)" for each measure decided in the student's active process of the year, by category and order.</summary>
        Private Shared Function LinhasMedidasDecididas(anoLetivo As Integer, idAluno As Integer) As List(Of String)
            Dim d = Store.Dados
            Dim s = d.SinalizacoesDL54.FirstOrDefault(Function(x) x.IdAluno = idAluno AndAlso x.AnoLetivo = anoLetivo)
            Dim p = If(s Is Nothing, Nothing, d.ProcessosDL54.FirstOrDefault(Function(x) x.IdSinalizacao = s.Id AndAlso x.Ativo))
            If p Is Nothing Then Return New List(Of String)
            Return d.ProcessoMedidasDL54.Where(Function(x) x.IdProcesso = p.Id AndAlso x.Decidida).
                Join(d.MedidasDL54, Function(x) x.IdMedida, Function(m) m.Id, Function(x, m) m).
                OrderBy(Function(m) m.IdCategoria).ThenBy(Function(m) m.Ordem).
                Select(Function(m) "- " & m.Descricao & " (" & DL54_Medida_Categoria.FromID(m.IdCategoria).Descricao.ToLower & ")").ToList
        End Function

    End Class

End Namespace
