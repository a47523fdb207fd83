<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DL54_JImportarProcessos
    Inherits InovarMais.Core.Web.FormBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colSelect = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colTurma = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colNome = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colRTP = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colPEI = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colPIT = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colSubMedidas = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.colEstado = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.pnlBottom = New Gizmox.WebGUI.Forms.Panel()
        Me.lblInfo = New Gizmox.WebGUI.Forms.Label()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Me.chkSubMedidas = New Gizmox.WebGUI.Forms.CheckBox()
        Me.cmbFiltro = New Gizmox.WebGUI.Forms.ComboBox()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.ColumnHeadersHeight = 26
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colSelect, Me.colTurma, Me.colNome, Me.colRTP, Me.colPEI, Me.colPIT, Me.colSubMedidas, Me.colEstado})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 36)
        Me.dg.Name = "dg"
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(668, 394)
        Me.dg.TabIndex = 0
        '
        'colSelect
        '
        DataGridViewCellStyle4.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.NullValue = CType(False, Object)
        Me.colSelect.DefaultCellStyle = DataGridViewCellStyle4
        Me.colSelect.HeaderText = " "
        Me.colSelect.Name = "colSelect"
        Me.colSelect.Width = 40
        '
        'colTurma
        '
        Me.colTurma.DefaultCellStyle = DataGridViewCellStyle5
        Me.colTurma.HeaderText = "Turma"
        Me.colTurma.Name = "colTurma"
        Me.colTurma.ReadOnly = True
        '
        'colNome
        '
        Me.colNome.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colNome.DefaultCellStyle = DataGridViewCellStyle6
        Me.colNome.HeaderText = "Nome"
        Me.colNome.Name = "colNome"
        Me.colNome.ReadOnly = True
        '
        'colRTP
        '
        DataGridViewCellStyle7.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.NullValue = CType(False, Object)
        Me.colRTP.DefaultCellStyle = DataGridViewCellStyle7
        Me.colRTP.HeaderText = "RTP"
        Me.colRTP.Name = "colRTP"
        Me.colRTP.Width = 40
        '
        'colPEI
        '
        DataGridViewCellStyle8.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.NullValue = CType(False, Object)
        Me.colPEI.DefaultCellStyle = DataGridViewCellStyle8
        Me.colPEI.HeaderText = "PEI"
        Me.colPEI.Name = "colPEI"
        Me.colPEI.Width = 40
        '
        'colPIT
        '
        DataGridViewCellStyle9.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.NullValue = CType(False, Object)
        Me.colPIT.DefaultCellStyle = DataGridViewCellStyle9
        Me.colPIT.HeaderText = "PIT"
        Me.colPIT.Name = "colPIT"
        Me.colPIT.Width = 40
        '
        'colSubMedidas
        '
        DataGridViewCellStyle10.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.NullValue = CType(False, Object)
        Me.colSubMedidas.DefaultCellStyle = DataGridViewCellStyle10
        Me.colSubMedidas.HeaderText = "Submedidas"
        Me.colSubMedidas.Name = "colSubMedidas"
        Me.colSubMedidas.Width = 75
        '
        'colEstado
        '
        DataGridViewCellStyle11.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.colEstado.DefaultCellStyle = DataGridViewCellStyle11
        Me.colEstado.HeaderText = "Estado"
        Me.colEstado.Name = "colEstado"
        Me.colEstado.ReadOnly = True
        Me.colEstado.Width = 80
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblInfo)
        Me.pnlBottom.Controls.Add(Me.btnSave)
        Me.pnlBottom.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 430)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(668, 69)
        Me.pnlBottom.TabIndex = 1
        '
        'lblInfo
        '
        Me.lblInfo.Dock = Gizmox.WebGUI.Forms.DockStyle.Left
        Me.lblInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.lblInfo.ForeColor = System.Drawing.Color.DarkRed
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Padding = New Gizmox.WebGUI.Forms.Padding(5, 2, 2, 2)
        Me.lblInfo.Size = New System.Drawing.Size(431, 69)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnSave.CustomTemplate = "BtSoTexto"
        Me.btnSave.Location = New System.Drawing.Point(449, 18)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(212, 35)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Importar registos dos alunos selecionados"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkSubMedidas)
        Me.Panel1.Controls.Add(Me.cmbFiltro)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(668, 31)
        Me.Panel1.TabIndex = 2
        '
        'chkSubMedidas
        '
        Me.chkSubMedidas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSubMedidas.Checked = True
        Me.chkSubMedidas.CheckState = Gizmox.WebGUI.Forms.CheckState.Checked
        Me.chkSubMedidas.CustomTemplate = "TemporarioCheckBoxDireita"
        Me.chkSubMedidas.Location = New System.Drawing.Point(324, 4)
        Me.chkSubMedidas.Name = "chkSubMedidas"
        Me.chkSubMedidas.Size = New System.Drawing.Size(237, 21)
        Me.chkSubMedidas.TabIndex = 1
        Me.chkSubMedidas.Text = "Marcar/Desmarcar submedidas para todos"
        '
        'cmbFiltro
        '
        Me.cmbFiltro.CustomTemplate = "TemporarioComboBox"
        Me.cmbFiltro.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbFiltro.FormattingEnabled = True
        Me.cmbFiltro.Location = New System.Drawing.Point(40, 4)
        Me.cmbFiltro.Name = "cmbFiltro"
        Me.cmbFiltro.Size = New System.Drawing.Size(172, 21)
        Me.cmbFiltro.TabIndex = 0
        '
        'DL54_JImportarProcessos
        '
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlBottom)
        Me.CustomTemplate = "PopUpMove"
        Me.Size = New System.Drawing.Size(668, 499)
        Me.Text = "DL54 - Importar registos do ano anterior"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents colSelect As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colTurma As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNome As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRTP As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colPEI As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colPIT As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents pnlBottom As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Friend WithEvents colEstado As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblInfo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents colSubMedidas As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cmbFiltro As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents chkSubMedidas As Gizmox.WebGUI.Forms.CheckBox
End Class
