<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_Menu
    Inherits InovarMais.Core.Web.UserControlBase

    'Gizmox WebGUI Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the WebGUI Form Designer
    Private components As System.ComponentModel.IContainer

    'IMPORTANT: The following procedure is required by the WebGUI Form Designer
    'It can be modified using the WebGUI Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Me.pnlLeft = New Gizmox.WebGUI.Forms.Panel()
        Me.dgAlunos = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgColTurma = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgColAluno = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dbColData = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgColDelete = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.pnlPesquisaEx = New Gizmox.WebGUI.Forms.Panel()
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.cmbFiltroRTP = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Me.chkRedutorTurma = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkTodosAlunos = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkPIT = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkRTP = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkPEI = New Gizmox.WebGUI.Forms.CheckBox()
        Me.pnlFiltroEducEspecial = New Gizmox.WebGUI.Forms.Panel()
        Me.chkEducEspecialAlunos = New Gizmox.WebGUI.Forms.CheckBox()
        Me.pnlTotal = New Gizmox.WebGUI.Forms.Panel()
        Me.lblTotal = New Gizmox.WebGUI.Forms.Label()
        Me.pnlPesquisaTop = New Gizmox.WebGUI.Forms.Panel()
        Me.crtPesquisa = New EnsinoBasico.ucPesquisa()
        Me.btnPesquisaEx = New Gizmox.WebGUI.Forms.Button()
        Me.btnRefresh = New Gizmox.WebGUI.Forms.Button()
        Me.pnlContent = New Gizmox.WebGUI.Forms.Panel()
        Me.menuAluno = New DL54.UI.DL54_MenuAluno()
        Me.pnlLeftMain = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.cbxAccoes = New Gizmox.WebGUI.Forms.ComboBox()
        Me.btnSinalizar = New Gizmox.WebGUI.Forms.Button()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Me.pnlMain = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlLeft.SuspendLayout()
        CType(Me.dgAlunos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPesquisaEx.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlFiltroEducEspecial.SuspendLayout()
        Me.pnlTotal.SuspendLayout()
        Me.pnlPesquisaTop.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.pnlLeftMain.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.dgAlunos)
        Me.pnlLeft.Controls.Add(Me.pnlPesquisaEx)
        Me.pnlLeft.Controls.Add(Me.pnlTotal)
        Me.pnlLeft.Controls.Add(Me.pnlPesquisaTop)
        Me.pnlLeft.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlLeft.DockPadding.Right = 2
        Me.pnlLeft.Location = New System.Drawing.Point(0, 36)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Padding = New Gizmox.WebGUI.Forms.Padding(0, 0, 2, 0)
        Me.pnlLeft.Size = New System.Drawing.Size(328, 594)
        Me.pnlLeft.TabIndex = 0
        '
        'dgAlunos
        '
        Me.dgAlunos.AllowDrag = False
        Me.dgAlunos.AllowUserToAddRows = False
        Me.dgAlunos.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAlunos.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgColTurma, Me.dgColAluno, Me.dbColData, Me.dgColDelete})
        Me.dgAlunos.CustomTemplate = "TemporarioNovoStyle"
        Me.dgAlunos.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dgAlunos.Location = New System.Drawing.Point(0, 176)
        Me.dgAlunos.Name = "dgAlunos"
        Me.dgAlunos.ReadOnly = True
        Me.dgAlunos.RowHeadersVisible = False
        Me.dgAlunos.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dgAlunos.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAlunos.Size = New System.Drawing.Size(326, 394)
        Me.dgAlunos.TabIndex = 0
        Me.dgAlunos.UseInternalPaging = False
        '
        'dgColTurma
        '
        Me.dgColTurma.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgColTurma.HeaderText = "Turma"
        Me.dgColTurma.Name = "dgColTurma"
        Me.dgColTurma.ReadOnly = True
        Me.dgColTurma.Width = 60
        '
        'dgColAluno
        '
        Me.dgColAluno.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgColAluno.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgColAluno.HeaderText = "Aluno"
        Me.dgColAluno.Name = "dgColAluno"
        Me.dgColAluno.ReadOnly = True
        '
        'dbColData
        '
        Me.dbColData.DefaultCellStyle = DataGridViewCellStyle3
        Me.dbColData.HeaderText = "Data"
        Me.dbColData.Name = "dbColData"
        Me.dbColData.ReadOnly = True
        Me.dbColData.Width = 80
        '
        'dgColDelete
        '
        DataGridViewCellStyle4.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.NullValue = Nothing
        Me.dgColDelete.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgColDelete.HeaderText = " "
        Me.dgColDelete.Name = "dgColDelete"
        Me.dgColDelete.ReadOnly = True
        Me.dgColDelete.Width = 30
        '
        'pnlPesquisaEx
        '
        Me.pnlPesquisaEx.Controls.Add(Me.Panel2)
        Me.pnlPesquisaEx.Controls.Add(Me.Panel1)
        Me.pnlPesquisaEx.Controls.Add(Me.pnlFiltroEducEspecial)
        Me.pnlPesquisaEx.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlPesquisaEx.Location = New System.Drawing.Point(0, 27)
        Me.pnlPesquisaEx.Name = "pnlPesquisaEx"
        Me.pnlPesquisaEx.Size = New System.Drawing.Size(326, 0)
        Me.pnlPesquisaEx.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.cmbFiltroRTP)
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 77)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(326, 32)
        Me.Panel2.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "TemporarioLegendasLeft"
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Alunos com:"
        '
        'cmbFiltroRTP
        '
        Me.cmbFiltroRTP.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.cmbFiltroRTP.CustomTemplate = "TemporarioCombobox"
        Me.cmbFiltroRTP.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbFiltroRTP.FormattingEnabled = True
        Me.cmbFiltroRTP.Location = New System.Drawing.Point(80, 5)
        Me.cmbFiltroRTP.Name = "cmbFiltroRTP"
        Me.cmbFiltroRTP.Size = New System.Drawing.Size(208, 21)
        Me.cmbFiltroRTP.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkRedutorTurma)
        Me.Panel1.Controls.Add(Me.chkTodosAlunos)
        Me.Panel1.Controls.Add(Me.chkPIT)
        Me.Panel1.Controls.Add(Me.chkRTP)
        Me.Panel1.Controls.Add(Me.chkPEI)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(326, 51)
        Me.Panel1.TabIndex = 1
        '
        'chkRedutorTurma
        '
        Me.chkRedutorTurma.AutoSize = True
        Me.chkRedutorTurma.CustomTemplate = "TemporarioCheckbox"
        Me.chkRedutorTurma.Location = New System.Drawing.Point(182, 27)
        Me.chkRedutorTurma.Name = "ckbRedutorTurma"
        Me.chkRedutorTurma.Size = New System.Drawing.Size(111, 17)
        Me.chkRedutorTurma.TabIndex = 0
        Me.chkRedutorTurma.Text = "Redutor de turma"
        '
        'chkTodosAlunos
        '
        Me.chkTodosAlunos.AutoSize = True
        Me.chkTodosAlunos.Checked = True
        Me.chkTodosAlunos.CheckState = Gizmox.WebGUI.Forms.CheckState.Checked
        Me.chkTodosAlunos.CustomTemplate = "TemporarioCheckbox"
        Me.chkTodosAlunos.Location = New System.Drawing.Point(11, 3)
        Me.chkTodosAlunos.Name = "chkTodosAlunos"
        Me.chkTodosAlunos.Size = New System.Drawing.Size(236, 17)
        Me.chkTodosAlunos.TabIndex = 0
        Me.chkTodosAlunos.Text = "Incluir alunos que já não estão matriculados"
        '
        'chkPIT
        '
        Me.chkPIT.AutoSize = True
        Me.chkPIT.CustomTemplate = "TemporarioCheckbox"
        Me.chkPIT.Location = New System.Drawing.Point(127, 27)
        Me.chkPIT.Name = "chkPIT"
        Me.chkPIT.Size = New System.Drawing.Size(42, 17)
        Me.chkPIT.TabIndex = 0
        Me.chkPIT.Text = "PIT"
        '
        'chkRTP
        '
        Me.chkRTP.AutoSize = True
        Me.chkRTP.CustomTemplate = "TemporarioCheckbox"
        Me.chkRTP.Location = New System.Drawing.Point(11, 27)
        Me.chkRTP.Name = "chkRTP"
        Me.chkRTP.Size = New System.Drawing.Size(45, 17)
        Me.chkRTP.TabIndex = 0
        Me.chkRTP.Text = "RTP"
        '
        'chkPEI
        '
        Me.chkPEI.AutoSize = True
        Me.chkPEI.CustomTemplate = "TemporarioCheckbox"
        Me.chkPEI.Location = New System.Drawing.Point(69, 27)
        Me.chkPEI.Name = "chkPEI"
        Me.chkPEI.Size = New System.Drawing.Size(42, 17)
        Me.chkPEI.TabIndex = 0
        Me.chkPEI.Text = "PEI"
        '
        'pnlFiltroEducEspecial
        '
        Me.pnlFiltroEducEspecial.Controls.Add(Me.chkEducEspecialAlunos)
        Me.pnlFiltroEducEspecial.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlFiltroEducEspecial.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltroEducEspecial.Name = "pnlFiltroEducEspecial"
        Me.pnlFiltroEducEspecial.Size = New System.Drawing.Size(326, 26)
        Me.pnlFiltroEducEspecial.TabIndex = 2
        '
        'chkEducEspecialAlunos
        '
        Me.chkEducEspecialAlunos.AutoSize = True
        Me.chkEducEspecialAlunos.Checked = True
        Me.chkEducEspecialAlunos.CheckState = Gizmox.WebGUI.Forms.CheckState.Checked
        Me.chkEducEspecialAlunos.CustomTemplate = "TemporarioCheckbox"
        Me.chkEducEspecialAlunos.Location = New System.Drawing.Point(11, 4)
        Me.chkEducEspecialAlunos.Name = "chkEducEspecialAlunos"
        Me.chkEducEspecialAlunos.Size = New System.Drawing.Size(142, 17)
        Me.chkEducEspecialAlunos.TabIndex = 0
        Me.chkEducEspecialAlunos.Text = "Ver alunos com RTP, que se acompanha"
        '
        'pnlTotal
        '
        Me.pnlTotal.Controls.Add(Me.lblTotal)
        Me.pnlTotal.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlTotal.Location = New System.Drawing.Point(0, 568)
        Me.pnlTotal.Name = "pnlTotal"
        Me.pnlTotal.Size = New System.Drawing.Size(326, 24)
        Me.pnlTotal.TabIndex = 2
        '
        'lblTotal
        '
        Me.lblTotal.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.lblTotal.Location = New System.Drawing.Point(0, 0)
        Me.lblTotal.Margin = New Gizmox.WebGUI.Forms.Padding(10, 0, 0, 0)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(326, 24)
        Me.lblTotal.TabIndex = 0
        Me.lblTotal.Text = "Alunos: 0"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPesquisaTop
        '
        Me.pnlPesquisaTop.Controls.Add(Me.crtPesquisa)
        Me.pnlPesquisaTop.Controls.Add(Me.btnPesquisaEx)
        Me.pnlPesquisaTop.Controls.Add(Me.btnRefresh)
        Me.pnlPesquisaTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlPesquisaTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlPesquisaTop.Name = "pnlPesquisaTop"
        Me.pnlPesquisaTop.Size = New System.Drawing.Size(326, 27)
        Me.pnlPesquisaTop.TabIndex = 2
        '
        'crtPesquisa
        '
        Me.crtPesquisa.AllowDrag = False
        Me.crtPesquisa.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnableAllowFocusChange
        Me.crtPesquisa.Location = New System.Drawing.Point(5, 0)
        Me.crtPesquisa.Name = "crtPesquisa"
        Me.crtPesquisa.OnSearch = Nothing
        Me.crtPesquisa.Size = New System.Drawing.Size(268, 25)
        Me.crtPesquisa.TabIndex = 0
        '
        'btnPesquisaEx
        '
        Me.btnPesquisaEx.CustomTemplate = "BtBarraExpand"
        Me.btnPesquisaEx.Location = New System.Drawing.Point(297, 4)
        Me.btnPesquisaEx.Name = "btnPesquisaEx"
        Me.btnPesquisaEx.Size = New System.Drawing.Size(24, 20)
        Me.btnPesquisaEx.TabIndex = 1
        Me.btnPesquisaEx.Text = "v"
        Me.ToolTip1.SetToolTip(Me.btnPesquisaEx, "Mostrar pesquisa avançada")
        '
        'btnRefresh
        '
        Me.btnRefresh.CustomTemplate = "BtReload_Style"
        Me.btnRefresh.Location = New System.Drawing.Point(275, 2)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(27, 23)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "R"
        Me.ToolTip1.SetToolTip(Me.btnRefresh, "Atualizar lista de alunos")
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.menuAluno)
        Me.pnlContent.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(2, 2)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(925, 630)
        Me.pnlContent.TabIndex = 1
        '
        'menuAluno
        '
        Me.menuAluno.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnableAllowFocusChange
        Me.menuAluno.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.menuAluno.Location = New System.Drawing.Point(328, 0)
        Me.menuAluno.Name = "menuAluno"
        Me.menuAluno.Size = New System.Drawing.Size(597, 630)
        Me.menuAluno.TabIndex = 0
        '
        'pnlLeftMain
        '
        Me.pnlLeftMain.Controls.Add(Me.pnlLeft)
        Me.pnlLeftMain.Controls.Add(Me.pnlTop)
        Me.pnlLeftMain.Dock = Gizmox.WebGUI.Forms.DockStyle.Left
        Me.pnlLeftMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeftMain.Name = "pnlLeftMain"
        Me.pnlLeftMain.Size = New System.Drawing.Size(328, 630)
        Me.pnlLeftMain.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cbxAccoes)
        Me.pnlTop.Controls.Add(Me.btnSinalizar)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(328, 36)
        Me.pnlTop.TabIndex = 2
        '
        'cbxAccoes
        '
        Me.cbxAccoes.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.cbxAccoes.CustomTemplate = "TemporarioCombobox"
        Me.cbxAccoes.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cbxAccoes.FormattingEnabled = True
        Me.cbxAccoes.Location = New System.Drawing.Point(120, 8)
        Me.cbxAccoes.Name = "cbxAccoes"
        Me.cbxAccoes.Size = New System.Drawing.Size(174, 21)
        Me.cbxAccoes.TabIndex = 1
        '
        'btnSinalizar
        '
        Me.btnSinalizar.CustomTemplate = "BtSoTexto"
        Me.btnSinalizar.Location = New System.Drawing.Point(5, 7)
        Me.btnSinalizar.Name = "btnSinalizar"
        Me.btnSinalizar.Size = New System.Drawing.Size(107, 23)
        Me.btnSinalizar.TabIndex = 0
        Me.btnSinalizar.Text = "Sinalizar aluno"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlContent)
        Me.pnlMain.Controls.Add(Me.pnlLeftMain)
        Me.pnlMain.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(328, 594)
        Me.pnlMain.TabIndex = 0
        '
        'DL54_Menu
        '
        Me.Controls.Add(Me.pnlMain)
        Me.DockPadding.All = 2
        Me.Padding = New Gizmox.WebGUI.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(929, 634)
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.dgAlunos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPesquisaEx.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlFiltroEducEspecial.ResumeLayout(False)
        Me.pnlTotal.ResumeLayout(False)
        Me.pnlPesquisaTop.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlLeftMain.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLeft As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlContent As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents dgAlunos As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents dgColTurma As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgColAluno As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dbColData As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgColDelete As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents menuAluno As DL54_MenuAluno
    Friend WithEvents btnSinalizar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlLeftMain As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents pnlMain As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnRefresh As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlTotal As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblTotal As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlPesquisaEx As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents chkPIT As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkPEI As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkRTP As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkTodosAlunos As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents pnlPesquisaTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents crtPesquisa As EnsinoBasico.ucPesquisa
    Friend WithEvents btnPesquisaEx As Gizmox.WebGUI.Forms.Button
    Friend WithEvents chkRedutorTurma As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents cbxAccoes As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlFiltroEducEspecial As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents chkEducEspecialAlunos As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents cmbFiltroRTP As Gizmox.WebGUI.Forms.ComboBox
End Class
