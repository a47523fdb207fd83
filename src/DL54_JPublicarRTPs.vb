' Lets the user pick a document type, lists students whose active process is homologated and whose
' document of that type is still unpublished, narrows the list with a free-text search, and
' publishes that type for the checked students. Populate must run first: it stores the callback,
' user and ip, builds the search control and the check-all header once, fills the type combo and
' keeps a pre-filtered master list. Choosing a type rebuilds _alunos from that master list and
' redraws the grid, and each search redraws it from _alunos. Saving gathers IdProcesso from
' checked rows, asks for confirmation, publishes through DL54_Service, runs the callback and
' closes the form.
Imports DL54.DL54_Service
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarDal.IdentOrmModel
Imports InovarMais.Core.Extensions

Public Class DL54_JPublicarRTPs

    ''' <summary>
    ''' One grid row's data; FillGrid stores the instance in the row's Tag.
    ''' </summary>
    Private Class AlunoPublicar

        Public Property IdProcesso As Integer


        Public Property Turma As String

        Public Property Nome As String

        Public Property Processo As Integer

        Public Property NomeDocente As String


    End Class


#Region "privates"
    ''' <summary>
    ''' Master list set by Populate; _alunos holds only the subset for the selected type.
    ''' </summary>
    Private _allAlunos As New List(Of DL54_Sinalizacao)
    Private _alunos As New List(Of AlunoPublicar)
    Private _user As String = ""
    Private _ip As String = ""
    Private _onSave As Action
    Private _tipo As DL54_TipoQuestionario

    Private _ctrPesquisa As ucPesquisa

#End Region

    Public Overloads Sub Populate(alunos As List(Of DL54_Sinalizacao),
                                  onSave As Action,
                                  user As String, ip As String)
        _tipo = DL54_TipoQuestionario.RTP
        Text = $"DL 54 - Disponibilizar documentos ao encarregado de educação"
        _onSave = onSave
        _ip = ip
        _user = user


        ' Checking for an existing control means repeated Populate calls don't stack a second
        ' search box.
        If _ctrPesquisa Is Nothing Then
            _ctrPesquisa = New ucPesquisa With {.Dock = DockStyle.Fill}
            _ctrPesquisa.Populate("Pesquisar (nome, processo, turma)",
                                 AddressOf OnSearch)

            pnlPesquisa.Controls.Add(_ctrPesquisa)
        End If
        Dim TiposQuestionario = New Dictionary(Of DL54_TipoQuestionario, String)
        For Each item As DL54_TipoQuestionario In [Enum].GetValues(GetType(DL54_TipoQuestionario))
            TiposQuestionario.Add(item, item.ToString)
        Next

        ' Detaching the handler while the combo is refilled and reset to no selection stops
        ' OnTipoChanged from firing, so the grid stays empty until the user picks a type.
        RemoveHandler cmbTipo.SelectedIndexChanged, AddressOf cmbTipo_SelectedIndexChanged
        Gui.FillCombo(cmbTipo,
                      TiposQuestionario.ToList,
                      "Value",
                      "Key")
        cmbTipo.SelectedIndex = -1
        AddHandler cmbTipo.SelectedIndexChanged, AddressOf cmbTipo_SelectedIndexChanged


        ' Keeps students with an active homologated process and at least one of RTP, PEI or PIT
        ' unpublished; a student with all three published never reaches FillAlunos.
        _allAlunos = alunos.FindAll(
            Function(x) x.ProcessoAtivo IsNot Nothing AndAlso x.ProcessoAtivo.Homologacao.HasValue AndAlso
                        (Not x.ProcessoAtivo.RTP_Publicado OrElse
                         Not x.ProcessoAtivo.PEI_Publicado OrElse
                         Not x.ProcessoAtivo.PIT_Publicado
                         )
        )

        ' Adding the check-all header only when none exists lets the form be populated again
        ' without duplicates.
        If Not pnlMain.Controls.OfType(Of DataGridViewCheckAll).Any Then
            Dim checkA = New DataGridViewCheckAll()
            checkA.Populate(dg, colCheck, False, Nothing, True, -9, 4)
            pnlMain.Controls.Add(checkA)
            checkA.BringToFront()
        End If
        pnlMain.SetNoData(" ", System.Drawing.ContentAlignment.MiddleCenter, False, Nothing)
    End Sub

    Private Sub OnTipoChanged()
        ' SelectedValue is Nothing after the index is reset to -1 in Populate.
        If cmbTipo.SelectedValue Is Nothing Then Exit Sub
        pnlMain.RemoveNoData()
        _tipo = CType(cmbTipo.SelectedValue, DL54_TipoQuestionario)
        FillAlunos(_allAlunos)

        If _alunos.Count = 0 Then
            ' The message already names RTP, so the type is only inserted for PEI or PIT, e.g.
            ' "…RTP homologado e PEI por publicar…".
            Dim x = If(_tipo = DL54_TipoQuestionario.RTP, "",
                       _tipo.ToString & " ")
            pnlMain.SetNoData(
                $"Não há alunos com RTP homologado e {x}por publicar no inovar consulta",
                System.Drawing.ContentAlignment.MiddleCenter, False, Nothing)
            Exit Sub
        End If
        pnlMain.RemoveNoData()
        grpGrid.Text = $"Selecionar alunos com {_tipo.ToString}"
        btnSave.Text = $"Publicar {_tipo.ToString} dos alunos selecionados"
        FillGrid()
    End Sub

    Private Sub OnSearch(text As String)
        FillGrid()
    End Sub

    Private Sub FillGrid()
        ' The grid is rebuilt on every search and type change, so earlier checkbox ticks are lost.
        dg.Clear

        For Each d In _alunos
            ' A row matches if its name contains every space-separated word, ignoring case and
            ' accents, in any order ("silva ana" matches "Ana Maria Silva"), or if the turma or
            ' process number contains the whole lowercased text without accent stripping.
            If Not String.IsNullOrWhiteSpace(_ctrPesquisa.SearchText) Then
                Dim textToSearch = _ctrPesquisa.SearchText.ToLower()
                Dim words() = Split(textToSearch.StripAccents, " ")
                If Not ContainsAllStrings(d.Nome.ToLower.StripAccents, words) AndAlso
                    Not d.Turma.ToLower.Contains(textToSearch) AndAlso
                    Not d.Processo.ToString().Contains(textToSearch) Then
                    Continue For
                End If
            End If

            Dim idxRow = dg.Rows.Add(False, d.Turma, d.Nome, d.NomeDocente)
            ' The AlunoPublicar travels with the row so CheckSave can read IdProcesso after filtering.
            dg.Rows(idxRow).Tag = d

        Next

    End Sub
    ''' <summary>
    ''' An empty word list returns True, and empty words from doubled spaces match any source.
    ''' </summary>
    Private Function ContainsAllStrings(source As String, toFind() As String) As Boolean
        For Each item In toFind
            If Not source.Contains(item) Then Return False
        Next
        Return True
    End Function

    Private Sub FillAlunos(alunos As List(Of DL54_Sinalizacao))

        Dim l As New List(Of AlunoPublicar)
        For Each Sinalizacao In alunos.Where(Function(x As DL54_Sinalizacao) x.ProcessoAtivo IsNot Nothing AndAlso
                                                x.ProcessoAtivo.Homologacao.HasValue
                                            )
            ' RTP only needs to be unpublished, while PEI and PIT also require the process to
            ' actually have that document.
            If _tipo = DL54_TipoQuestionario.RTP AndAlso
                    Sinalizacao.ProcessoAtivo.RTP_Publicado Then Continue For
            If _tipo = DL54_TipoQuestionario.PEI AndAlso
                         (Not Sinalizacao.ProcessoAtivo.PEI OrElse
                          Sinalizacao.ProcessoAtivo.PEI_Publicado
                         ) Then Continue For
            If _tipo = DL54_TipoQuestionario.PIT AndAlso
                             (Not Sinalizacao.ProcessoAtivo.PIT OrElse
                              Sinalizacao.ProcessoAtivo.PIT_Publicado
                             ) Then Continue For
            l.Add(New AlunoPublicar With {
            .IdProcesso = Sinalizacao.ProcessoAtivo.Id,
            .Turma = If(Sinalizacao.DadosTurma IsNot Nothing, Sinalizacao.DadosTurma.NomeTurmaComAno, ""),
            .Nome = Sinalizacao.AlunoNome,
            .Processo = Sinalizacao.NumeroProcesso
            })
        Next

        _alunos = l

    End Sub

    Private Sub CheckSave(atribuir As Boolean)
        Dim selected As New List(Of Integer)

        ' Only rows currently shown are read, so students hidden by the search are never
        ' published.
        For Each r As DataGridViewRow In dg.Rows
            If CBool(r.Cells(colCheck.Index).Value) Then
                selected.Add(DirectCast(r.Tag, AlunoPublicar).IdProcesso)
            End If
        Next

        If Not selected.Any Then
            MyMsg.W("Não selecionou qualquer aluno.")
            Exit Sub
        End If

        Dim msg As String = ""
        If selected.Count = 1 Then
            msg = $"Pretende disponibilizar o {_tipo.ToString} ao encarregado de educação do aluno selecionado?"
        Else
            msg = $"Pretende disponibilizar o {_tipo.ToString} aos encarregados de educação dos {selected.Count} alunos selecionados?"
        End If

        ' FinalSave runs only when the user confirms, using the list captured here.
        MyMsg.YN(msg, Sub() _
            FinalSave(selected))


    End Sub

    Private Sub FinalSave(idsProcessos As List(Of Integer))
        ' The type published is the one selected when the user confirmed; the callback runs before
        ' the success message, which closes the form once acknowledged.
        DL54_Service.PublicarRelatorio(_tipo, idsProcessos, _user, _ip)
        _onSave?.Invoke()
        MyMsg.W("Dados gravados com sucesso.", AddressOf CloseAndDispose)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        CheckSave(True)
    End Sub

    Public Sub CloseAndDispose()

        ' Dispose after Close means the form can't be shown again after a publish.
        Close()
        Dispose()
    End Sub

    Private Sub cmbTipo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTipo.SelectedIndexChanged
        OnTipoChanged()
    End Sub
End Class
