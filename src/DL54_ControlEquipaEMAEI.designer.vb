Imports Gizmox.WebGUI.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_ControlEquipaEMAEI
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
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colNome = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colInicio = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colTermo = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colDelete = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.grpEMAEI = New Gizmox.WebGUI.Forms.GroupBox()
        Me.btnAdd = New Gizmox.WebGUI.Forms.Button()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEMAEI.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.Anchor = CType((((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colNome, Me.colInicio, Me.colTermo, Me.colDelete})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Location = New System.Drawing.Point(8, 40)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(632, 136)
        Me.dg.TabIndex = 0
        '
        'colNome
        '
        Me.colNome.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colNome.HeaderText = "Nome"
        Me.colNome.Name = "colNome"
        Me.colNome.ReadOnly = True
        '
        'colInicio
        '
        Me.colInicio.HeaderText = "Início"
        Me.colInicio.Name = "colInicio"
        Me.colInicio.ReadOnly = True
        '
        'colTermo
        '
        Me.colTermo.HeaderText = "Termo"
        Me.colTermo.Name = "colTermo"
        Me.colTermo.ReadOnly = True
        '
        'colDelete
        '
        Me.colDelete.HeaderText = " "
        Me.colDelete.Name = "colDelete"
        Me.colDelete.ReadOnly = True
        Me.colDelete.Width = 40
        '
        'grpEMAEI
        '
        Me.grpEMAEI.Controls.Add(Me.btnAdd)
        Me.grpEMAEI.Controls.Add(Me.dg)
        Me.grpEMAEI.CustomTemplate = "TemporarioTitulo"
        Me.grpEMAEI.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.Flat
        Me.grpEMAEI.Location = New System.Drawing.Point(7, 10)
        Me.grpEMAEI.Name = "grpEMAEI"
        Me.grpEMAEI.Size = New System.Drawing.Size(648, 187)
        Me.grpEMAEI.TabIndex = 1
        Me.grpEMAEI.TabStop = False
        Me.grpEMAEI.Text = "Coordenador(es) EMAEI"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnAdd.CustomTemplate = "BtSoTexto"
        Me.btnAdd.Location = New System.Drawing.Point(562, 13)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Adicionar"
        '
        'DL54_ControlEquipaEMAEI
        '
        Me.Controls.Add(Me.grpEMAEI)
        Me.Size = New System.Drawing.Size(665, 200)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEMAEI.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents colNome As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInicio As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTermo As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grpEMAEI As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents colDelete As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents btnAdd As Gizmox.WebGUI.Forms.Button

End Class
