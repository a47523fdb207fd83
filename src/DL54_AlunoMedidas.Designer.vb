<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_AlunoMedidas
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
        Me.dgAdicionais = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgAdicionais_colDescr = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgAdicionais_colProposta = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgAdicionais_colDecidida = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgAdicionaisColScroll = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgSeletivas = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgSeletivas_colDescr = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgSeletivas_colProposta = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgSeletivas_colDecidida = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgSeletivasColScroll = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgUniversais = New Gizmox.WebGUI.Forms.DataGridView()
        Me.dgUniversais_colDescr = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.dgUniversais_colProposta = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgUniversais_colDecidida = New Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn()
        Me.dgUniversaisColScroll = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.pnlScroll = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlUnblock = New Gizmox.WebGUI.Forms.Panel()
        Me.lblInfo = New Gizmox.WebGUI.Forms.Label()
        Me.btnUnblock = New Gizmox.WebGUI.Forms.Button()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        CType(Me.dgAdicionais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgSeletivas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgUniversais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScroll.SuspendLayout()
        Me.pnlUnblock.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgAdicionais
        '
        Me.dgAdicionais.AllowDrag = False
        Me.dgAdicionais.ColumnHeadersHeight = 30
        Me.dgAdicionais.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAdicionais.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgAdicionais_colDescr, Me.dgAdicionais_colProposta, Me.dgAdicionais_colDecidida, Me.dgAdicionaisColScroll})
        Me.dgAdicionais.CustomTemplate = "TemporarioNovoStyle"
        Me.dgAdicionais.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.dgAdicionais.Location = New System.Drawing.Point(0, 372)
        Me.dgAdicionais.Margin = New Gizmox.WebGUI.Forms.Padding(2, 0, 2, 2)
        Me.dgAdicionais.Name = "dgAdicionais"
        Me.dgAdicionais.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dgAdicionais.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.None
        Me.dgAdicionais.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAdicionais.Size = New System.Drawing.Size(953, 160)
        Me.dgAdicionais.TabIndex = 0
        Me.dgAdicionais.UseInternalPaging = False
        '
        'dgAdicionais_colDescr
        '
        Me.dgAdicionais_colDescr.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgAdicionais_colDescr.HeaderText = "Adicionais"
        Me.dgAdicionais_colDescr.Name = "dgAdicionais_colDescr"
        Me.dgAdicionais_colDescr.ReadOnly = True
        '
        'dgAdicionais_colProposta
        '
        Me.dgAdicionais_colProposta.HeaderText = "P"
        Me.dgAdicionais_colProposta.MinimumWidth = 45
        Me.dgAdicionais_colProposta.Name = "dgAdicionais_colProposta"
        Me.dgAdicionais_colProposta.ToolTipText = "Proposta de medidas"
        Me.dgAdicionais_colProposta.Width = 45
        '
        'dgAdicionais_colDecidida
        '
        Me.dgAdicionais_colDecidida.HeaderText = "EMAEI"
        Me.dgAdicionais_colDecidida.MinimumWidth = 45
        Me.dgAdicionais_colDecidida.Name = "dgAdicionais_colDecidida"
        Me.dgAdicionais_colDecidida.ToolTipText = "Equipa Multidisciplinar de Apoio à Educação Inclusiva"
        Me.dgAdicionais_colDecidida.Width = 45
        '
        'dgAdicionaisColScroll
        '
        Me.dgAdicionaisColScroll.HeaderText = " "
        Me.dgAdicionaisColScroll.MinimumWidth = 20
        Me.dgAdicionaisColScroll.Name = "dgAdicionaisColScroll"
        Me.dgAdicionaisColScroll.Width = 20
        '
        'dgSeletivas
        '
        Me.dgSeletivas.AllowDrag = False
        Me.dgSeletivas.ColumnHeadersHeight = 30
        Me.dgSeletivas.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSeletivas.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgSeletivas_colDescr, Me.dgSeletivas_colProposta, Me.dgSeletivas_colDecidida, Me.dgSeletivasColScroll})
        Me.dgSeletivas.CustomTemplate = "TemporarioNovoStyle"
        Me.dgSeletivas.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.dgSeletivas.Location = New System.Drawing.Point(0, 196)
        Me.dgSeletivas.Margin = New Gizmox.WebGUI.Forms.Padding(2, 0, 2, 2)
        Me.dgSeletivas.Name = "dgSeletivas"
        Me.dgSeletivas.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dgSeletivas.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.None
        Me.dgSeletivas.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgSeletivas.Size = New System.Drawing.Size(953, 176)
        Me.dgSeletivas.TabIndex = 0
        Me.dgSeletivas.UseInternalPaging = False
        '
        'dgSeletivas_colDescr
        '
        Me.dgSeletivas_colDescr.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgSeletivas_colDescr.HeaderText = "Seletivas"
        Me.dgSeletivas_colDescr.Name = "dgSeletivas_colDescr"
        Me.dgSeletivas_colDescr.ReadOnly = True
        '
        'dgSeletivas_colProposta
        '
        Me.dgSeletivas_colProposta.HeaderText = "P"
        Me.dgSeletivas_colProposta.MinimumWidth = 45
        Me.dgSeletivas_colProposta.Name = "dgSeletivas_colProposta"
        Me.dgSeletivas_colProposta.ToolTipText = "Proposta de medidas"
        Me.dgSeletivas_colProposta.Width = 45
        '
        'dgSeletivas_colDecidida
        '
        Me.dgSeletivas_colDecidida.HeaderText = "EMAEI"
        Me.dgSeletivas_colDecidida.MinimumWidth = 45
        Me.dgSeletivas_colDecidida.Name = "dgSeletivas_colDecidida"
        Me.dgSeletivas_colDecidida.ToolTipText = "Equipa Multidisciplinar de Apoio à Educação Inclusiva"
        Me.dgSeletivas_colDecidida.Width = 45
        '
        'dgSeletivasColScroll
        '
        Me.dgSeletivasColScroll.HeaderText = " "
        Me.dgSeletivasColScroll.MinimumWidth = 20
        Me.dgSeletivasColScroll.Name = "dgSeletivasColScroll"
        Me.dgSeletivasColScroll.Width = 20
        '
        'dgUniversais
        '
        Me.dgUniversais.AllowDrag = False
        Me.dgUniversais.ColumnHeadersHeight = 30
        Me.dgUniversais.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgUniversais.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.dgUniversais_colDescr, Me.dgUniversais_colProposta, Me.dgUniversais_colDecidida, Me.dgUniversaisColScroll})
        Me.dgUniversais.CustomTemplate = "TemporarioNovoStyle"
        Me.dgUniversais.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.dgUniversais.Location = New System.Drawing.Point(0, 33)
        Me.dgUniversais.Margin = New Gizmox.WebGUI.Forms.Padding(2)
        Me.dgUniversais.Name = "dgUniversais"
        Me.dgUniversais.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dgUniversais.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.None
        Me.dgUniversais.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUniversais.Size = New System.Drawing.Size(953, 163)
        Me.dgUniversais.TabIndex = 0
        Me.dgUniversais.UseInternalPaging = False
        '
        'dgUniversais_colDescr
        '
        Me.dgUniversais_colDescr.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgUniversais_colDescr.HeaderText = "Universais"
        Me.dgUniversais_colDescr.Name = "dgUniversais_colDescr"
        Me.dgUniversais_colDescr.ReadOnly = True
        '
        'dgUniversais_colProposta
        '
        Me.dgUniversais_colProposta.HeaderText = "P"
        Me.dgUniversais_colProposta.MinimumWidth = 45
        Me.dgUniversais_colProposta.Name = "dgUniversais_colProposta"
        Me.dgUniversais_colProposta.ToolTipText = "Proposta de medidas"
        Me.dgUniversais_colProposta.Width = 45
        '
        'dgUniversais_colDecidida
        '
        Me.dgUniversais_colDecidida.HeaderText = "EMAEI"
        Me.dgUniversais_colDecidida.MinimumWidth = 45
        Me.dgUniversais_colDecidida.Name = "dgUniversais_colDecidida"
        Me.dgUniversais_colDecidida.ToolTipText = "Equipa Multidisciplinar de Apoio à Educação Inclusiva"
        Me.dgUniversais_colDecidida.Width = 45
        '
        'dgUniversaisColScroll
        '
        Me.dgUniversaisColScroll.HeaderText = " "
        Me.dgUniversaisColScroll.MinimumWidth = 20
        Me.dgUniversaisColScroll.Name = "dgUniversaisColScroll"
        Me.dgUniversaisColScroll.Width = 20
        '
        'pnlScroll
        '
        Me.pnlScroll.AutoScroll = True
        Me.pnlScroll.Controls.Add(Me.dgAdicionais)
        Me.pnlScroll.Controls.Add(Me.dgSeletivas)
        Me.pnlScroll.Controls.Add(Me.dgUniversais)
        Me.pnlScroll.Controls.Add(Me.pnlUnblock)
        Me.pnlScroll.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlScroll.Location = New System.Drawing.Point(0, 529)
        Me.pnlScroll.Name = "pnlScroll"
        Me.pnlScroll.Size = New System.Drawing.Size(953, 815)
        Me.pnlScroll.TabIndex = 1
        '
        'pnlUnblock
        '
        Me.pnlUnblock.Controls.Add(Me.lblInfo)
        Me.pnlUnblock.Controls.Add(Me.btnUnblock)
        Me.pnlUnblock.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlUnblock.Location = New System.Drawing.Point(0, 0)
        Me.pnlUnblock.Name = "pnlUnblock"
        Me.pnlUnblock.Size = New System.Drawing.Size(953, 33)
        Me.pnlUnblock.TabIndex = 1
        Me.pnlUnblock.Visible = False
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblInfo.ForeColor = System.Drawing.Color.DarkRed
        Me.lblInfo.Location = New System.Drawing.Point(0, 4)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(784, 27)
        Me.lblInfo.TabIndex = 1
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnUnblock
        '
        Me.btnUnblock.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnUnblock.CustomTemplate = "BtSoTexto"
        Me.btnUnblock.Location = New System.Drawing.Point(798, 5)
        Me.btnUnblock.Name = "btnUnblock"
        Me.btnUnblock.Size = New System.Drawing.Size(148, 23)
        Me.btnUnblock.TabIndex = 0
        Me.btnUnblock.Text = "Desbloquear edição"
        '
        'DL54_AlunoMedidas
        '
        Me.Controls.Add(Me.pnlScroll)
        Me.Size = New System.Drawing.Size(953, 815)
        CType(Me.dgAdicionais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgSeletivas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgUniversais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScroll.ResumeLayout(False)
        Me.pnlUnblock.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgUniversais As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents dgUniversais_colDescr As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgUniversais_colProposta As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgUniversais_colDecidida As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgAdicionais As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents dgAdicionais_colDescr As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgAdicionais_colProposta As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgAdicionais_colDecidida As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgSeletivas As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents dgSeletivas_colDescr As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgSeletivas_colProposta As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgSeletivas_colDecidida As Gizmox.WebGUI.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents pnlScroll As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents dgAdicionaisColScroll As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgSeletivasColScroll As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgUniversaisColScroll As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents pnlUnblock As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnUnblock As Gizmox.WebGUI.Forms.Button
    Friend WithEvents lblInfo As Gizmox.WebGUI.Forms.Label
End Class
