Imports Gizmox.WebGUI.Forms
Imports System.Globalization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_LogViewer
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

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colGrupo = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.coltipo = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colDescr = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colUser = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colData = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.btnExcel = New Gizmox.WebGUI.Forms.Button()
        Me.pnlExcel = New Gizmox.WebGUI.Forms.Panel()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExcel.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colGrupo, Me.coltipo, Me.colDescr, Me.colUser, Me.colData})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.dg.Location = New System.Drawing.Point(0, 20)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(594, 280)
        Me.dg.TabIndex = 0
        '
        'colGrupo
        '
        Me.colGrupo.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colGrupo.HeaderText = "Grupo"
        Me.colGrupo.MinimumWidth = 120
        Me.colGrupo.Name = "colGrupo"
        Me.colGrupo.ReadOnly = True
        Me.colGrupo.Width = 120
        '
        'coltipo
        '
        Me.coltipo.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.coltipo.HeaderText = "Tipo"
        Me.coltipo.MinimumWidth = 70
        Me.coltipo.Name = "coltipo"
        Me.coltipo.ReadOnly = True
        '
        'colDescr
        '
        Me.colDescr.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDescr.HeaderText = "Descrição"
        Me.colDescr.Name = "colDescr"
        Me.colDescr.ReadOnly = True
        '
        'colUser
        '
        Me.colUser.HeaderText = "Utilizador"
        Me.colUser.Name = "colUser"
        Me.colUser.ReadOnly = True
        Me.colUser.Width = 150
        '
        'colData
        '
        Me.colData.HeaderText = "Data"
        Me.colData.Name = "colData"
        Me.colData.ReadOnly = True
        Me.colData.Width = 118
        '
        'btnExcel
        '
        Me.btnExcel.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnExcel.CustomTemplate = "BtReportExcel_Style"
        Me.btnExcel.Location = New System.Drawing.Point(564, 3)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(20, 20)
        Me.btnExcel.TabIndex = 0
        Me.btnExcel.Text = "Ex"
        '
        'pnlExcel
        '
        Me.pnlExcel.Controls.Add(Me.btnExcel)
        Me.pnlExcel.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlExcel.Location = New System.Drawing.Point(0, 0)
        Me.pnlExcel.Name = "pnlExcel"
        Me.pnlExcel.Size = New System.Drawing.Size(594, 26)
        Me.pnlExcel.TabIndex = 1
        '
        'DL54_LogViewer
        '
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.pnlExcel)
        Me.Size = New System.Drawing.Size(594, 300)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExcel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents colDescr As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUser As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colData As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents coltipo As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGrupo As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnExcel As Button
    Friend WithEvents pnlExcel As Panel
End Class
