<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JPublicarRTPs
    Inherits InovarMais.Core.Web.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Web Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colCheck = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colTurma = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colNome = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.pnlBottom = New Gizmox.WebGUI.Forms.Panel()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.grpGrid = New Gizmox.WebGUI.Forms.GroupBox()
        Me.pnlfiltro = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlPesquisa = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlMain = New Gizmox.WebGUI.Forms.Panel()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.cmbTipo = New Gizmox.WebGUI.Forms.ComboBox()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.grpGrid.SuspendLayout()
        Me.pnlfiltro.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colCheck, Me.colTurma, Me.colNome})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(3, 48)
        Me.dg.Name = "dg"
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(544, 330)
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
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnSave)
        Me.pnlBottom.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 381)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(550, 37)
        Me.pnlBottom.TabIndex = 3
        '
        'btnSave
        '
        Me.btnSave.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Right
        Me.btnSave.Location = New System.Drawing.Point(343, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(204, 25)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Publicar RTP dos alunos selecionados"
        '
        'grpGrid
        '
        Me.grpGrid.Controls.Add(Me.dg)
        Me.grpGrid.Controls.Add(Me.pnlfiltro)
        Me.grpGrid.CustomTemplate = "TemporarioTitulo"
        Me.grpGrid.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.grpGrid.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.Standard
        Me.grpGrid.Location = New System.Drawing.Point(0, 0)
        Me.grpGrid.Name = "grpGrid"
        Me.grpGrid.Size = New System.Drawing.Size(550, 381)
        Me.grpGrid.TabIndex = 5
        Me.grpGrid.TabStop = False
        Me.grpGrid.Text = "Selecionar alunos com RTP homologado"
        '
        'pnlfiltro
        '
        Me.pnlfiltro.Controls.Add(Me.pnlPesquisa)
        Me.pnlfiltro.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlfiltro.Location = New System.Drawing.Point(3, 17)
        Me.pnlfiltro.Name = "pnlfiltro"
        Me.pnlfiltro.Size = New System.Drawing.Size(544, 31)
        Me.pnlfiltro.TabIndex = 3
        '
        'pnlPesquisa
        '
        Me.pnlPesquisa.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlPesquisa.Location = New System.Drawing.Point(0, 0)
        Me.pnlPesquisa.Name = "pnlPesquisa"
        Me.pnlPesquisa.Size = New System.Drawing.Size(544, 31)
        Me.pnlPesquisa.TabIndex = 0
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.grpGrid)
        Me.pnlMain.Controls.Add(Me.pnlBottom)
        Me.pnlMain.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(5, 34)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(550, 418)
        Me.pnlMain.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cmbTipo)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(5, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(550, 29)
        Me.Panel1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.CustomTemplate = "TemporarioLegendas"
        Me.Label1.Location = New System.Drawing.Point(4, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tipo de documento"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbTipo
        '
        Me.cmbTipo.CustomTemplate = "TemporarioComboBox"
        Me.cmbTipo.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipo.FormattingEnabled = True
        Me.cmbTipo.Location = New System.Drawing.Point(113, 4)
        Me.cmbTipo.Name = "cmbTipo"
        Me.cmbTipo.Size = New System.Drawing.Size(70, 21)
        Me.cmbTipo.TabIndex = 0
        '
        'DL54_JPublicarRTPs
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.Panel1)
        Me.CustomTemplate = "PopUpMove"
        Me.DockPadding.All = 5
        Me.Padding = New Gizmox.WebGUI.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(560, 457)
        Me.Text = "DL 54 - Disponibilizar ao encarregado de educação"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.grpGrid.ResumeLayout(False)
        Me.pnlfiltro.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents pnlBottom As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents grpGrid As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents colCheck As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colTurma As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNome As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlfiltro As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlPesquisa As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlMain As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents cmbTipo As Gizmox.WebGUI.Forms.ComboBox
End Class
