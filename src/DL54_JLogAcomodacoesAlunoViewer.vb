' Shows a student's accommodation log entries in the ctr control, with a combo that narrows them
' to one group. Populate fetches the logs and, only when some exist, keeps the process number and
' calls FillDados, which fills the combo and runs Filter for the first view. Combo changes rerun
' Filter, and btnExcel exports what ctr holds under a name built from the process number.
Imports InovarMais.Core.Shared
Imports EnsinoBasico

Public Class DL54_JLogAcomodacoesAlunoViewer
    Inherits InovarMais.Core.Web.FormBase

    Private _logs As New List(Of DL54_Log)
    Private _temRegistos As Boolean = False

    Public ReadOnly Property TemRegistos() As Boolean
        Get
            Return _temRegistos
        End Get
    End Property

    Dim _processo As Integer

    Friend Sub Populate(app As AppItem, idMatricula As Integer, disciplinasRestringir As List(Of DL54_Disciplina), processo As Integer)

        _logs = DL54_AcomodacoesAlunoLogService.GetLogs(app, idMatricula, disciplinasRestringir)
        ' The caller can read TemRegistos to detect an empty result; when it is false, the combo
        ' and ctr are left untouched.
        _temRegistos = _logs.Any()

        If _temRegistos Then

            _processo = processo
            ctr.IsExcelButtonVisible = False

            FillDados()

        End If

    End Sub

    Private Sub FillDados()

        ' Detaching the handler while the combo is refilled keeps the SelectedIndex change from
        ' running Filter a second time; it is reattached only when logs exist.
        RemoveHandler cmbDisciplina.SelectedValueChanged, AddressOf cmbDisciplina_SelectedValueChanged

        If _logs IsNot Nothing AndAlso _logs.Any Then

            Dim disciplinas As List(Of Tuple(Of String, String)) = _logs.GroupBy(Function(x) x.Grupo).Select(Function(x) Tuple.Create(x.Key, x.First().GrupoReduzido)).ToList

            ' The "Todas" entry is added only when there are two or more groups; with one group,
            ' index 0 is that group and Filter shows all logs, which is the same set.
            If disciplinas.Count > 1 Then
                disciplinas.Insert(0, Tuple.Create("Todas", "Todas"))
            End If

            Gui.FillCombo(cmbDisciplina, disciplinas, "Item1", "Item2")
            cmbDisciplina.SelectedIndex = 0
            Filter()

            AddHandler cmbDisciplina.SelectedValueChanged, AddressOf cmbDisciplina_SelectedValueChanged
        End If

    End Sub


    Private Sub Filter()

        ctr.Clear()

        If cmbDisciplina.SelectedIndex <= 0 Then
            ctr.Populate(_logs, True, True)
            Exit Sub
        End If

        Dim disciplina As String = cmbDisciplina.Text
        Dim logsFiltered As IEnumerable(Of DL54_Log) = _logs.Where(Function(x) x.Grupo = disciplina)
        ctr.Populate(logsFiltered, True, False)

    End Sub

    Private Sub cmbDisciplina_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbDisciplina.SelectedValueChanged
        If cmbDisciplina.SkipSelectedValueChanged(Of String)(False) Then Exit Sub
        Filter()
    End Sub

    Private Sub DL54_JLogAcomodacoesAlunoViewer_FormClosed(sender As Object, e As Gizmox.WebGUI.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click

        ' With process 12 the base name is SubMedidas_12; a selection above index 0 appends an
        ' underscore and the combo's value.
        Dim nomeFicheiro As String = "SubMedidas_" & _processo

        If cmbDisciplina.SelectedIndex > 0 Then
            nomeFicheiro += "_" & cmbDisciplina.GetValue(Of String)("")
        End If

        ctr.NomeFicheiroExcel = nomeFicheiro
        ctr.ExportToExcel()

    End Sub

End Class
