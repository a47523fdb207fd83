<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_GestorMedidas
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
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
        Me.dgColDescr = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgColCateg = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgColAtiva = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgColDelete = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.dgColEdit = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.lblInfoMedidasOficiais = New Gizmox.WebGUI.Forms.Label()
        Me.btnAdd = New Gizmox.WebGUI.Forms.Button()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgColUp = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.dgColDown = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.pnlLegenda = New Gizmox.WebGUI.Forms.Panel()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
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
        Me.dgColCateg.HeaderText = "Tipo"
        Me.dgColCateg.Name = "dgColCateg"
        Me.dgColCateg.ReadOnly = True
        Me.dgColCateg.Width = 80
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
        Me.pnlTop.Controls.Add(Me.pnlLegenda)
        Me.pnlTop.Controls.Add(Me.lblInfoMedidasOficiais)
        Me.pnlTop.Controls.Add(Me.btnAdd)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(900, 30)
        Me.pnlTop.TabIndex = 0
        '
        'lblInfoMedidasOficiais
        '
        Me.lblInfoMedidasOficiais.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblInfoMedidasOficiais.CustomTemplate = "TemporarioLegendas Italic"
        Me.lblInfoMedidasOficiais.Location = New System.Drawing.Point(162, 2)
        Me.lblInfoMedidasOficiais.Name = "lblInfoMedidasOficiais"
        Me.lblInfoMedidasOficiais.Size = New System.Drawing.Size(831, 25)
        Me.lblInfoMedidasOficiais.TabIndex = 1
        Me.lblInfoMedidasOficiais.Text = "Algumas das medidas oficias são indispensáveis ao correto funcionamento da ferram" & _
    "enta, nomeadamente no que diz respeito a RTP, PEI e PIT"
        Me.lblInfoMedidasOficiais.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnAdd
        '
        Me.btnAdd.CustomTemplate = "BtSoTexto"
        Me.btnAdd.Location = New System.Drawing.Point(2, 2)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(120, 25)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Adicionar medida"
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgColCateg, Me.dgColDescr, Me.dgColAtiva, Me.dgColUp, Me.dgColDown, Me.dgColEdit, Me.dgColDelete})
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
        Me.dgColUp.ToolTipText = "Subir medida"
        Me.dgColUp.Width = 30
        '
        'dgColDown
        '
        Me.dgColDown.HeaderText = " "
        Me.dgColDown.Name = "dgColDown"
        Me.dgColDown.ReadOnly = True
        Me.dgColDown.ToolTipText = "Descer medida"
        Me.dgColDown.Width = 30
        '
        'pnlLegenda
        '
        Me.pnlLegenda.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.pnlLegenda.CustomTemplate = "pnlInfo"
        Me.pnlLegenda.Location = New System.Drawing.Point(1003, 6)
        Me.pnlLegenda.Name = "pnlLegenda"
        Me.pnlLegenda.Size = New System.Drawing.Size(16, 16)
        Me.pnlLegenda.TabIndex = 2
        '
        'DL54_GestorMedidas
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
    Friend WithEvents lblInfoMedidasOficiais As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlLegenda As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
End Class
