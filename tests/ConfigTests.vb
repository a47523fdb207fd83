Imports SWF = System.Windows.Forms

''' <summary>The yearly configuration, driven from the start's "Configuração DL 54" entry as admin.</summary>
Public Class ConfigTests

    ''' <summary>Signs in as admin on the data copy, opens "Configuração DL 54" and answers the first-open message if asked.</summary>
    Private Shared Function Configuracao(data As TestData, Optional primeiraMensagem As String = Nothing) As DL54_MenuConfig
        ' Entrar runs with configurar:=False, so the year is not first copied from the previous
        ' one and the first-open seeding can happen. The screen is the first control placed in the
        ' main window's content, cast to the configuration menu.
        Dim ecra = CType(Entrada(Entrar(data, "admin", configurar:=False), "Configuração DL 54"), DL54_MenuConfig)
        ' A message is answered when the caller names one, or when any message form is already
        ' open. In the second case the expected text falls back to "não ativas", so an unrelated
        ' open message makes Responder's Assert.Contains fail. When neither holds, nothing is
        ' answered.
        If primeiraMensagem IsNot Nothing OrElse Ui.Opened(Of MyMsgForm)() IsNot Nothing Then Responder(If(primeiraMensagem, "não ativas"))
        Return ecra
    End Function

    ''' <summary>
    ''' Ctl returns the first match at any depth, and the sub-measures manager and the sections
    ''' window also hold grids named "dg". Going through the control named "menuMedidas" first pins
    ''' the search to the measures grid.
    ''' </summary>
    Private Shared Function GrelhaMedidas(ecra As DL54_MenuConfig) As SWF.DataGridView
        Return Ctl(Of SWF.DataGridView)(Ctl(Of DL54_GestorMedidas)(ecra, "menuMedidas"), "dg")
    End Function

    ''' <summary>Activates the measure "As acomodações curriculares" and shows the tab of its sub-measures.</summary>
    Private Shared Sub AtivarAcomodacoes(ecra As DL54_MenuConfig)
        ' The row index is looked up by description, and the active cell in that row is then
        ' clicked through OnCellClick. In these tests, clicking that cell flips the flag. The grid
        ' is fetched twice because GrelhaMedidas has no side effects.
        ClicarCelula(GrelhaMedidas(ecra), "dgColAtiva", Linha(GrelhaMedidas(ecra), "dgColDescr", "As acomodações curriculares"))
        ' Index 1 is the sub-measures tab; the EMAEI team and the signatures live on index 2.
        Ctl(Of SWF.TabControl)(ecra, "tabControl").SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' On the first open of a year with no configuration, the official measures are seeded inactive
    ''' and the notice is shown; reloading the screen must not show it again.
    ''' </summary>
    <Fact>
    Public Sub FirstOpenOfTheYearSeedsTheOfficialMeasuresInactive()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Configuracao(data, "As medidas oficiais e as acomodações curriculares foram disponibilizadas com o estado de não ativas.")
                       Dim dg = GrelhaMedidas(ecra)
                       ' Fifteen rows are the official top-level measures; sub-measures do not
                       ' appear in this grid.
                       Assert.Equal(15, dg.Rows.Count)
                       ' Distinct keeps first-seen order, so this also checks that the grid lists
                       ' the categories in this order.
                       Assert.Equal({"Universal", "Seletiva", "Adicional"}, Coluna(dg, "dgColCateg").Distinct)
                       ' Coluna turns each value into a string with CStr, so a boolean is compared
                       ' as "False".
                       Assert.All(Coluna(dg, "dgColAtiva"), Sub(v) Assert.Equal("False", v))
                       Assert.True(DL54_ConfigService.TemMedidasSubMedidasOficiaisNoAno(Ano))

                       ' Populate reloads the screen. Because official rows now exist for the
                       ' year, no first-open message should open again, which shows the seeding
                       ' runs once.
                       ecra.Populate()
                       Assert.Null(Ui.Opened(Of MyMsgForm)())
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Covers the measures grid end to end: toggling, validation on add, duplicate detection,
    ''' editing, moving within the category and deleting.
    ''' </summary>
    <Fact>
    Public Sub MeasuresAreActivatedAddedEditedMovedAndDeleted()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim gestor = Ctl(Of DL54_GestorMedidas)(Configuracao(data), "menuMedidas")
                       Dim dg = Ctl(Of SWF.DataGridView)(gestor, "dg")
                       ClicarCelula(dg, "dgColAtiva", Linha(dg, "dgColDescr", "O apoio tutorial"))
                       ' The click writes straight to the store, so Ativa is already True without
                       ' any save step.
                       Assert.True(Store.Dados.MedidasDL54.Single(Function(x) x.AnoLetivo = Ano AndAlso x.Descricao = "O apoio tutorial").Ativa)

                       Clicar(gestor, "btnAdd")
                       Dim dlg = Ui.Opened(Of DL54_JAddMedidaOuAcomodacao)()
                       Assert.Equal("Adicionar medida", dlg.Text)
                       ' Clearing the category while the description is empty makes the save
                       ' report both errors in one message, joined by a line break.
                       Ctl(Of SWF.ComboBox)(dlg, "cmbCategorias").SelectedIndex = -1
                       Clicar(dlg, "btnSave")
                       Responder("Tem de escolher uma categoria." & Environment.NewLine & "Tem de definir a descrição da medida.")
                       Ctl(Of SWF.ComboBox)(dlg, "cmbCategorias").SelectedValue = DL54_Categoria.Seletivas.Id
                       ' The trailing space still leads to the duplicate message, so spaces are
                       ' ignored when descriptions are compared. The last test also shows that
                       ' case is ignored.
                       Ctl(Of SWF.TextBox)(dlg, "txtDescricao").Text = "O apoio tutorial "
                       Clicar(dlg, "btnSave")
                       Responder("Não é possível criar a medida por já existir outra com a mesma descrição.")
                       Ctl(Of SWF.TextBox)(dlg, "txtDescricao").Text = "Tutoria entre pares"
                       Clicar(dlg, "btnSave")
                       ' A successful save closes and disposes the dialog, which is how success is
                       ' detected here.
                       Assert.True(dlg.IsDisposed)
                       Assert.Equal("Seletiva", CStr(dg.Rows(Linha(dg, "dgColDescr", "Tutoria entre pares")).Cells("dgColCateg").Value))

                       ClicarCelula(dg, "dgColEdit", Linha(dg, "dgColDescr", "Tutoria entre pares"))
                       dlg = Ui.Opened(Of DL54_JAddMedidaOuAcomodacao)()
                       Assert.Equal("Editar medida", dlg.Text)
                       Ctl(Of SWF.TextBox)(dlg, "txtDescricao").Text = "Tutoria entre pares na turma"
                       Clicar(dlg, "btnSave")
                       ' This is a function so it re-reads the grid on each call. It takes grid
                       ' rows 5 to 10, which is where the Selective block sits after the add.
                       ' Example: the new measure is the sixth in its block, at slice index 5
                       ' (grid row 10). Up moves it to slice index 4, and down brings it back to
                       ' 5.
                       Dim seletivas = Function() Coluna(dg, "dgColDescr").Skip(5).Take(6).ToList
                       Assert.Equal("Tutoria entre pares na turma", seletivas().Last)

                       ClicarCelula(dg, "dgColUp", Linha(dg, "dgColDescr", "Tutoria entre pares na turma"))
                       Assert.Equal("Tutoria entre pares na turma", seletivas()(4))
                       ClicarCelula(dg, "dgColDown", Linha(dg, "dgColDescr", "Tutoria entre pares na turma"))
                       Assert.Equal("Tutoria entre pares na turma", seletivas()(5))

                       ClicarCelula(dg, "dgColDelete", Linha(dg, "dgColDescr", "Tutoria entre pares na turma"))
                       Responder("Tem a certeza que pretende eliminar a medida selecionada e submedidas associadas?", "Sim")
                       Assert.DoesNotContain("Tutoria entre pares na turma", Coluna(dg, "dgColDescr"))
                       ' The count is back to the fifteen seeded measures, so the delete removed
                       ' the row from the data rather than hiding it.
                       Assert.Equal(15, DL54_MedidasService.Load(Ano).Count)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' A sub-measure is added into a section created on the spot, then its two flags are toggled
    ''' from the grid and one is restored through the edit dialog.
    ''' </summary>
    <Fact>
    Public Sub SubMeasureIsAddedInANewSectionAndToggled()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Configuracao(data)
                       ' The measure is activated first. After that, the sub-measures manager
                       ' preselects it, shown as "category - description".
                       AtivarAcomodacoes(ecra)
                       Dim gestor = Ctl(Of DL54_GestorAcomodacoes)(ecra, "menuAcomodacoes")
                       Assert.Equal("Universal - As acomodações curriculares", Ctl(Of SWF.ComboBox)(gestor, "cmbMedidas").Text)

                       Clicar(gestor, "btnConfigSeccoes")
                       Dim seccoes = Ui.Opened(Of DL54_JAcomodacoesSeccoesConfig)()
                       Clicar(seccoes, "btnAdd")
                       Dim nova = Ui.Opened(Of DL54_JAcomodacoesSeccoesAddEdit)()
                       Ctl(Of SWF.TextBox)(nova, "txtDescricao").Text = "Apoios em sala de aula"
                       Clicar(nova, "btnSave")
                       ' Closing the sections window returns to the manager, whose add dialog then
                       ' offers the new section.
                       seccoes.Close()

                       Clicar(gestor, "btnAdd")
                       Dim dlg = Ui.Opened(Of DL54_JAddMedidaOuAcomodacao)()
                       Assert.Equal("Adicionar sub-medida", dlg.Text)
                       Dim cmb = Ctl(Of SWF.ComboBox)(dlg, "cmbCategorias")
                       ' For a sub-measure the category combo lists sections rather than
                       ' categories, with "<sem secção>" first. Index 1 therefore picks the
                       ' section just added.
                       Assert.Equal({"<sem secção>", "Apoios em sala de aula"}, cmb.Items.Cast(Of DL54_Categoria).Select(Function(c) c.Descricao))
                       cmb.SelectedIndex = 1
                       Ctl(Of SWF.TextBox)(dlg, "txtDescricao").Text = "Tutoria entre pares"
                       Ctl(Of SWF.CheckBox)(dlg, "chkDisponibilizarDocente").Checked = True
                       Clicar(dlg, "btnSave")

                       Dim dg = Ctl(Of SWF.DataGridView)(gestor, "dg")
                       Dim r = dg.Rows(Linha(dg, "dgColDescr", "Tutoria entre pares"))
                       ' Cells 0 to 3 are the section, the description and the two flags that the
                       ' clicks below turn off. Both flags start as "True" here.
                       Assert.Equal({"Apoios em sala de aula", "Tutoria entre pares", "True", "True"}, {0, 1, 2, 3}.Select(Function(i) CStr(r.Cells(i).Value)))
                       ClicarCelula(dg, "colEMAEI", Linha(dg, "dgColDescr", "Tutoria entre pares"))
                       ClicarCelula(dg, "dgColAtiva", Linha(dg, "dgColDescr", "Tutoria entre pares"))
                       Dim subMedida = Store.Dados.MedidasDL54.Single(Function(x) x.Descricao = "Tutoria entre pares")
                       ' OrElse makes this pass only when both DisponivelDocentes and Ativa are
                       ' False.
                       Assert.False(subMedida.DisponivelDocentes OrElse subMedida.Ativa)
                       ' A sub-measure's IdCategoria holds the id of its section, not of a measure
                       ' category.
                       Assert.Equal("Apoios em sala de aula", Store.Dados.SeccoesDL54.Single(Function(x) x.Id = subMedida.IdCategoria).Descricao)
                       ' r is the row fetched before the clicks, so this checks that this same row
                       ' now shows both flags off.
                       Assert.Equal({"False", "False"}, {2, 3}.Select(Function(i) CStr(r.Cells(i).Value)))

                       ' The edit dialog sets docent availability back on, and the store reflects
                       ' it after saving.
                       ClicarCelula(dg, "dgColEdit", Linha(dg, "dgColDescr", "Tutoria entre pares"))
                       dlg = Ui.Opened(Of DL54_JAddMedidaOuAcomodacao)()
                       Ctl(Of SWF.CheckBox)(dlg, "chkDisponibilizarDocente").Checked = True
                       Clicar(dlg, "btnSave")
                       Assert.True(dlg.IsDisposed)
                       Assert.True(Store.Dados.MedidasDL54.Single(Function(x) x.Descricao = "Tutoria entre pares").DisponivelDocentes)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Sections are validated on add, then a seeded section is toggled, and the new section is
    ''' moved up, renamed and deleted.
    ''' </summary>
    <Fact>
    Public Sub SectionsAreAddedToggledMovedEditedAndDeleted()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Configuracao(data)
                       AtivarAcomodacoes(ecra)
                       Clicar(Ctl(Of DL54_GestorAcomodacoes)(ecra, "menuAcomodacoes"), "btnConfigSeccoes")
                       Dim seccoes = Ui.Opened(Of DL54_JAcomodacoesSeccoesConfig)()
                       Dim dg = Ctl(Of SWF.DataGridView)(seccoes, "dg")
                       ' Each call opens a fresh add form from the sections window, fills the
                       ' description and saves. Any validation message is left for the caller to
                       ' answer.
                       Dim adicionar = Sub(descricao As String)
                                           Clicar(seccoes, "btnAdd")
                                           Dim f = Ui.Opened(Of DL54_JAcomodacoesSeccoesAddEdit)()
                                           Ctl(Of SWF.TextBox)(f, "txtDescricao").Text = descricao
                                           Clicar(f, "btnSave")
                                       End Sub
                       ' A lone space counts as an empty description.
                       adicionar(" ")
                       Responder("Tem de definir a descrição.")
                       ' This matches a seeded section's name, so it is refused as a duplicate.
                       adicionar("Acomodações curriculares")
                       Responder("Já existe uma secção com a mesma descrição.")
                       adicionar("Apoios em sala de aula")
                       ' The two seeded sections come first and the new one is added at the end.
                       Assert.Equal({"Acomodações curriculares", "Adaptações ao processo de avaliação", "Apoios em sala de aula"}, Coluna(dg, "dgColDescr"))

                       ClicarCelula(dg, "dgColAtiva", Linha(dg, "dgColDescr", "Adaptações ao processo de avaliação"))
                       ' Activating the section turns on its ten official sub-measures, which are
                       ' found by their code prefix. The If(..., "") guards rows whose official
                       ' code is Nothing.
                       Assert.Equal(10, Store.Dados.MedidasDL54.Where(Function(x) x.AnoLetivo = Ano AndAlso x.Ativa AndAlso If(x.CodigoOficial, "").StartsWith("SEC_ADAPTACOES_AVALIACAO")).Count)
                       ' One step up moves the new section from index 2 to index 1.
                       ClicarCelula(dg, "dgColUp", Linha(dg, "dgColDescr", "Apoios em sala de aula"))
                       Assert.Equal("Apoios em sala de aula", Coluna(dg, "dgColDescr")(1))
                       ClicarCelula(dg, "dgColEdit", Linha(dg, "dgColDescr", "Apoios em sala de aula"))
                       Dim editar = Ui.Opened(Of DL54_JAcomodacoesSeccoesAddEdit)()
                       Assert.Equal("Editar secção", editar.Text)
                       Ctl(Of SWF.TextBox)(editar, "txtDescricao").Text = "Apoios na sala de aula"
                       Clicar(editar, "btnSave")
                       ClicarCelula(dg, "dgColDelete", Linha(dg, "dgColDescr", "Apoios na sala de aula"))
                       Responder("Tem a certeza que pretende eliminar a secção selecionada e as respetivas submedidas?", "Sim")
                       Assert.Equal({"Acomodações curriculares", "Adaptações ao processo de avaliação"}, Coluna(dg, "dgColDescr"))
                       Assert.DoesNotContain(Store.Dados.SeccoesDL54, Function(x) x.Descricao = "Apoios na sala de aula")
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Coordinator ranges may not overlap at all. Member ranges only clash for the same user, and
    ''' being coordinator does not block membership.
    ''' </summary>
    <Fact>
    Public Sub EmaeiCoordinatorAndMemberAreAddedWithoutOverlapAndDeleted()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Configuracao(data)
                       ' Index 2 is the tab holding both EMAEI team controls and the signature
                       ' fields.
                       Ctl(Of SWF.TabControl)(ecra, "tabControl").SelectedIndex = 2
                       Dim coord = Ctl(Of DL54_ControlEquipaEMAEI)(ecra, "ctrCoordEMAEI"), membros = Ctl(Of DL54_ControlEquipaEMAEI)(ecra, "ctrEMAEI")
                       ' The group title carries Ano's school year.
                       Assert.Equal("Coordenador da EMAEI, em 2026/27", Ctl(Of SWF.GroupBox)(coord, "grpEMAEI").Text)
                       Dim adicionar = Sub(ctr As DL54_ControlEquipaEMAEI, idUtilizador As Integer, inicio As Date, termo As Date)
                                           Clicar(ctr, "btnAdd")
                                           Dim f = Ui.Opened(Of DL54_JEquipaEMAEI)()
                                           Ctl(Of SWF.ComboBox)(f, "cmb").SelectedValue = idUtilizador
                                           Ctl(Of SWF.DateTimePicker)(f, "dtpInicio").Value = inicio
                                           Ctl(Of SWF.DateTimePicker)(f, "dtpTermo").Value = termo
                                           Clicar(f, "btnSave")
                                       End Sub
                       ' The first coordinator covers the first half of the year.
                       adicionar(coord, 2, #2026-09-01#, #2027-02-28#)
                       ' This range overlaps the end of the first one, so it is refused and the
                       ' form stays open.
                       adicionar(coord, 3, #2027-01-01#, #2027-08-31#)
                       Responder("As datas selecionadas estão em conflito com datas de elementos já atribuídos")
                       ' A refused form is not closed by the save, so it is closed by hand before
                       ' the next add.
                       Ui.Opened(Of DL54_JEquipaEMAEI)().Close()
                       ' A range lying wholly inside the first coordinator's range is refused too,
                       ' even though the user differs.
                       adicionar(coord, 3, #2026-10-01#, #2026-11-30#)
                       Responder("As datas selecionadas estão em conflito com datas de elementos já atribuídos")
                       Ui.Opened(Of DL54_JEquipaEMAEI)().Close()
                       ' This range starts the day after the first ends, so it is accepted.
                       adicionar(coord, 3, #2027-03-01#, #2027-08-31#)
                       ' User 3 is already coordinator for part of the year, yet a whole-year
                       ' member entry is accepted.
                       adicionar(membros, 3, #2026-09-01#, #2027-08-31#)
                       ' A second member range for the same user inside the first is refused with
                       ' a different message.
                       adicionar(membros, 3, #2026-10-01#, #2026-11-30#)
                       Responder("O utilizador selecionado já está atribuido no intervalo de datas selecionado")
                       Ui.Opened(Of DL54_JEquipaEMAEI)().Close()
                       Assert.Equal({"Sofia Almeida Costa", "Rui Manuel Tavares"}, Coluna(Ctl(Of SWF.DataGridView)(coord, "dg"), "colNome"))
                       Assert.Equal({"Sofia Almeida Costa"}, Coluna(Ctl(Of SWF.DataGridView)(membros, "dg"), "colNome"))
                       ' Dates are shown in day/month/year form.
                       Assert.Equal("01/09/2026", Coluna(Ctl(Of SWF.DataGridView)(membros, "dg"), "colInicio").Single)

                       Dim dgCoord = Ctl(Of SWF.DataGridView)(coord, "dg")
                       ClicarCelula(dgCoord, "colDelete", Linha(dgCoord, "colNome", "Sofia Almeida Costa"))
                       Responder("Deseja remover o registo?", "Sim")
                       Assert.Equal({"Rui Manuel Tavares"}, Coluna(dgCoord, "colNome"))
                       ' Each pair is user id and coordinator flag. Deleting user 3's coordinator
                       ' entry leaves user 2 as coordinator and user 3's member entry untouched.
                       Assert.Equal({"2:True", "3:False"}, Store.Dados.EquipaEMAEI.Where(Function(x) x.AnoLetivo = Ano).Select(Function(x) x.IdUtilizador & ":" & x.Coordenador))
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The signature needs both a role and a name to save; choosing the value "0" then empties the
    ''' name.
    ''' </summary>
    <Fact>
    Public Sub SignatureNeedsRoleAndNameAndIsSaved()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Configuracao(data)
                       Ctl(Of SWF.TabControl)(ecra, "tabControl").SelectedIndex = 2
                       Dim cargo = Ctl(Of SWF.ComboBox)(ecra, "cmbAssinaturasCargo"), nome = Ctl(Of SWF.TextBox)(ecra, "txtAssinaturasNome")
                       ' No role is selected when the tab opens.
                       Assert.Equal("", cargo.Text)
                       nome.Text = "Ana Paula Moura"
                       Clicar(ecra, "btnSaveAssinaturas")
                       Responder("Não selecionou o cargo")
                       cargo.SelectedValue = "O Diretor Pedagógico"
                       Clicar(ecra, "btnSaveAssinaturas")
                       Responder("Assinaturas gravadas com sucessso")
                       Dim a = DL54_ConfigService.AssinaturasGet(Ano)
                       Assert.Equal({"O Diretor Pedagógico", "Ana Paula Moura"}, {a.Cargo, a.Nome})

                       ' Selecting the value "0" in the role combo clears the name box.
                       cargo.SelectedValue = "0"
                       Assert.Equal("", nome.Text)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Applying the previous year's configuration requires at least one option, then reloads every
    ''' tab with the copied data.
    ''' </summary>
    <Fact>
    Public Sub LastYearsConfigurationIsAppliedAndTheScreenReloads()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Configuracao(data)
                       Clicar(ecra, "btnRecuperar")
                       Dim dlg = Ui.Opened(Of DL54_JRecuperarConfig)()
                       Clicar(dlg, "btnConfirm")
                       ' With no option ticked the dialog refuses and stays open, as the next
                       ' assert checks.
                       Responder("Tem de escolher pelo menos uma das configurações a aplicar.")
                       Assert.False(dlg.IsDisposed)
                       Ctl(Of SWF.CheckBox)(dlg, "chkAcomodacoes").Checked = True
                       ' Ticking the sub-measures option ticks the measures option as well.
                       Assert.True(Ctl(Of SWF.CheckBox)(dlg, "chkMedidas").Checked)
                       Ctl(Of SWF.CheckBox)(dlg, "chkEMAEI").Checked = True
                       Clicar(dlg, "btnConfirm")
                       Responder("Foram aplicadas as configurações do ano letivo 2025/26 (medidas, submedidas, equipa EMAEI).")
                       Assert.True(dlg.IsDisposed)
                       ' After the summary no other message is left open, so the reload does not
                       ' bring back the first-open notice.
                       Assert.Null(Ui.Opened(Of MyMsgForm)())

                       Dim medidas = GrelhaMedidas(ecra)
                       ' The previous year had sixteen measures, all active.
                       Assert.Equal(16, medidas.Rows.Count)
                       Assert.All(Coluna(medidas, "dgColAtiva"), Sub(v) Assert.Equal("True", v))
                       Assert.Equal("Apoio ao estudo em sala de estudo", Coluna(medidas, "dgColDescr")(5))
                       Dim cmb = Ctl(Of SWF.ComboBox)(Ctl(Of DL54_GestorAcomodacoes)(ecra, "menuAcomodacoes"), "cmbMedidas")
                       ' Setting the combo's text selects that measure, and the sub-measures grid
                       ' below loads for it.
                       cmb.Text = "Universal - As acomodações curriculares"
                       Dim subMedidas = Ctl(Of SWF.DataGridView)(Ctl(Of DL54_GestorAcomodacoes)(ecra, "menuAcomodacoes"), "dg")
                       Assert.Equal(4, Coluna(subMedidas, "dgColAtiva").Where(Function(v) v = "True").Count)
                       Dim coord = Ctl(Of SWF.DataGridView)(Ctl(Of DL54_ControlEquipaEMAEI)(ecra, "ctrCoordEMAEI"), "dg")
                       ' Cells 0 to 2 are name, start and end; the copied range spans Ano's whole
                       ' school year.
                       Assert.Equal({"Rui Manuel Tavares|01/09/2026|31/08/2027"}, coord.Rows.Cast(Of SWF.DataGridViewRow).Select(Function(r) String.Join("|", {0, 1, 2}.Select(Function(i) r.Cells(i).Value))))
                       Assert.Equal({"Sofia Almeida Costa"}, Coluna(Ctl(Of SWF.DataGridView)(Ctl(Of DL54_ControlEquipaEMAEI)(ecra, "ctrEMAEI"), "dg"), "colNome"))
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The activation made above appears in the change log beside the seeding entry and is exported
    ''' to a spreadsheet.
    ''' </summary>
    <Fact>
    Public Sub ChangeLogListsTheChangesAndExportsThemToExcel()
        Using data As New TestData()
            Ui.Run(Sub()
                       Dim ecra = Configuracao(data)
                       Dim medidas = GrelhaMedidas(ecra)
                       ClicarCelula(medidas, "dgColAtiva", Linha(medidas, "dgColDescr", "O apoio tutorial"))
                       Clicar(ecra, "btnLogs")
                       Dim viewer = Ui.Opened(Of DL54_JLogViewer)()
                       Dim dg = Ctl(Of SWF.DataGridView)(viewer, "dg")
                       ' The newest entry is listed first, above the seeding entry written on
                       ' first open.
                       Assert.Equal({"Alteração|Ativada a medida ""O apoio tutorial"".|Helena Marques Duarte",
                                     "Inserção|Disponibilizadas as medidas e submedidas oficiais do Decreto-Lei n.º 54/2018, não ativas.|Helena Marques Duarte"},
                                    dg.Rows.Cast(Of SWF.DataGridViewRow).Select(Function(r) $"{r.Cells("coltipo").Value}|{r.Cells("colDescr").Value}|{r.Cells("colUser").Value}"))

                       Clicar(viewer, "btnExcel")
                       ' Downloads go to a folder named after the data file. Single fails if the
                       ' export wrote no file or more than one.
                       Dim ficheiro = Directory.GetFiles(data.File & ".downloads").Single
                       Assert.Matches("DL54_\d{8}_\d\d_\d\d_\d\d_HistóricoAlterações_\.xls$", ficheiro)
                       Using f = File.OpenRead(ficheiro), livro As New ClosedXML.Excel.XLWorkbook(f)
                           Dim folha = livro.Worksheet("Folha1")
                           ' The first row holds the four headers. Row 2 then holds the first
                           ' entry, in the same order as the viewer.
                           Assert.Equal({"Tipo", "Descrição", "Utilizador", "Data"}, folha.Row(1).CellsUsed.Select(Function(c) c.GetString))
                           Assert.Equal("Ativada a medida ""O apoio tutorial"".", folha.Cell(2, 2).GetString)
                       End Using
                       ' The second argument deletes the folder together with the exported file.
                       Directory.Delete(data.File & ".downloads", True)
                   End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Seeding the defaults twice yields one set of official rows, all inactive and shaped like the
    ''' previous year's seed.
    ''' </summary>
    <Fact>
    Public Sub DefaultsGiveTheYearTheOfficialRowsOnceInactiveAsSeededFor2025()
        Using data As New TestData()
            AbrirDados(data, "admin")
            ' The second call must not add duplicates, which the count below checks.
            DL54_ConfigService.RecuperarMedidasSubMedidasDefaults(Ano, False, "Helena", "::1")
            DL54_ConfigService.RecuperarMedidasSubMedidasDefaults(Ano, False, "Helena", "::1")
            ' Each official row becomes code, category, description and order. A sub-measure's
            ' IdCategoria is a section id, and sections are kept per year, so 0 is used in its
            ' place to compare years.
            Dim forma = Function(ano As Integer) Store.Dados.MedidasDL54.Where(Function(x) x.AnoLetivo = ano AndAlso x.Oficial).
                Select(Function(x) $"{x.CodigoOficial}|{If(x.IdMedidaParent = 0, x.IdCategoria, 0)}|{x.Descricao}|{x.Ordem}").ToList
            Assert.Equal(forma(2025), forma(Ano))
            ' Of the 29 official rows, 15 are the top-level measures the grid shows on first open,
            ' leaving 14 sub-measures.
            Assert.Equal(29, forma(Ano).Count)
            Assert.DoesNotContain(Store.Dados.MedidasDL54, Function(x) x.AnoLetivo = Ano AndAlso x.Ativa)
            Assert.DoesNotContain(Store.Dados.SeccoesDL54, Function(x) x.AnoLetivo = Ano AndAlso x.Ativa)
            ' Seeded inactive rows do not make the year count as configured, while the previous
            ' year does.
            Assert.False(DL54_ConfigService.ExistemMedidasConfiguradas(Ano))
            Assert.True(DL54_ConfigService.ExistemAcomodacoesConfiguradas(2025))
        End Using
    End Sub

    ''' <summary>
    ''' Copying from a year with no measures is refused. Copying twice from the previous year stays
    ''' valid and yields one set, with team dates shifted into Ano.
    ''' </summary>
    <Fact>
    Public Sub RecuperarDeAnoCopiesOnceMovesTheTeamDatesAndRefusesAnEmptyYear()
        Using data As New TestData()
            AbrirDados(data, "admin")
            Dim r = DL54_ConfigService.RecuperarDeAno(False, 2024, 2025, True, True, False, "Helena", "::1")
            ' The refusal comes back in the result rather than as an exception.
            Assert.Equal("O ano letivo 2024/25 não tem medidas configuradas.", r.Message)
            Assert.False(r.IsValid)
            ' The second pass must still be valid and must not duplicate anything, which the
            ' counts below check.
            For i = 1 To 2
                Assert.True(DL54_ConfigService.RecuperarDeAno(False, 2025, Ano, True, True, True, "Helena", "::1").IsValid)
            Next
            Assert.Equal(16, DL54_MedidasService.Load(Ano, True).Count)
            Dim acomodacoes = DL54_MedidasService.Load(Ano).Single(Function(x) x.CodigoOficial = DL54_MedidasOficiais.AcomodacoesCurriculares)
            Assert.Equal({"Acomodações curriculares", "Adaptações ao processo de avaliação"}, DL54_AcomodacoesService.LoadCategorias(Ano, acomodacoes.Id, True).Select(Function(c) c.Descricao))
            Assert.Equal(4, DL54_AcomodacoesService.Load(Ano, True, acomodacoes.Id).Count)
            ' The query covers Ano's whole school year, and the copied entries moved forward by
            ' one year to fill it.
            Dim equipa = DL54_EquipaEMAEIService.GetEquipaEMAEI(#2026-09-01#, #2027-08-31#)
            Assert.Equal({"Rui Manuel Tavares 01-09-2026 31-08-2027 True", "Sofia Almeida Costa 01-09-2026 31-08-2027 False"},
                         equipa.Select(Function(x) $"{x.Nome} {x.Inicio:dd-MM-yyyy} {x.Termo:dd-MM-yyyy} {x.IsCoordenador}"))
        End Using
    End Sub

    ''' <summary>
    ''' "Current" means today lies inside an entry's range, ends included. Saving writes the new id
    ''' back into the object passed in.
    ''' </summary>
    <Fact>
    Public Sub EmaeiRightsFollowTodaysTeamAndSavedEntriesGetTheirId()
        Using data As New TestData()
            AbrirDados(data, "admin")
            ' Id 0 marks a new entry; the range runs from yesterday to tomorrow.
            Dim membro As New DL54_EquipaEMAEI(0, 3, Today.AddDays(-1), Today.AddDays(1), False)
            DL54_EquipaEMAEIService.SaveEquipaEMAEI(membro, Ano, "Helena", "::1")
            ' A range of just today counts as current, so both ends are inclusive.
            DL54_EquipaEMAEIService.SaveEquipaEMAEI(New DL54_EquipaEMAEI(0, 2, Today, Today, True), Ano, "Helena", "::1")
            ' A range starting tomorrow is not current, giving (False, False) below.
            DL54_EquipaEMAEIService.SaveEquipaEMAEI(New DL54_EquipaEMAEI(0, 5, Today.AddDays(1), Today.AddDays(9), False), Ano, "Helena", "::1")
            Assert.True(membro.Id > 2)
            ' The tuple reads as (is member, is coordinator).
            Assert.Equal(Tuple.Create(True, False), DL54_EquipaEMAEIService.IsEquipaOuCoordenadorEMAEI_Atual(3))
            Assert.Equal(Tuple.Create(False, True), DL54_EquipaEMAEIService.IsEquipaOuCoordenadorEMAEI_Atual(2))
            Assert.Equal(Tuple.Create(False, False), DL54_EquipaEMAEIService.IsEquipaOuCoordenadorEMAEI_Atual(5))
            Assert.True(DL54_EquipaEMAEIService.IsEquipaEMAEI_Atual(3))
        End Using
    End Sub

    ''' <summary>
    ''' Duplicate checks ignore case and outer spaces but are scoped by category. Deleting a measure
    ''' removes its sub-measures and sections, persists, and logs one entry.
    ''' </summary>
    <Fact>
    Public Sub DeletingAMeasureTakesItsSectionsAndSubMeasuresAndDuplicatesIgnoreCaseAndSpaces()
        Using data As New TestData()
            AbrirDados(data, "admin")
            ' Lower case and the surrounding spaces still match the stored description.
            Assert.True(DL54_MedidasService.ExisteMedida(2025, DL54_Categoria.Universais.Id, " apoio ao estudo em sala de estudo ", 0))
            Assert.False(DL54_MedidasService.ExisteMedida(2025, DL54_Categoria.Seletivas.Id, "Apoio ao estudo em sala de estudo", 0))
            Assert.True(DL54_AcomodacoesService.ExisteSubMedida(2025, 2, 2, "pausas vigiadas", 0))
            ' Only the third argument differs from the line above, and with it the match is lost.
            Assert.False(DL54_AcomodacoesService.ExisteSubMedida(2025, 2, 1, "Pausas vigiadas", 0))
            ' Per the log message below, id 2 is "As acomodações curriculares".
            DL54_MedidasService.Delete(DL54_MedidasService.Load(2025).Single(Function(x) x.Id = 2), "Helena", "::1")
            Assert.DoesNotContain(Store.Dados.MedidasDL54, Function(x) x.Id = 2 OrElse x.IdMedidaParent = 2)
            ' Every section in the seed belonged to the deleted measure, so none remain.
            Assert.Empty(Store.Dados.SeccoesDL54)
            ' Reopening from the file shows the delete was written out, not only held in memory.
            Store.Open(data.File)
            Assert.Equal(15, DL54_MedidasService.Load(2025).Count)
            ' Single checks that the deletion is the only logged entry for that year.
            Assert.Equal("Eliminada a medida universal ""As acomodações curriculares"" e as suas submedidas.", DL54_ConfigLogService.GetLogs(2025).Single.Descricao)
        End Using
    End Sub

End Class
