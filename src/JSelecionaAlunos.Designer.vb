<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JSelecionaAlunos
    Inherits InovarMais.Core.Web.FormBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewTextBoxColumn1 As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
        Dim DataGridViewCellStyle1 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Me.DGSeleccaoAluno = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgtSelect = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colNumero = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.Nome = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.CheckBox1 = New Gizmox.WebGUI.Forms.CheckBox()
        Me.btnConfirm = New Gizmox.WebGUI.Forms.Button()
        Me.pnlAlunos = New Gizmox.WebGUI.Forms.Panel()
        Me.ctrTurmas = New EnsinoBasico.SeleccionarTurma()
        Me.pnlFiltroTurmas = New Gizmox.WebGUI.Forms.Panel()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        DataGridViewTextBoxColumn1 = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        CType(Me.DGSeleccaoAluno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAlunos.SuspendLayout()
        Me.pnlFiltroTurmas.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle1
        DataGridViewTextBoxColumn1.DefaultHeaderCellType = GetType(Gizmox.WebGUI.Forms.DataGridViewColumnHeaderCell)
        DataGridViewTextBoxColumn1.HeaderText = " "
        DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        DataGridViewTextBoxColumn1.ReadOnly = True
        DataGridViewTextBoxColumn1.Resizable = Gizmox.WebGUI.Forms.DataGridViewTriState.[False]
        DataGridViewTextBoxColumn1.Width = 14
        '
        'DGSeleccaoAluno
        '
        Me.DGSeleccaoAluno.AllowDrag = False
        Me.DGSeleccaoAluno.AllowUserToAddRows = False
        Me.DGSeleccaoAluno.AllowUserToDeleteRows = False
        Me.DGSeleccaoAluno.AllowUserToResizeColumns = False
        Me.DGSeleccaoAluno.AllowUserToResizeRows = False
        DataGridViewCellStyle2.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.DGSeleccaoAluno.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DGSeleccaoAluno.AutoSizeColumnsMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGSeleccaoAluno.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Fixed3D
        Me.DGSeleccaoAluno.CellBorderStyle = Gizmox.WebGUI.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle3.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        DataGridViewCellStyle3.WrapMode = Gizmox.WebGUI.Forms.DataGridViewTriState.[True]
        Me.DGSeleccaoAluno.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGSeleccaoAluno.ColumnHeadersHeight = 26
        Me.DGSeleccaoAluno.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgtSelect, Me.colNumero, Me.Nome, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, DataGridViewTextBoxColumn1})
        Me.DGSeleccaoAluno.CustomTemplate = "TemporarioNovoStyle"
        Me.DGSeleccaoAluno.DisableNavigation = True
        Me.DGSeleccaoAluno.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.DGSeleccaoAluno.ItemsPerPage = 30
        Me.DGSeleccaoAluno.Location = New System.Drawing.Point(0, 0)
        Me.DGSeleccaoAluno.MultiSelect = False
        Me.DGSeleccaoAluno.Name = "DGSeleccaoAluno"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        DataGridViewCellStyle4.WrapMode = Gizmox.WebGUI.Forms.DataGridViewTriState.[True]
        Me.DGSeleccaoAluno.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGSeleccaoAluno.RowHeadersVisible = False
        Me.DGSeleccaoAluno.RowHeadersWidth = 50
        DataGridViewCellStyle5.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.DGSeleccaoAluno.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DGSeleccaoAluno.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.DGSeleccaoAluno.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.Vertical
        Me.DGSeleccaoAluno.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGSeleccaoAluno.Size = New System.Drawing.Size(399, 294)
        Me.DGSeleccaoAluno.TabIndex = 0
        Me.DGSeleccaoAluno.UseInternalPaging = False
        '
        'dgtSelect
        '
        Me.dgtSelect.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle6.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.NullValue = False
        Me.dgtSelect.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgtSelect.HeaderText = " "
        Me.dgtSelect.Name = "dgtSelect"
        Me.dgtSelect.Width = 30
        '
        'colNumero
        '
        Me.colNumero.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colNumero.DataPropertyName = "NumOrdem"
        DataGridViewCellStyle7.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.colNumero.DefaultCellStyle = DataGridViewCellStyle7
        Me.colNumero.DefaultHeaderCellType = GetType(Gizmox.WebGUI.Forms.DataGridViewColumnHeaderCell)
        Me.colNumero.HeaderText = "N.º"
        Me.colNumero.Name = "colNumero"
        Me.colNumero.ReadOnly = True
        Me.colNumero.Resizable = Gizmox.WebGUI.Forms.DataGridViewTriState.[False]
        Me.colNumero.Width = 37
        '
        'Nome
        '
        Me.Nome.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Nome.DataPropertyName = "NomeAluno"
        DataGridViewCellStyle8.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        DataGridViewCellStyle8.Padding = New Gizmox.WebGUI.Forms.Padding(5, 0, 5, 0)
        Me.Nome.DefaultCellStyle = DataGridViewCellStyle8
        Me.Nome.DefaultHeaderCellType = GetType(Gizmox.WebGUI.Forms.DataGridViewColumnHeaderCell)
        Me.Nome.HeaderText = "Nome"
        Me.Nome.Name = "Nome"
        Me.Nome.ReadOnly = True
        Me.Nome.Resizable = Gizmox.WebGUI.Forms.DataGridViewTriState.[False]
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Idade"
        DataGridViewCellStyle9.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn3.DefaultHeaderCellType = GetType(Gizmox.WebGUI.Forms.DataGridViewColumnHeaderCell)
        Me.DataGridViewTextBoxColumn3.HeaderText = "Id"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = Gizmox.WebGUI.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = Gizmox.WebGUI.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 26
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Situacao"
        DataGridViewCellStyle10.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewTextBoxColumn4.DefaultHeaderCellType = GetType(Gizmox.WebGUI.Forms.DataGridViewColumnHeaderCell)
        Me.DataGridViewTextBoxColumn4.HeaderText = "Sit"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = Gizmox.WebGUI.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = Gizmox.WebGUI.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 28
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "Processo"
        DataGridViewCellStyle11.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn5.DefaultHeaderCellType = GetType(Gizmox.WebGUI.Forms.DataGridViewColumnHeaderCell)
        Me.DataGridViewTextBoxColumn5.HeaderText = "Proc"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Resizable = Gizmox.WebGUI.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.Width = 61
        '
        'CheckBox1
        '
        Me.CheckBox1.CustomTemplate = "TemporarioCheckBox"
        Me.CheckBox1.Location = New System.Drawing.Point(8, 6)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 15)
        Me.CheckBox1.TabIndex = 2
        '
        'btnConfirm
        '
        Me.btnConfirm.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Bottom Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnConfirm.CustomTemplate = "BtSoTexto"
        Me.btnConfirm.Location = New System.Drawing.Point(310, 10)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(83, 23)
        Me.btnConfirm.TabIndex = 3
        Me.btnConfirm.Text = "Confirmar"
        '
        'pnlAlunos
        '
        Me.pnlAlunos.Controls.Add(Me.CheckBox1)
        Me.pnlAlunos.Controls.Add(Me.DGSeleccaoAluno)
        Me.pnlAlunos.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlAlunos.Location = New System.Drawing.Point(0, 156)
        Me.pnlAlunos.Name = "pnlAlunos"
        Me.pnlAlunos.Size = New System.Drawing.Size(399, 294)
        Me.pnlAlunos.TabIndex = 4
        '
        'ctrTurmas
        '
        Me.ctrTurmas.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnablePreventFocusChange
        Me.ctrTurmas.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.ctrTurmas.Location = New System.Drawing.Point(0, 0)
        Me.ctrTurmas.Name = "ctrTurmas"
        Me.ctrTurmas.Size = New System.Drawing.Size(399, 154)
        Me.ctrTurmas.TabIndex = 0
        '
        'pnlFiltroTurmas
        '
        Me.pnlFiltroTurmas.Controls.Add(Me.ctrTurmas)
        Me.pnlFiltroTurmas.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlFiltroTurmas.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltroTurmas.Name = "pnlFiltroTurmas"
        Me.pnlFiltroTurmas.Size = New System.Drawing.Size(399, 156)
        Me.pnlFiltroTurmas.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnConfirm)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 450)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(399, 40)
        Me.Panel1.TabIndex = 6
        '
        'JSelecionaAlunos
        '
        Me.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.Blue)
        Me.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(3)
        Me.Controls.Add(Me.pnlAlunos)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlFiltroTurmas)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.None
        Me.Size = New System.Drawing.Size(399, 497)
        Me.Text = "Selecionar aluno"
        CType(Me.DGSeleccaoAluno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAlunos.ResumeLayout(False)
        Me.pnlFiltroTurmas.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Private WithEvents DGSeleccaoAluno As Gizmox.WebGUI.Forms.DataGridView
    Private WithEvents colNumero As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Private WithEvents Nome As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Private WithEvents DataGridViewTextBoxColumn3 As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Private WithEvents DataGridViewTextBoxColumn4 As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Private WithEvents DataGridViewTextBoxColumn5 As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgtSelect As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CheckBox1 As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents btnConfirm As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlAlunos As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlFiltroTurmas As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents ctrTurmas As EnsinoBasico.SeleccionarTurma
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
End Class
