<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JAcomodacoesSeccoesConfig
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
    'You can modify it using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgColDescr = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgColAtiva = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgColUp = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.dgColDown = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.dgColEdit = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.dgColDelete = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.btnAdd = New Gizmox.WebGUI.Forms.Button()
        Me.pnlTop.SuspendLayout
        CType(Me.dg,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnAdd)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(571, 37)
        Me.pnlTop.TabIndex = 0
        '
        'dg
        '
        Me.dg.AllowDrag = false
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgColDescr, Me.dgColAtiva, Me.dgColUp, Me.dgColDown, Me.dgColEdit, Me.dgColDelete})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 37)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = true
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg.Size = New System.Drawing.Size(571, 400)
        Me.dg.TabIndex = 1
        Me.dg.UseInternalPaging = false
        '
        'dgColDescr
        '
        Me.dgColDescr.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgColDescr.HeaderText = "Descrição"
        Me.dgColDescr.Name = "dgColDescr"
        Me.dgColDescr.ReadOnly = true
        '
        'dgColAtiva
        '
        Me.dgColAtiva.HeaderText = "Ativa"
        Me.dgColAtiva.Name = "dgColAtiva"
        Me.dgColAtiva.ReadOnly = true
        Me.dgColAtiva.Width = 60
        '
        'dgColUp
        '
        Me.dgColUp.HeaderText = " "
        Me.dgColUp.Name = "dgColUp"
        Me.dgColUp.ReadOnly = true
        Me.dgColUp.ToolTipText = "Subir acomodação"
        Me.dgColUp.Width = 30
        '
        'dgColDown
        '
        Me.dgColDown.HeaderText = " "
        Me.dgColDown.Name = "dgColDown"
        Me.dgColDown.ReadOnly = true
        Me.dgColDown.ToolTipText = "Descer acomodação"
        Me.dgColDown.Width = 30
        '
        'dgColEdit
        '
        Me.dgColEdit.HeaderText = " "
        Me.dgColEdit.Name = "dgColEdit"
        Me.dgColEdit.ReadOnly = true
        Me.dgColEdit.Width = 30
        '
        'dgColDelete
        '
        Me.dgColDelete.HeaderText = " "
        Me.dgColDelete.Name = "dgColDelete"
        Me.dgColDelete.ReadOnly = true
        Me.dgColDelete.Width = 30
        '
        'btnAdd
        '
        Me.btnAdd.CustomTemplate = "BtSoTexto"
        Me.btnAdd.Location = New System.Drawing.Point(7, 6)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(115, 25)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Adicionar secção"
        '
        'DL54_JAcomodacoesSeccoesConfig
        '
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedSingle
        Me.Size = New System.Drawing.Size(571, 437)
        Me.Text = "Configurar secções"
        Me.CustomTemplate = "PopUpMove"
        Me.pnlTop.ResumeLayout(false)
        CType(Me.dg,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents dgColDescr As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgColAtiva As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgColUp As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents dgColDown As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents dgColEdit As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents dgColDelete As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents btnAdd As Gizmox.WebGUI.Forms.Button
End Class
