<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JUserEducEspecialAlunos
    Inherits InovarMais.Core.Web.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Me.cbmUserEducEspecial = New Gizmox.WebGUI.Forms.ComboBox()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colCheck = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colTurma = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colNome = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colDocenteEducEspecial = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.pnlBottom = New Gizmox.WebGUI.Forms.Panel()
        Me.GroupBox1 = New Gizmox.WebGUI.Forms.GroupBox()
        Me.btnRemove = New Gizmox.WebGUI.Forms.Button()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.grpGrid = New Gizmox.WebGUI.Forms.GroupBox()
        Me.pnlfiltro = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlPesquisa = New Gizmox.WebGUI.Forms.Panel()
        Me.chkTodosAlunos = New Gizmox.WebGUI.Forms.CheckBox()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpGrid.SuspendLayout()
        Me.pnlfiltro.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbmUserEducEspecial
        '
        Me.cbmUserEducEspecial.AllowDrag = False
        Me.cbmUserEducEspecial.CustomTemplate = "TemporarioCombobox"
        Me.cbmUserEducEspecial.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cbmUserEducEspecial.FormattingEnabled = True
        Me.cbmUserEducEspecial.Location = New System.Drawing.Point(6, 22)
        Me.cbmUserEducEspecial.Name = "cbmUserEducEspecial"
        Me.cbmUserEducEspecial.Size = New System.Drawing.Size(245, 21)
        Me.cbmUserEducEspecial.TabIndex = 1
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colCheck, Me.colTurma, Me.colNome, Me.colDocenteEducEspecial})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(3, 48)
        Me.dg.Name = "dg"
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(526, 271)
        Me.dg.TabIndex = 2
        Me.dg.UseInternalPaging = False
        '
        'colCheck
        '
        DataGridViewCellStyle1.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.NullValue = False
        Me.colCheck.DefaultCellStyle = DataGridViewCellStyle1
        Me.colCheck.HeaderText = " "
        Me.colCheck.Name = "colCheck"
        Me.colCheck.Width = 30
        '
        'colTurma
        '
        Me.colTurma.DefaultCellStyle = DataGridViewCellStyle2
        Me.colTurma.HeaderText = "Turma"
        Me.colTurma.Name = "colTurma"
        Me.colTurma.Width = 70
        '
        'colNome
        '
        Me.colNome.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colNome.DefaultCellStyle = DataGridViewCellStyle3
        Me.colNome.HeaderText = "Nome"
        Me.colNome.Name = "colNome"
        '
        'colDocenteEducEspecial
        '
        Me.colDocenteEducEspecial.DefaultCellStyle = DataGridViewCellStyle4
        Me.colDocenteEducEspecial.HeaderText = "Docente edu. especial"
        Me.colDocenteEducEspecial.Name = "colDocenteEducEspecial"
        Me.colDocenteEducEspecial.Width = 150
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.GroupBox1)
        Me.pnlBottom.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(5, 327)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(532, 58)
        Me.pnlBottom.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbmUserEducEspecial)
        Me.GroupBox1.Controls.Add(Me.btnRemove)
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.CustomTemplate = "TemporarioTitulo"
        Me.GroupBox1.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.GroupBox1.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(532, 58)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Atribuir docente"
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnRemove.CustomTemplate = "BtSoTexto"
        Me.btnRemove.Location = New System.Drawing.Point(447, 21)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(77, 23)
        Me.btnRemove.TabIndex = 0
        Me.btnRemove.Text = "Remover"
        '
        'btnSave
        '
        Me.btnSave.CustomTemplate = "BtSoTexto"
        Me.btnSave.Location = New System.Drawing.Point(272, 21)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(83, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Atribuir"
        '
        'grpGrid
        '
        Me.grpGrid.Controls.Add(Me.dg)
        Me.grpGrid.Controls.Add(Me.pnlfiltro)
        Me.grpGrid.CustomTemplate = "TemporarioTitulo"
        Me.grpGrid.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.grpGrid.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.Flat
        Me.grpGrid.Location = New System.Drawing.Point(5, 5)
        Me.grpGrid.Name = "grpGrid"
        Me.grpGrid.Size = New System.Drawing.Size(532, 322)
        Me.grpGrid.TabIndex = 5
        Me.grpGrid.TabStop = False
        Me.grpGrid.Text = "Selecionar alunos com RTP"
        '
        'pnlfiltro
        '
        Me.pnlfiltro.Controls.Add(Me.pnlPesquisa)
        Me.pnlfiltro.Controls.Add(Me.chkTodosAlunos)
        Me.pnlfiltro.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlfiltro.Location = New System.Drawing.Point(3, 17)
        Me.pnlfiltro.Name = "pnlfiltro"
        Me.pnlfiltro.Size = New System.Drawing.Size(526, 31)
        Me.pnlfiltro.TabIndex = 3
        '
        'pnlPesquisa
        '
        Me.pnlPesquisa.Location = New System.Drawing.Point(5, 2)
        Me.pnlPesquisa.Name = "pnlPesquisa"
        Me.pnlPesquisa.Size = New System.Drawing.Size(283, 25)
        Me.pnlPesquisa.TabIndex = 0
        '
        'chkTodosAlunos
        '
        Me.chkTodosAlunos.CustomTemplate = "TemporarioCheckBox"
        Me.chkTodosAlunos.Location = New System.Drawing.Point(300, 2)
        Me.chkTodosAlunos.Name = "chkTodosAlunos"
        Me.chkTodosAlunos.Size = New System.Drawing.Size(226, 25)
        Me.chkTodosAlunos.TabIndex = 0
        Me.chkTodosAlunos.Text = "Mostrar alunos com docente atribuído"
        '
        'DL54_JUserEducEspecialAlunos
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.grpGrid)
        Me.Controls.Add(Me.pnlBottom)
        Me.CustomTemplate = "PopUpMove"
        Me.DockPadding.All = 5
        Me.Padding = New Gizmox.WebGUI.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(542, 390)
        Me.Text = "Atribuir docente da educação especial"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.grpGrid.ResumeLayout(False)
        Me.pnlfiltro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbmUserEducEspecial As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents pnlBottom As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents grpGrid As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents colCheck As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colTurma As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNome As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDocenteEducEspecial As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlfiltro As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents chkTodosAlunos As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents btnRemove As Gizmox.WebGUI.Forms.Button
    Friend WithEvents GroupBox1 As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents pnlPesquisa As Gizmox.WebGUI.Forms.Panel

End Class
