Imports Gizmox.WebGUI.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_Responsaveis
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Web Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnAddElemento = New Gizmox.WebGUI.Forms.Button()
        Me.dgResponsaveis = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colNome = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colFuncao = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colDelete = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.colFake = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.ctxMenuAddResponsaveis = New Gizmox.WebGUI.Forms.ContextMenu()
        Me.miAddResp_Livre = New Gizmox.WebGUI.Forms.MenuItem()
        Me.miAddResp_Lista = New Gizmox.WebGUI.Forms.MenuItem()
        Me.miAddResp_ProfsTurma = New Gizmox.WebGUI.Forms.MenuItem()
        CType(Me.dgResponsaveis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAddElemento
        '
        Me.btnAddElemento.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnAddElemento.BackColor = System.Drawing.Color.White
        Me.btnAddElemento.CustomTemplate = "BtAdicionar_Style"
        Me.btnAddElemento.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddElemento.ForeColor = System.Drawing.Color.Blue
        Me.btnAddElemento.Location = New System.Drawing.Point(622, 3)
        Me.btnAddElemento.Name = "btnAddElemento"
        Me.btnAddElemento.Size = New System.Drawing.Size(23, 21)
        Me.btnAddElemento.TabIndex = 1
        Me.btnAddElemento.Text = "+"
        '
        'dgResponsaveis
        '
        Me.dgResponsaveis.AllowDrag = False
        Me.dgResponsaveis.ColumnHeadersHeight = 25
        Me.dgResponsaveis.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgResponsaveis.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colNome, Me.colFuncao, Me.colDelete, Me.colFake})
        Me.dgResponsaveis.CustomTemplate = "TemporarioNovoStyle"
        Me.dgResponsaveis.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.dgResponsaveis.Location = New System.Drawing.Point(0, 0)
        Me.dgResponsaveis.Name = "dgResponsaveis"
        Me.dgResponsaveis.ReadOnly = True
        Me.dgResponsaveis.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dgResponsaveis.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.Vertical
        Me.dgResponsaveis.Size = New System.Drawing.Size(649, 149)
        Me.dgResponsaveis.TabIndex = 0
        '
        'colNome
        '
        Me.colNome.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colNome.FillWeight = 80.0!
        Me.colNome.HeaderText = "Nome"
        Me.colNome.Name = "colNome"
        Me.colNome.ReadOnly = True
        '
        'colFuncao
        '
        Me.colFuncao.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colFuncao.FillWeight = 80.0!
        Me.colFuncao.HeaderText = "Função"
        Me.colFuncao.Name = "colFuncao"
        Me.colFuncao.ReadOnly = True
        '
        'colDelete
        '
        Me.colDelete.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDelete.HeaderText = "  "
        Me.colDelete.Name = "colDelete"
        Me.colDelete.ReadOnly = True
        Me.colDelete.Width = 30
        '
        'colFake
        '
        Me.colFake.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colFake.HeaderText = "  "
        Me.colFake.Name = "colFake"
        Me.colFake.ReadOnly = True
        Me.colFake.Width = 30
        '
        'ctxMenuAddResponsaveis
        '
        Me.ctxMenuAddResponsaveis.MenuItems.AddRange(New Gizmox.WebGUI.Forms.MenuItem() {Me.miAddResp_Livre, Me.miAddResp_Lista, Me.miAddResp_ProfsTurma})
        '
        'miAddResp_Livre
        '
        Me.miAddResp_Livre.Index = 0
        Me.miAddResp_Livre.Text = "Adição livre"
        '
        'miAddResp_Lista
        '
        Me.miAddResp_Lista.Index = 1
        Me.miAddResp_Lista.Text = "Adição a partir da lista"
        '
        'miAddResp_ProfsTurma
        '
        Me.miAddResp_ProfsTurma.Index = 2
        Me.miAddResp_ProfsTurma.Text = "Adição do conselho de turma"
        '
        'DL54_Responsaveis
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.btnAddElemento)
        Me.Controls.Add(Me.dgResponsaveis)
        Me.Size = New System.Drawing.Size(649, 149)
        CType(Me.dgResponsaveis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgResponsaveis As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents colNome As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFuncao As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Private WithEvents btnAddElemento As Gizmox.WebGUI.Forms.Button
    Friend WithEvents ctxMenuAddResponsaveis As Gizmox.WebGUI.Forms.ContextMenu
    Friend WithEvents miAddResp_Livre As Gizmox.WebGUI.Forms.MenuItem
    Friend WithEvents miAddResp_Lista As Gizmox.WebGUI.Forms.MenuItem
    Friend WithEvents miAddResp_ProfsTurma As Gizmox.WebGUI.Forms.MenuItem
    Friend WithEvents colDelete As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents colFake As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
End Class
