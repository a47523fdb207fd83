' Lists last year's process records of currently enrolled pupils and lets the user pick which
' parts to import into the current year. Populate must be called first: it stores the year, user
' and ignore list, adds a check-all control to the grid, fills the filter combo and triggers the
' first load. Each filter change reloads records in a background task and then rebuilds the grid,
' tagging each row with its record. Saving counts the ticked rows and asks for confirmation. It
' then copies each row's checkbox choices onto the tagged records, imports them in the background,
' closes the form, shows the result and passes it to the callback.
Imports System.Drawing
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web
Imports EnsinoBasico

Public Class DL54_JImportarProcessos
    Inherits FormBase

    Const _infoSoRelatorios As String = "Os registos importáveis são os de alunos matriculados com RTP no ano transato. Destacam-se, a cor, os que não tenham tido a aprovação do EE."
    Const _infoSoMedidas As String = "Os registos importáveis são os de alunos matriculados com RTP no ano transato. Destacam-se, a cor, os que não tenham tido a aprovação do EE."

    ''' <summary>
    ''' Receives the import result once the import ends; it may be Nothing, which FinishImport
    ''' checks before invoking it.
    ''' </summary>
    Dim _onImport As Action(Of DL54_ImportService.DL54_ImportResult)
    ''' <summary>
    ''' Replaced as a whole on every filter change; FillGrid reads only this list.
    ''' </summary>
    Dim _registos As New List(Of DL54_ProcessoParaImportar)
    ''' <summary>
    ''' Passed to the service query and checked again in FillGrid, so a listed pupil never gets a
    ''' row.
    ''' </summary>
    Dim _idsAlunoIgnorar As List(Of Integer)

    Private _anoLetivo As Integer, _idProfessor As Integer, _idUtilizador As Integer, _user As String, _ip As String
    Public Sub Populate(anoLetivoAtual As Integer,
                        idProfessor As Integer, idUser As Integer, user As String, ip As String,
                        idsAlunoIgnorar As List(Of Integer),
                        onImport As Action(Of DL54_ImportService.DL54_ImportResult))

        _anoLetivo = anoLetivoAtual
        _idProfessor = idProfessor
        _idUtilizador = idUser : _user = user : _ip = ip
        _idsAlunoIgnorar = idsAlunoIgnorar
        _onImport = onImport

        Dim ckAll = New DataGridViewCheckAll
        ckAll.Populate(dg, colSelect, False, Nothing, False)
        Me.Controls.Add(ckAll) : ckAll.BringToFront()

        lblInfo.Text = GetTextoAlunosComRTP()

        Dim dt = New DataTable
        dt.SetStructure()
        dt.Rows.Add(CInt(ProcessoTipoFiltroEnum.AlunosRTP), "Alunos com RTP")
        dt.Rows.Add(CInt(ProcessoTipoFiltroEnum.AlunosSemRTP), "Alunos sem RTP")
        ' Setting the data source and initial value would raise SelectedValueChanged; the flag
        ' makes the handler exit, so the first load happens only through the explicit call below.
        _inicio = True
        cmbFiltro.SetDataSource(dt, "Key", "Value")
        cmbFiltro.SelectedValue = CInt(ProcessoTipoFiltroEnum.AlunosRTP)
        _inicio = False
        OnFiltroChanged(ProcessoTipoFiltroEnum.AlunosRTP)
    End Sub

    Private Function GetTextoAlunosComRTP() As String
        Return "Os registos exibidos são os de alunos matriculados e com RTP no ano transato. Destacam-se, a cor, os que não tenham tido a aprovação do EE." & Environment.NewLine _
            & "Além dos relatórios, podem importar-se as submedidas (apenas de medidas validadas pela EMAEI nesse ano). Cada docente atual deverá depois ajustá-las e guardar."
    End Function

    Private Sub OnFiltroChanged(filtro As ProcessoTipoFiltroEnum)
        If filtro = ProcessoTipoFiltroEnum.AlunosRTP Then
            lblInfo.Text = GetTextoAlunosComRTP()
        Else
            lblInfo.Text = "Os registos exibidos são os de alunos matriculados e com pelo menos uma medida validada pela EMAEI no ano transato." & Environment.NewLine _
            & "Apenas serão importadas submedidas dessas medidas. Cada docente atual deverá depois ajustá-las e guardar."
        End If
        ' The first delegate fetches records of the previous year (with _anoLetivo 2024 it reads
        ' 2023 and targets 2024), and the second rebuilds the grid from _registos.
        Dim task As New EnsinoBasico.ASyncTask(300)
        task.Run(Sub() _registos = DL54_ImportService.GetAlunosParaImportar(_anoLetivo - 1, _anoLetivo, filtro, _idsAlunoIgnorar),
                 Sub() FillGrid())
    End Sub

    Dim _inicio As Boolean = False
    Private Sub cmbFiltro_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbFiltro.SelectedValueChanged
        If _inicio Then Exit Sub
        If cmbFiltro.SkipSelectedValueChanged(Of Integer)() Then Exit Sub
        Dim filtro = CType(cmbFiltro.SelectedValue, ProcessoTipoFiltroEnum)
        OnFiltroChanged(filtro)
    End Sub

    Private Sub FillGrid()
        dg.Clear()
        Dim clrErro As Color = ColorTranslator.FromHtml("#fdcaca")
        ' Rows are ordered by year, then class, then pupil name.
        For Each prc In _registos.OrderBy(Function(x) x.DadosTurma.IdAno).ThenBy(Function(x) x.DadosTurma.Turma).ThenBy(Function(x) x.NomeAluno)
            If _idsAlunoIgnorar.Contains(prc.Processo.IdAluno) Then Continue For
            Dim i = dg.Rows.Add
            dg.Item(colTurma.Index, i).Value = prc.DadosTurma.NomeTurmaComAno
            dg.Item(colNome.Index, i).Value = prc.NomeAluno
            dg.Item(colEstado.Index, i).Value = prc.Estado.ToString
            ' A part the record lacks is shown false, made read-only and greyed out. The user can
            ' untick existing parts but can never tick a missing one.
            SetCellValueAndReadOnly(dg.Item(colRTP.Index, i), prc.Processo.RTP)
            SetCellValueAndReadOnly(dg.Item(colPEI.Index, i), prc.Processo.PEI)
            SetCellValueAndReadOnly(dg.Item(colPIT.Index, i), prc.Processo.PIT)
            SetCellValueAndReadOnly(dg.Item(colSubMedidas.Index, i), prc.TemSubMedidas)

            With dg.Rows(i)
                ' Records whose guardian did not approve last year get a coloured class and name
                ' and a dark red status, matching the info text.
                If prc.Estado = DL54_ProcessoEstado.NaoAprovadoAnoTransato Then
                    dg.Item(colTurma.Index, i).Style.BackColor = clrErro
                    dg.Item(colNome.Index, i).Style.BackColor = clrErro
                    dg.Item(colEstado.Index, i).Style.ForeColor = Color.DarkRed
                End If
                ' The record itself is kept on the row; the selection and bulk-submeasure code
                ' read it back from Tag.
                .Tag = prc
            End With
        Next
    End Sub

    Private Sub SetCellValueAndReadOnly(cell As DataGridViewCell, value As Boolean)
        cell.ReadOnly = Not value
        cell.Value = value
        If value = False Then cell.Style.BackColor = Color.LightGray
    End Sub

    ''' <summary>
    ''' Overwrites the four import flags on each selected record with its row's current checkbox
    ''' values, so these records change in place before being returned.
    ''' </summary>
    Private Function GetSelectedAndUpdateChecks() As List(Of DL54_ProcessoParaImportar)
        Dim regs As New List(Of DL54_ProcessoParaImportar)
        For Each dgr As DataGridViewRow In dg.Rows
            If CBool(dgr.Cells(colSelect.Index).Value) Then
                Dim reg = DirectCast(dgr.Tag, DL54_ProcessoParaImportar)
                reg.ImportarRTP = CBool(dgr.Cells(colRTP.Index).Value)
                reg.ImportarPEI = CBool(dgr.Cells(colPEI.Index).Value)
                reg.ImportarPIT = CBool(dgr.Cells(colPIT.Index).Value)
                reg.ImportarSubMedidas = CBool(dgr.Cells(colSubMedidas.Index).Value)
                regs.Add(reg)
            End If
        Next
        Return regs
    End Function

    Private Function GetTotalSelected() As Integer
        ' Counts rows whose select cell is ticked; a Nothing cell counts as unticked.
        Return Aggregate r In dg.Rows Where CBool(DirectCast(r, DataGridViewRow).Cells(colSelect.Index).Value) Into Count
    End Function

    Private Sub ImportAsync()
        Dim result As DL54_ImportService.DL54_ImportResult = Nothing
        Dim task As New EnsinoBasico.ASyncTask(300)
        ' The result is captured by the closure in the background delegate and handed to
        ' FinishImport once it has run.
        task.Run(Sub() result = Import(), Sub() FinishImport(result))
    End Sub

    Private Function Import() As DL54_ImportService.DL54_ImportResult
        ' Runs inside the background delegate, so the grid is read there rather than before the
        ' task starts.
        Dim regs = GetSelectedAndUpdateChecks()
        Return DL54_ImportService.Importar(_anoLetivo - 1, _anoLetivo, regs, _idProfessor, _idUtilizador, _user, _ip)
    End Function

    Private Sub FinishImport(res As DL54_ImportService.DL54_ImportResult)
        ' The form is closed and disposed before the message and callback run, so the callback
        ' should not use this form's controls.
        CloseAndDispose()
        MyMsg.W(res.GetAsString)
        If _onImport IsNot Nothing Then _onImport.Invoke(res)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim nSel = GetTotalSelected()
        If nSel = 0 Then
            MyMsg.W("Não selecionou qualquer registo.")
            Exit Sub
        ElseIf nSel = 1 Then
            ' ImportAsync only runs if the user answers yes; the wording differs for one pupil
            ' versus several.
            MyMsg.YN("Pretende importar o registo do aluno selecionado?", AddressOf ImportAsync)
            Exit Sub
        End If
        ' With 3 ticked rows the prompt reads "…dos 3 alunos selecionados?".
        MyMsg.YN("Pretende importar os registos dos {0} alunos selecionados?".FormatWith(nSel), AddressOf ImportAsync)
    End Sub


    Private Sub OnClose(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dispose()
    End Sub
    Public Sub CloseAndDispose()
        Close()
        Dispose()
    End Sub


    'Mini-UI extra para marcar/desmarcar em bloco as submedidas
    Private Sub chkSubMedidas_Click(sender As Object, e As EventArgs) Handles chkSubMedidas.Click
        ' Applies the checkbox state only to rows whose record has submeasures. The others keep
        ' false, consistent with their locked cells. The grid is hidden during the loop and shown
        ' again afterwards.
        Dim mark = chkSubMedidas.Checked
        dg.Visible = False
        For Each dgr As DataGridViewRow In dg.Rows
            If DirectCast(dgr.Tag, DL54_ProcessoParaImportar).TemSubMedidas Then
                dgr.Cells(colSubMedidas.Index).Value = mark
            End If
        Next
        dg.Visible = True
    End Sub

End Class
