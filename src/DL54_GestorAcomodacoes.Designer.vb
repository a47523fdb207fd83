<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_GestorAcomodacoes
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the WebGUI Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the WebGUI Form Designer
    'It can be modified using the WebGUI Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgColDescr = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgColCateg = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgColAtiva = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgColDelete = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.dgColEdit = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.cmbMedidas = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.btnConfigSeccoes = New Gizmox.WebGUI.Forms.Button()
        Me.btnAdd = New Gizmox.WebGUI.Forms.Button()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgColUp = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.dgColDown = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.colEMAEI = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.pnlTop.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgColDescr
        '
        Me.dgColDescr.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgColDescr.HeaderText = "Descrição"
        Me.dgColDescr.Name = "dgColDescr"
        Me.dgColDescr.ReadOnly = True
        '
        'dgColCateg
        '
        Me.dgColCateg.HeaderText = "Secção"
        Me.dgColCateg.Name = "dgColCateg"
        Me.dgColCateg.ReadOnly = True
        Me.dgColCateg.Width = 220
        '
        'dgColAtiva
        '
        Me.dgColAtiva.HeaderText = "Ativa"
        Me.dgColAtiva.Name = "dgColAtiva"
        Me.dgColAtiva.ReadOnly = True
        Me.dgColAtiva.Width = 60
        '
        'dgColDelete
        '
        Me.dgColDelete.HeaderText = " "
        Me.dgColDelete.Name = "dgColDelete"
        Me.dgColDelete.ReadOnly = True
        Me.dgColDelete.Width = 30
        '
        'dgColEdit
        '
        Me.dgColEdit.HeaderText = " "
        Me.dgColEdit.Name = "dgColEdit"
        Me.dgColEdit.ReadOnly = True
        Me.dgColEdit.Width = 30
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cmbMedidas)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Controls.Add(Me.btnConfigSeccoes)
        Me.pnlTop.Controls.Add(Me.btnAdd)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(900, 30)
        Me.pnlTop.TabIndex = 0
        '
        'cmbMedidas
        '
        Me.cmbMedidas.AllowDrag = False
        Me.cmbMedidas.CustomTemplate = "TemporarioComboBox"
        Me.cmbMedidas.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbMedidas.FormattingEnabled = True
        Me.cmbMedidas.Location = New System.Drawing.Point(45, 4)
        Me.cmbMedidas.Name = "cmbMedidas"
        Me.cmbMedidas.Size = New System.Drawing.Size(326, 21)
        Me.cmbMedidas.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "TemporarioLegendas"
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Medida"
        '
        'btnConfigSeccoes
        '
        Me.btnConfigSeccoes.CustomTemplate = "BtSoTexto"
        Me.btnConfigSeccoes.Location = New System.Drawing.Point(443, 2)
        Me.btnConfigSeccoes.Name = "btnConfigSeccoes"
        Me.btnConfigSeccoes.Size = New System.Drawing.Size(150, 25)
        Me.btnConfigSeccoes.TabIndex = 0
        Me.btnConfigSeccoes.Text = "Configurar secções"
        '
        'btnAdd
        '
        Me.btnAdd.CustomTemplate = "BtSoTexto"
        Me.btnAdd.Location = New System.Drawing.Point(681, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(150, 25)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Adicionar sub-medida"
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgColCateg, Me.dgColDescr, Me.colEMAEI, Me.dgColAtiva, Me.dgColUp, Me.dgColDown, Me.dgColEdit, Me.dgColDelete})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 30)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg.Size = New System.Drawing.Size(1028, 588)
        Me.dg.TabIndex = 1
        Me.dg.UseInternalPaging = False
        '
        'dgColUp
        '
        Me.dgColUp.HeaderText = " "
        Me.dgColUp.Name = "dgColUp"
        Me.dgColUp.ReadOnly = True
        Me.dgColUp.ToolTipText = "Subir acomodação"
        Me.dgColUp.Width = 30
        '
        'dgColDown
        '
        Me.dgColDown.HeaderText = " "
        Me.dgColDown.Name = "dgColDown"
        Me.dgColDown.ReadOnly = True
        Me.dgColDown.ToolTipText = "Descer acomodação"
        Me.dgColDown.Width = 30
        '
        'colEMAEI
        '
        Me.colEMAEI.HeaderText = "Docentes"
        Me.colEMAEI.Name = "colEMAEI"
        Me.colEMAEI.ReadOnly = True
        Me.colEMAEI.ToolTipText = "Disponibilizar no menu inicial, para marcar por disciplina"
        '
        'DL54_GestorAcomodacoes
        '
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.pnlTop)
        Me.Size = New System.Drawing.Size(1028, 618)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents btnAdd As Gizmox.WebGUI.Forms.Button
    Friend WithEvents dgColCateg As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgColDescr As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgColAtiva As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgColEdit As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents dgColDelete As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents dgColUp As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents dgColDown As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents btnConfigSeccoes As Gizmox.WebGUI.Forms.Button
    Friend WithEvents cmbMedidas As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents colEMAEI As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
End Class
