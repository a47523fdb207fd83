' Lets the user choose one of several EnsinoBasico report controls, lists the student records that
' report applies to, and prints it for the students the user checks. Populate loads one school
' year's records into _registos and builds the report list. Choosing a report in cmbReport sets
' _selectedReport, and FillGrid applies that report's Filter to the loaded records. The save
' button counts checked rows, asks for confirmation and then calls Print, which sends the distinct
' process ids to the chosen report. Populate must run before any selection, because the combo and
' the report controls are created there.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web

Partial Public Class DL54_JReports
    Inherits FormBase

    ''' <summary>
    ''' Holds the records loaded by Populate; FillGrid only filters and sorts this list and never
    ''' reloads it.
    ''' </summary>
    Private _registos As New List(Of DL54_ProcessoAlunoTurma)
    Private _anoLetivo As Integer
    Private _selectedReport As OpcaoRelatorio

    ''' <summary>
    ''' Combo item that pairs a report control with an optional row filter; the entry with Id -1 and
    ''' no control is the placeholder.
    ''' </summary>
    Private Class OpcaoRelatorio
        Public Property Id As Integer
        Public Property Descricao As String
        Public Property ReportControl As IAmReportButton
        ''' <summary>
        ''' Nothing means every loaded record is listed for that report.
        ''' </summary>
        Public Property Filter As Func(Of DL54_ProcessoAlunoTurma, Boolean)
        Public Sub New(id As Integer, rep As IAmReportButton, filter As Func(Of DL54_ProcessoAlunoTurma, Boolean))
            Me.Id = id
            Me.ReportControl = rep
            Me.Filter = filter
            If rep IsNot Nothing Then
                Me.Descricao = rep.NomeReduzidoRelatorio & " - " & rep.NomeExtensoRelatorio
            End If
        End Sub
    End Class


    Public Sub Populate(anoLetivo As Integer)

        _anoLetivo = anoLetivo

        _registos = DL54_Service.GetProcessosComTurma(_anoLetivo, _anoLetivo, ProcessoTipoFiltroEnum.SemFiltroPeiMaisRTP)


        FillReports()

    End Sub


    Private Sub FillReports()

        Dim relatorios As New List(Of OpcaoRelatorio)

        ' Descricao is set here because the constructor builds a description only when a report
        ' control is given.
        relatorios.Add(New OpcaoRelatorio(-1, Nothing, Nothing) With {.Descricao = "<Selecione um relatório>"})
        relatorios.Add(New OpcaoRelatorio(1, New EnsinoBasico.EB209e, Nothing))
        ' The Ids do not follow list order (EB209i has Id 2 but comes last); the handler only
        ' relies on real reports having an Id above 0.
        relatorios.Add(New OpcaoRelatorio(3, New EnsinoBasico.EB209f, Function(x) x.Processo.RTP))
        relatorios.Add(New OpcaoRelatorio(4, New EnsinoBasico.EB209g, Function(x) x.Processo.PEI))
        relatorios.Add(New OpcaoRelatorio(5, New EnsinoBasico.EB209h, Function(x) x.Processo.PIT))
        relatorios.Add(New OpcaoRelatorio(2, New EnsinoBasico.EB209i, Nothing))

        ' Each real report control is added to the form hidden; the placeholder has no control and
        ' is skipped.
        For Each r As Control In (From x In relatorios Where x.ReportControl IsNot Nothing Select CType(x.ReportControl, Control))
            r.Visible = False
            Me.Controls.Add(r)
        Next

        ' The handler is detached while the combo is filled and sized, and reattached before the
        ' first index is set.
        RemoveHandler cmbReport.SelectedValueChanged, AddressOf cmbReport_SelectedValueChanged
        Gui.FillCombo(Of OpcaoRelatorio)(cmbReport, relatorios, "Descricao", "Id")
        ' For example, a longest description of 60 characters gives a width value of 50.
        cmbReport.TrySetDropDownWidth(relatorios.Select(Function(x) x.Descricao.Length).Max - 10)
        AddHandler cmbReport.SelectedValueChanged, AddressOf cmbReport_SelectedValueChanged

        cmbReport.SelectedIndex = 0

    End Sub


    Private Sub cmbReport_SelectedValueChanged(sender As Object, e As EventArgs)
        If cmbReport.SkipSelectedValueChanged(Of Integer)(False) Then
            Exit Sub
        End If

        ' An Id of 0 or below is the placeholder, so no report is active.
        If CInt(cmbReport.SelectedValue) <= 0 Then
            _selectedReport = Nothing
        Else
            _selectedReport = CType(cmbReport.SelectedItem, OpcaoRelatorio)
        End If

        FillGrid()

    End Sub

    Private Sub FillGrid()

        ' The grid is cleared first, so choosing the placeholder leaves it empty.
        dg.Clear()

        If _selectedReport Is Nothing Then Exit Sub

        Dim qSource As IEnumerable(Of DL54_ProcessoAlunoTurma)

        If _selectedReport.Filter IsNot Nothing Then
            qSource = _registos.Where(_selectedReport.Filter)
        Else
            qSource = _registos
        End If

        ' Rows are sorted by year id, then class, then student name, so students of one class stay
        ' together.
        Dim q = qSource.OrderBy(Function(x) x.DadosTurma.IdAno).ThenBy(Function(x) x.DadosTurma.Turma).ThenBy(Function(x) x.NomeAluno).ToList

        dg.AutoPaginator(q.Count)

        For Each reg As DL54_ProcessoAlunoTurma In q

            ' The first cell is the unchecked select box; the Tag keeps the record so GetSelected
            ' can return it.
            Dim iRow As Integer = dg.Rows.Add(New Object() {False, reg.DadosTurma.NomeTurmaComAno, reg.NomeAluno})
            dg.Rows(iRow).Tag = reg

        Next

    End Sub

    Private Function GetSelected() As List(Of DL54_ProcessoAlunoTurma)
        Return dg.Rows.GetSelectedTags(Of DL54_ProcessoAlunoTurma)(colSelect.Index, False)
    End Function

    Private Function GetTotalSelected() As Integer
        Dim q As IEnumerable(Of Object) = From r In dg.Rows Where CBool(CType(r, DataGridViewRow).Cells(colSelect.Index).Value)
        Return q.Count
    End Function

    Private Sub Print()

        Dim selected As List(Of DL54_ProcessoAlunoTurma) = GetSelected()

        ' This cast needs the chosen report control to also implement IDL54ProcessoReport.
        Dim report = CType(_selectedReport.ReportControl, IDL54ProcessoReport)

        ' Distinct keeps a process that appears in several rows from being printed twice.
        report.PrintMany((From x In selected Select x.Processo.Id).Distinct().ToList())

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        If _selectedReport Is Nothing Then
            MyMsg.W("Não selecionou o relatório.")
            Exit Sub
        End If

        Dim nSel As Integer = GetTotalSelected()

        If nSel = 0 Then
            MyMsg.W("Não selecionou nenhum aluno.")
            Exit Sub
        End If

        ' Print runs only through the yes answer; only the message wording differs for one
        ' student.
        If nSel = 1 Then
            MyMsg.YN("Pretende imprimir para o aluno selecionado?", AddressOf Print)
        Else
            MyMsg.YN("Pretende imprimir para os {0} alunos selecionados?".FormatWith(nSel), AddressOf Print)
        End If

    End Sub

    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        dg.CheckUncheckAll(colSelect, chkAll.Checked, True)
    End Sub

    Public Sub CloseAndDispose()
        Me.Close()
        Me.Dispose()
    End Sub

End Class
