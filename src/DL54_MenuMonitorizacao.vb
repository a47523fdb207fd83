' Lists the monitoring records of one school year in a grid, with a filter combo above each
' column, and can export what the grid shows to Excel. Populate runs first: it applies access
' settings, builds the grid once, sets the year combo from the session and loads the records.
' LoadRegistos fetches and sorts the records into _registos, refills the filter combos from them
' and then fills the grid. Any filter combo change runs Filter, which re-filters the cached
' _registos in memory without calling the service again. The _canFilter flag is turned off while
' combos are being rebound or reset, so those changes do not start a filter pass.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web
Imports InovarMais.Core.Shared
Imports InovarServices
Imports Gizmox.WebGUI.Common.Resources

Public Class DL54_MenuMonitorizacao
    Inherits UserControlBase

    ''' <summary>
    ''' School year currently loaded; it comes from the session in Populate and is changed by the
    ''' year combo.
    ''' </summary>
    Private _anoLetivo As Integer
    ''' <summary>
    ''' Full sorted result of the last load; Filter always works from this list, never from the rows
    ''' in the grid.
    ''' </summary>
    Private _registos As List(Of DL54_DTOMonitorizacao) = New List(Of DL54_DTOMonitorizacao)
    ''' <summary>
    ''' Set after the first BuildGrid so later Populate calls don't add the columns and filter
    ''' combos again.
    ''' </summary>
    Private _designAlreadyBuilt As Boolean
    ''' <summary>
    ''' False while combos are rebound or cleared, so their SelectedValueChanged events return from
    ''' Filter at once.
    ''' </summary>
    Private _canFilter As Boolean

    Private cmbAno As ComboBox
    Private cmbTurma As ComboBox
    Private cmbProcesso As ComboBox
    Private cmbNome As ComboBox
    Private cmbMedidas As ComboBox
    Private cmbNSE As ComboBox
    Private cmbPIT As ComboBox
    Private cmbPEI As ComboBox
    Private cmbRedutor As ComboBox
    Private cmbTemMedidas As ComboBox
    Private cmbEstado As ComboBox

    ''' <summary>
    ''' Builds the clear button that sits in the header cell of the last grid column and resets
    ''' every filter.
    ''' </summary>
    Private Function GetBtnClearFiltros() As Panel
        Dim btn As New Button
        btn.CustomTemplate = "BtLimpar"
        btn.ForceApplyCustomTemplate(True)
        btn.Dock = DockStyle.Left
        AddHandler btn.Click, AddressOf ClearFiltersEvent

        Dim pnl As New Panel
        pnl.DockPadding.Top = 0
        pnl.DockPadding.Bottom = 0
        pnl.Controls.Add(btn)
        Return pnl
    End Function

    ''' <summary>
    ''' Creates the combo, stores it in the field passed ByRef and returns it, so BuildGrid can hand
    ''' it to the column group in a single expression.
    ''' </summary>
    Private Function GetComboboxFiltros(ByRef cmb As ComboBox) As ComboBox
        cmb = New ComboBox
        cmb.CustomTemplate = "TemporarioComboBox"
        cmb.ForceApplyCustomTemplate(True)
        cmb.DropDownStyle = ComboBoxStyle.DropDownList
        AddHandler cmb.SelectedValueChanged, AddressOf FilterEvent
        Return cmb
    End Function

    Private Sub BuildGrid()
        If Not _designAlreadyBuilt Then
            Dim grupos As New List(Of SemestresDGHelper.GroupColunas)
            ' The order of these groups sets the column order, and FillGrid adds its row values in
            ' the same order.
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbAno), "colAno", "Ano", 50, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbTurma), "colTurma", "Turma", 60, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbProcesso), "colProcesso", "Processo", 70, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbNome), "colNome", "Nome", 70 _
                            , Nothing, True, DataGridViewContentAlignment.MiddleLeft))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbEstado), "colEstado", "Estado", 80, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbMedidas), "colMedidas", "Medidas", 150, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbNSE), "colNES", "NSE", 40, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbPEI), "colPEI", "PEI", 40, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbPIT), "colPIT", "PIT", 40, Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetComboboxFiltros(cmbRedutor), "colRT", "RT", 40, "Redutor de turma", Nothing))
            grupos.Add(SemestresDGHelper.GroupColunas.SingleColumnGroup(GetBtnClearFiltros(), "colClearFiltros", " ", 30, Nothing))

            dg.Columns.Clear()
            pnlFiltros.Controls.Clear()
            Call (New SemestresDGHelper).AddGroupedColumns(dg, pnlFiltros, grupos, False, 23)
            _designAlreadyBuilt = True
        End If
    End Sub

    ''' <summary>
    ''' Placeholder shown as the first item of every filter combo; while it is selected, that filter
    ''' is off.
    ''' </summary>
    Const _filterEmptyValue As String = " -- "
    Public Sub Populate()
        'aplicar as definições de acessos
        _confAcesso.Configure(Me)

        BuildGrid()

        _anoLetivo = SessionHelper.GetFromSession().AnoLectivo.Inteiro

        Dim anos = GLOBAL_.AnoLetivoService.GetAnosLectivosAlunosEProfissional().ToList
        ' The handler is removed while the list is bound and the year is set, so no reload runs
        ' twice; LoadRegistos is called once by hand and the handler is added again at the end,
        ' which keeps one subscription per call.
        RemoveHandler cmbAnoLetivo.SelectedValueChanged, AddressOf cmbAnoLetivo_SelectedValueChanged
        cmbAnoLetivo.SetDataSource(anos, "Key", "Value")
        cmbAnoLetivo.SelectedValue = _anoLetivo
        LoadRegistos()

        Dim btns As IAmReportButton() = {New EB209j}
        BarraImpressoesHelper.BuildBarraImpressoes(pnlPrint, btns)

        AddHandler cmbAnoLetivo.SelectedValueChanged, AddressOf cmbAnoLetivo_SelectedValueChanged
    End Sub

    Private Sub cmbAnoLetivo_SelectedValueChanged(sender As Object, e As EventArgs)
        If cmbAnoLetivo.SkipSelectedValueChanged(Of Integer)(False) = False Then

            ' If the selection converts to Nothing, nothing is reloaded and _anoLetivo keeps the
            ' previous year.
            If CInteger(cmbAnoLetivo.SelectedValue) = Nothing Then
                Exit Sub
            End If

            _anoLetivo = CInteger(cmbAnoLetivo.SelectedValue)
            LoadRegistos()
        End If
    End Sub

    Private Sub LoadRegistos()
        ' The second argument is the negation of the "all students" check box. Records are sorted
        ' by year id, then class, then name.
        _registos = DL54_MonitorizacaoService.GetRegistosMonitorizacao(_anoLetivo, Not chkTodosAlunos.Checked) _
                    .OrderBy(Function(x) x.DadosTurma.IdAno).ThenBy(Function(x) x.DadosTurma.Turma).ThenBy(Function(x) x.Nome).ToList

        ' Filters are refilled before the grid, so the combos offer only values found in the new
        ' records.
        FillFilters(_registos)
        FillGrid(_registos)
    End Sub

    Private Sub FillGrid(registos As List(Of DL54_DTOMonitorizacao))
        dg.Rows.Clear()

        For Each r In registos
            ' Values must follow the column order from BuildGrid; the clear button column gets no
            ' value.
            Dim nr = dg.Rows.Add({r.DadosTurma.Ano _
                                  , r.DadosTurma.Turma _
                                  , r.Processo _
                                  , r.Nome _
                                  , r.Estado _
                                  , r.DescricaoTiposMedidas _
                                  , BoolToText(r.NSE), BoolToText(r.PEI), BoolToText(r.PIT), BoolToText(r.RedutorTurma)})
            ' The row tag keeps the process id, which is not one of the visible columns.
            dg.Rows(nr).Tag = r.IdProcesso

        Next

        ' Counts the list passed in, so after filtering it shows the number of filtered rows.
        lblTotalRegistos.Text = $"Contagem de registos: {registos.Count}"
    End Sub

    Private Sub FilterEvent(sender As Object, e As EventArgs)
        Filter()
    End Sub


    Private Sub Filter()
        If _canFilter = False Then Exit Sub

        ' Starts by accepting every record, so with no filter set the grid shows all of _registos.
        Dim predicate As Func(Of DL54_DTOMonitorizacao, Boolean) = _
                Function(x) True


        If IsFilterEmpty(cmbAno.Text) = False Then predicate = predicate.And(Function(r) r.DadosTurma.Ano = cmbAno.Text)
        If IsFilterEmpty(cmbTurma.Text) = False Then predicate = predicate.And(Function(r) r.DadosTurma.Turma = cmbTurma.Text)
        ' The process text is converted once, outside the lambda, and the record's number is
        ' compared with that integer.
        If IsFilterEmpty(cmbProcesso.Text) = False Then Dim processo = CInteger(cmbProcesso.Text) : predicate = predicate.And(Function(r) r.Processo = processo)
        If IsFilterEmpty(cmbNome.Text) = False Then predicate = predicate.And(Function(r) r.Nome = cmbNome.Text)
        If IsFilterEmpty(cmbEstado.Text) = False Then predicate = predicate.And(Function(r) r.Estado = cmbEstado.Text)
        ' A match means the record's description contains the selected text, such as a category's
        ' plural description, not that it is equal to it.
        If IsFilterEmpty(cmbMedidas.Text) = False Then predicate = predicate.And(Function(r) r.DescricaoTiposMedidas.Contains(cmbMedidas.Text))

        ' "S" converts to True and any other text to False, so the combo text is compared with the
        ' record's flag.
        If IsFilterEmpty(cmbNSE.Text) = False Then Dim v = BoolFromText(cmbNSE.Text) : predicate = predicate.And(Function(r) r.NSE = v)
        If IsFilterEmpty(cmbPEI.Text) = False Then Dim v = BoolFromText(cmbPEI.Text) : predicate = predicate.And(Function(r) r.PEI = v)
        If IsFilterEmpty(cmbPIT.Text) = False Then Dim v = BoolFromText(cmbPIT.Text) : predicate = predicate.And(Function(r) r.PIT = v)
        If IsFilterEmpty(cmbRedutor.Text) = False Then Dim v = BoolFromText(cmbRedutor.Text) : predicate = predicate.And(Function(r) r.RedutorTurma = v)

        Dim registosFiltered = _registos.Where(predicate).ToList

        FillGrid(registosFiltered)
    End Sub

    ''' <summary>
    ''' Sets each combo to index 0, the placeholder, with filtering off, then runs Filter once at
    ''' the end instead of once per combo.
    ''' </summary>
    Private Sub ClearFiltersEvent(sender As Object, e As EventArgs)
        _canFilter = False

        For Each c As Control In pnlFiltros.Controls
            Dim cmb = TryCast(c, ComboBox)
            If cmb IsNot Nothing Then
                cmb.SelectedIndex = 0
            End If
        Next

        _canFilter = True
        Filter()
    End Sub

    ''' <summary>
    ''' The dictionaries drop duplicate values: the key is the value itself, or the converted flag
    ''' or category id, so each option appears once.
    ''' </summary>
    Private Sub FillFilters(registos As IEnumerable(Of DL54_DTOMonitorizacao))
        'preencher os combos
        Dim anos As New Dictionary(Of String, String)
        Dim processos As New Dictionary(Of Integer, String)
        Dim medidas As New Dictionary(Of Integer, String)
        Dim nse As New Dictionary(Of Integer, String)
        Dim pit As New Dictionary(Of Integer, String)
        Dim pei As New Dictionary(Of Integer, String)
        Dim turmas As New Dictionary(Of String, String)
        Dim nomes As New Dictionary(Of String, String)
        Dim rt As New Dictionary(Of Integer, String)
        Dim estadosStr As New Dictionary(Of String, String)

        For Each r In registos
            anos(r.DadosTurma.Ano) = r.DadosTurma.Ano
            turmas(r.DadosTurma.Turma) = r.DadosTurma.Turma
            processos(r.Processo) = CStr(r.Processo)
            ' CInt turns True into -1 and False into 0, so for example NSE=True is stored as key
            ' -1 with the text "S".
            nse(CInt(r.NSE)) = BoolToText(r.NSE)
            pit(CInt(r.PIT)) = BoolToText(r.PIT)
            pei(CInt(r.PEI)) = BoolToText(r.PEI)
            rt(CInt(r.RedutorTurma)) = BoolToText(r.RedutorTurma)
            nomes(r.Nome) = r.Nome
            estadosStr(r.Estado) = r.Estado
            ' Each record can add up to three categories; the key is the category id and the shown
            ' text is its plural description.
            If r.MedidasUniversais Then medidas(DL54_Medida_Categoria.Universais.Id) = DL54_Medida_Categoria.Universais.DescricaoPlural
            If r.MedidasSeletivas Then medidas(DL54_Medida_Categoria.Seletivas.Id) = DL54_Medida_Categoria.Seletivas.DescricaoPlural
            If r.MedidasAdicionais Then medidas(DL54_Medida_Categoria.Adicionais.Id) = DL54_Medida_Categoria.Adicionais.DescricaoPlural
        Next

        ' Rebinding the combos changes their selection, and with this flag off those events run no
        ' filter pass.
        _canFilter = False

        FillComboWithDefault(cmbAno, anos)
        FillComboWithDefaultInteger(cmbProcesso, processos)
        FillComboWithDefaultInteger(cmbMedidas, medidas)
        FillComboWithDefaultInteger(cmbNSE, nse)
        FillComboWithDefaultInteger(cmbPIT, pit)
        FillComboWithDefaultInteger(cmbPEI, pei)
        FillComboWithDefaultInteger(cmbRedutor, rt)
        FillComboWithDefault(cmbTurma, turmas)
        FillComboWithDefault(cmbNome, nomes)
        FillComboWithDefault(cmbEstado, estadosStr)

        _canFilter = True
    End Sub

    ''' <summary>
    ''' Sorts by key and puts the placeholder with key -2 first, so a flag combo lists -2 " -- ",
    ''' then -1 "S", then 0 "N".
    ''' </summary>
    Private Sub FillComboWithDefaultInteger(cmb As ComboBox, dic As Dictionary(Of Integer, String))
        Dim lst = dic.OrderBy(Function(x) x.Key).ToList
        lst.Insert(0, New KeyValuePair(Of Integer, String)(-2, _filterEmptyValue))
        cmb.SetDataSource(lst, "Key", "Value")
    End Sub

    ''' <summary>
    ''' Sorts by the text key and puts the placeholder first, with the placeholder text as both key
    ''' and value.
    ''' </summary>
    Private Sub FillComboWithDefault(cmb As ComboBox, dic As Dictionary(Of String, String))
        Dim lst = dic.OrderBy(Function(x) x.Key).ToList
        lst.Insert(0, New KeyValuePair(Of String, String)(_filterEmptyValue, _filterEmptyValue))
        cmb.SetDataSource(lst, "Key", "Value")
    End Sub

    Private Function CreateDictionary(Of TKey, TValue)(firstKey As TKey, firstValue As TValue) As Dictionary(Of TKey, TValue)
        Dim d As New Dictionary(Of TKey, TValue)
        d.Add(firstKey, firstValue)
        Return d
    End Function

    ''' <summary>
    ''' "S" and "N" are used both in grid cells and in the flag combo texts, and BoolFromText reads
    ''' them back.
    ''' </summary>
    Private Function BoolToText(value As Boolean) As String
        If value = True Then
            Return "S"
        Else
            Return "N"
        End If
    End Function

    Private Function BoolFromText(value As String) As Boolean
        Return value = "S"
    End Function

#Region "Excel"
    ''' <summary>
    ''' Blank text counts as no filter, as does the placeholder, so these combos never narrow the
    ''' records.
    ''' </summary>
    Private Function IsFilterEmpty(filter As String) As Boolean
        Return (String.IsNullOrWhiteSpace(filter) = True OrElse filter = _filterEmptyValue)
    End Function

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        ExportToExcel()
    End Sub

    Private Sub ExportToExcel()
        ' Exports the rows the grid holds now, so any active filter also applies to the
        ' spreadsheet.
        Dim dt = dg.ToDataTableByHeaderText(False, Nothing)
        Dim xls As New ManageExcel.PretyXLS2007

        xls.AddShet(dt, 22, 9, "Folha1", False)
        ' The file is always named DL54.xlsx.
        SendFile(xls.AsByteArray, "{0}.xlsx".FormatWith("DL54"), DownloadContentType.Excel)
    End Sub
#End Region

#Region "Controlo de Acessos e Menus"
    'deve ser uma expressão que nos permita identificar univocamente este grupo de menus
    '"Área Aluno"
    'podemos definir aqui várias constantes para cada um
    Public Const MENU_NAME As String = "DL 54"
    ''' <summary>
    ''' One instance per control; Populate calls its Configure before it loads anything.
    ''' </summary>
    Private _confAcesso As New DefineAcesso
    <ComponentModel.Browsable(False)> Public ReadOnly Property _Acesso() As IConfigureAccess
        Get
            Return _confAcesso
        End Get
    End Property
    ''' <summary>
    ''' Gives the group and descriptive name under which the access settings for this menu are
    ''' looked up.
    ''' </summary>
    Friend Class DefineAcesso
        Implements IConfigureAccess

        Private _configuracao As AcessoMenusAlunos.ConfiguracaoDeAcesso

        Public Sub New()
        End Sub
        Public ReadOnly Property Grupo As String Implements IConfigureAccess.Grupo
            Get
                Return "Área Gestão - Monitorização"
            End Get
        End Property
        Public ReadOnly Property NomeDescritivo As String Implements IConfigureAccess.NomeDescritivo
            Get
                Return DL54_MenuMonitorizacao.MENU_NAME
            End Get
        End Property
        ''' <summary>
        ''' Valida o estado da configuração de acessos
        ''' </summary>
        ''' <param name="container">O menu</param>
        ''' <remarks></remarks>
        Public Sub Configure(container As DL54_MenuMonitorizacao)
            ' Looks up the settings by group and descriptive name and keeps the result for
            ' GetConfp.
            _configuracao = AcessoPorJanelaHelper.GetFromAppState.DaConfiguracao(Grupo, NomeDescritivo)
        End Sub
        ''' <summary>
        ''' Returns Nothing until Configure has run.
        ''' </summary>
        Public Function GetConfp() As AcessoMenusAlunos.ConfiguracaoDeAcesso
            Return _configuracao
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Reloads the current year with the new scope; this also rebuilds the filter combos and
    ''' refills the grid.
    ''' </summary>
    Private Sub chkTodosAlunos_CheckedChanged(sender As Object, e As EventArgs) Handles chkTodosAlunos.CheckedChanged
        LoadRegistos()
    End Sub
End Class
