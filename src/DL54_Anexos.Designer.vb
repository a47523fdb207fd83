<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_Anexos
    Inherits InovarMais.Core.Web.FormBase

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the WebGUI Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgAnexos = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colFilename = New Gizmox.WebGUI.Forms.DataGridViewLinkColumn()
        Me.colData = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colRemove = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.btnAdicionarAnexo = New Gizmox.WebGUI.Forms.Button()
        Me.chkAvailable = New Gizmox.WebGUI.Forms.CheckBox()
        Me.btCancel = New Gizmox.WebGUI.Forms.Button()
        CType(Me.dgAnexos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgAnexos
        '
        Me.dgAnexos.AllowDrag = False
        Me.dgAnexos.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAnexos.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colFilename, Me.colData, Me.colRemove})
        Me.dgAnexos.GridLines = Gizmox.WebGUI.Forms.DataGridLines.Full
        Me.dgAnexos.Location = New System.Drawing.Point(24, 68)
        Me.dgAnexos.Name = "dgAnexos"
        Me.dgAnexos.ReadOnly = True
        Me.dgAnexos.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dgAnexos.Size = New System.Drawing.Size(393, 223)
        Me.dgAnexos.TabIndex = 0
        '
        'colFilename
        '
        Me.colFilename.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colFilename.HeaderText = "Filename"
        Me.colFilename.Name = "colFilename"
        Me.colFilename.ReadOnly = True
        Me.colFilename.Sortable = Gizmox.WebGUI.Forms.DataGridViewColumnSortable.Automatic
        '
        'colData
        '
        Me.colData.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colData.HeaderText = "Data"
        Me.colData.Name = "colData"
        Me.colData.ReadOnly = True
        Me.colData.Sortable = Gizmox.WebGUI.Forms.DataGridViewColumnSortable.Automatic
        '
        'colRemove
        '
        Me.colRemove.HeaderText = "Remove"
        Me.colRemove.Name = "colRemove"
        Me.colRemove.ReadOnly = True
        '
        'btnAdicionarAnexo
        '
        Me.btnAdicionarAnexo.CustomTemplate = "BtSoTexto"
        Me.btnAdicionarAnexo.ImageAlign = Gizmox.WebGUI.Forms.ContentAlignment.TopLeft
        Me.btnAdicionarAnexo.Location = New System.Drawing.Point(24, 21)
        Me.btnAdicionarAnexo.Name = "btnAdicionarAnexo"
        Me.btnAdicionarAnexo.Size = New System.Drawing.Size(118, 29)
        Me.btnAdicionarAnexo.TabIndex = 3
        Me.btnAdicionarAnexo.Text = "Adicionar Anexo"
        '
        'chkAvailable
        '
        Me.chkAvailable.CustomTemplate = "Checkbox"
        Me.chkAvailable.Description = Nothing
        Me.chkAvailable.Location = New System.Drawing.Point(148, 27)
        Me.chkAvailable.Name = "chkAvailable"
        Me.chkAvailable.Size = New System.Drawing.Size(119, 16)
        Me.chkAvailable.Text = "No site"
        '
        'btCancel
        '
        Me.btCancel.CustomTemplate = "BtSoTexto"
        Me.btCancel.ImageAlign = Gizmox.WebGUI.Forms.ContentAlignment.TopLeft
        Me.btCancel.Location = New System.Drawing.Point(367, 311)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(50, 29)
        Me.btCancel.TabIndex = 16
        Me.btCancel.Text = "Fechar"
        '
        'DL54_Anexos
        '
        Me.ClientSize = New System.Drawing.Size(441, 350)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.chkAvailable)
        Me.Controls.Add(Me.btnAdicionarAnexo)
        Me.Controls.Add(Me.dgAnexos)
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DL54_Anexos"
        Me.ShowInTaskbar = False
        Me.Text = "DL54_Anexos"
        CType(Me.dgAnexos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgAnexos As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents colFilename As Gizmox.WebGUI.Forms.DataGridViewLinkColumn
    Friend WithEvents colData As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRemove As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents btnAdicionarAnexo As Gizmox.WebGUI.Forms.Button
    Friend WithEvents chkAvailable As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents btCancel As Gizmox.WebGUI.Forms.Button
End Class
