' Lets the user assign a special-education teacher to, or remove one from, the students whose
' active process is flagged RTP. Populate stores the save callback, user and ip, loads the teacher
' list into the combo, turns the signalings into an in-memory AlunoDocente list and fills the
' grid. Search text and the all-students checkbox only re-filter that list. The save and remove
' buttons check the ticked rows, ask for confirmation, call the service, run the callback and
' close the form. Populate must run before any search or checkbox event, because FillGrid reads
' _ctrPesquisa.
Imports Gizmox.WebGUI.Forms
Imports EnsinoBasico
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Extensions.Collections
Imports InovarServices

Public Class DL54_JUserEducEspecialAlunos

    ''' <summary>
    ''' Each grid row keeps one of these in its Tag; only IdProcesso is sent when saving, and the
    ''' other fields are for display and search.
    ''' </summary>
    Private Class AlunoDocente
        Property IdProcesso As Integer
        Property Turma As String
        Property Nome As String
        Property Processo As Integer
        Property NomeDocente As String
    End Class

    Private _alunos As New List(Of AlunoDocente)
    Private _user As String = ""
    Private _ip As String = ""
    Private _onSave As Action
    Private _ctrPesquisa As ucPesquisa

    Public Sub Populate(alunos As List(Of DL54_Sinalizacao), onSave As Action, user As String, ip As String)
        _onSave = onSave
        _ip = ip
        _user = user

        ' The search control and the check-all control are created only on the first Populate, so
        ' later calls refresh the data without adding duplicate controls.
        If _ctrPesquisa Is Nothing Then
            _ctrPesquisa = New ucPesquisa With {.Dock = DockStyle.Fill}
            _ctrPesquisa.Populate("Pesquisar (nome, processo, turma)", AddressOf OnSearch)
            pnlPesquisa.Controls.Add(_ctrPesquisa)
        End If

        Dim docentes = DL54_EquipaEMAEIService.GetUtilizadoresEducacaoEspecial()
        Dim docentesComSelect As New Dictionary(Of Integer, String)
        ' Key 0 is the placeholder entry; when assigning, CheckSave treats a selected value of 0
        ' as no teacher chosen.
        docentesComSelect.Add(0, "<Escolher docente da educação especial>")
        docentesComSelect.Merge(docentes, True)

        FillCombo(Of KeyValuePair(Of Integer, String))(cbmUserEducEspecial, docentesComSelect.ToList(), "Value", "Key")

        FillAlunos(alunos, docentes)
        FillGrid()

        If Not Me.Controls.OfType(Of DataGridViewCheckAll).Any Then
            Dim chkAll = New DataGridViewCheckAll
            chkAll.Populate(dg, colCheck, False, Nothing, True, 2, 9)

            Me.Controls.Add(chkAll)
            chkAll.BringToFront()
        End If

        ' Hidden here whatever the checkbox state; only CheckedChanged shows it again.
        btnRemove.Visible = False
    End Sub

    Private Sub OnSearch(text As String)
        FillGrid()
    End Sub

    Private Sub FillGrid()
        dg.Clear()

        For Each aluno As AlunoDocente In _alunos
            ' Unless all students are requested, only rows with no teacher name (Nothing or blank)
            ' are listed.
            If (chkTodosAlunos.Checked OrElse String.IsNullOrWhiteSpace(aluno.NomeDocente)) Then
                If Not String.IsNullOrWhiteSpace(_ctrPesquisa.SearchText) Then
                    Dim textToSearch = _ctrPesquisa.SearchText.ToLower()
                    ' Every space-separated word must occur, in any order, in the lowercased,
                    ' accent-stripped name, so "silva ana" matches "Ana Maria Silva". Turma and
                    ' process number are matched against the whole text instead, so "12" matches
                    ' process 1234.
                    Dim searchWords = Split(textToSearch.StripAccents, " ")
                    Dim encontrouNome = ContainsAllStrings(aluno.Nome.ToLower().StripAccents(), searchWords)

                    If Not encontrouNome AndAlso Not aluno.Turma.ToLower.Contains(textToSearch) AndAlso Not aluno.Processo.ToString().Contains(textToSearch) Then
                        Continue For
                    End If
                End If

                Dim idxRow = dg.Rows.Add(New Object() {False, aluno.Turma, aluno.Nome, aluno.NomeDocente})
                dg.Rows(idxRow).Tag = aluno
            End If
        Next
    End Sub

    ''' <summary>
    ''' An empty toFind array returns True, and empty words produced by repeated spaces match any
    ''' source.
    ''' </summary>
    Private Function ContainsAllStrings(source As String, toFind() As String) As Boolean
        For Each find As String In toFind
            If Not source.Contains(find) Then Return False
        Next
        Return True
    End Function

    Private Sub FillAlunos(alunos As List(Of DL54_Sinalizacao), docentes As Dictionary(Of Integer, String))
        Dim docentesAlunos As New List(Of AlunoDocente)

        ' Signalings without an active process, or whose process is not RTP, are left out
        ' entirely.
        For Each sinalizacao In alunos.Where(Function(x) x.ProcessoAtivo IsNot Nothing AndAlso x.ProcessoAtivo.RTP)
            Dim aluno As New AlunoDocente With {
                .IdProcesso = sinalizacao.ProcessoAtivo.Id,
                .Turma = If(sinalizacao.DadosTurma IsNot Nothing, sinalizacao.DadosTurma.NomeTurmaComAno, ""),
                .Nome = sinalizacao.AlunoNome,
                .Processo = sinalizacao.NumeroProcesso
            }
            ' When no teacher id is set, NomeDocente stays Nothing, which FillGrid counts as
            ' unassigned.
            If Not sinalizacao.ProcessoAtivo.IdUtilizadorEducacaoEspecial Is Nothing Then
                aluno.NomeDocente = docentes.Try(sinalizacao.ProcessoAtivo.IdUtilizadorEducacaoEspecial.Value, "")
            End If
            docentesAlunos.Add(aluno)
        Next

        _alunos = docentesAlunos
    End Sub

    Private Sub chkTodosAlunos_CheckedChanged(sender As Object, e As EventArgs) Handles chkTodosAlunos.CheckedChanged
        FillGrid()
        btnRemove.Visible = chkTodosAlunos.Checked
    End Sub

    Private Sub CheckSave(atribuir As Boolean)
        Dim idsProcessos As New List(Of Integer)

        For Each row As DataGridViewRow In dg.Rows
            ' Only ticked rows count; each contributes its process id from the row Tag.
            If CBool(row.Cells(colCheck.Index).Value) Then
                idsProcessos.Add(DirectCast(row.Tag, AlunoDocente).IdProcesso)
            End If
        Next

        Dim erros As New List(Of String)
        If Not idsProcessos.Any() Then erros.Add("Não selecionou qualquer aluno.")

        ' For removal this stays Nothing, so the service receives Nothing as the teacher.
        Dim idUserEduEsp As Integer? = Nothing
        If atribuir Then
            If cbmUserEducEspecial.SelectedValue IsNot Nothing Then
                idUserEduEsp = New GLOBAL_.UtilService().CInteger(cbmUserEducEspecial.SelectedValue.ToString())
            End If
            If idUserEduEsp = 0 Then erros.Add("Não selecionou o docente.")
        End If

        If erros.Any() Then
            ' All validation messages are shown together, one per line, and nothing is saved.
            MyMsg.W(String.Join(Environment.NewLine, erros))
            Exit Sub
        End If

        ' FinalSave runs only if the user answers yes; the list of ids and the teacher id are
        ' captured by the lambda.
        MyMsg.YN(String.Format("Pretende {0} o docente ao(s) {1} aluno(s) selecionado(s)?", If(atribuir, "atribuir", "remover"), idsProcessos.Count()), Sub() FinalSave(idsProcessos, idUserEduEsp))
    End Sub

    Private Sub FinalSave(idsProcessos As List(Of Integer), idUserEduEsp As Integer?)
        DL54_EducacaoEspecialService.AtribuirUserEducacaoEspecial(idsProcessos, idUserEduEsp, _user, _ip)

        ' The caller's callback runs before the success message, so its data is refreshed before
        ' this form closes.
        If _onSave IsNot Nothing Then _onSave.Invoke()

        ' The form is closed and disposed only once the message is dismissed.
        MyMsg.W("Dados gravados com sucesso.", AddressOf CloseAndDispose)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        CheckSave(True)
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        CheckSave(False)
    End Sub

    Public Sub CloseAndDispose()
        Me.Close()
        Me.Dispose()
    End Sub
End Class
