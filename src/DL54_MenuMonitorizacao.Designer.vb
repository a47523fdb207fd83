<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_MenuMonitorizacao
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
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.chkTodosAlunos = New Gizmox.WebGUI.Forms.CheckBox()
        Me.lblTotalRegistos = New Gizmox.WebGUI.Forms.Label()
        Me.cmbAnoLetivo = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.btnExcel = New Gizmox.WebGUI.Forms.Button()
        Me.pnlContent = New Gizmox.WebGUI.Forms.Panel()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.pnlBottom = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlPrint = New Gizmox.WebGUI.Forms.Panel()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlFiltros = New Gizmox.WebGUI.Forms.Panel()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Me.pnlTop.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.chkTodosAlunos)
        Me.pnlTop.Controls.Add(Me.lblTotalRegistos)
        Me.pnlTop.Controls.Add(Me.cmbAnoLetivo)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(920, 28)
        Me.pnlTop.TabIndex = 0
        '
        'chkTodosAlunos
        '
        Me.chkTodosAlunos.CustomTemplate = "TemporarioCheckBox"
        Me.chkTodosAlunos.Location = New System.Drawing.Point(212, 5)
        Me.chkTodosAlunos.Name = "chkTodosAlunos"
        Me.chkTodosAlunos.Size = New System.Drawing.Size(275, 17)
        Me.chkTodosAlunos.TabIndex = 2
        Me.chkTodosAlunos.Text = "Incluir alunos que já não frequentam a escola"
        '
        'lblTotalRegistos
        '
        Me.lblTotalRegistos.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblTotalRegistos.Location = New System.Drawing.Point(753, 4)
        Me.lblTotalRegistos.Name = "lblTotalRegistos"
        Me.lblTotalRegistos.Size = New System.Drawing.Size(158, 20)
        Me.lblTotalRegistos.TabIndex = 1
        Me.lblTotalRegistos.Text = "Contagem de registos: 99999"
        Me.lblTotalRegistos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbAnoLetivo
        '
        Me.cmbAnoLetivo.CustomTemplate = "TemporarioComboBox"
        Me.cmbAnoLetivo.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnoLetivo.FormattingEnabled = True
        Me.cmbAnoLetivo.Location = New System.Drawing.Point(62, 3)
        Me.cmbAnoLetivo.Name = "cmbAnoLetivo"
        Me.cmbAnoLetivo.Size = New System.Drawing.Size(121, 21)
        Me.cmbAnoLetivo.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "TemporarioLegendas"
        Me.Label1.Location = New System.Drawing.Point(4, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ano letivo"
        '
        'btnExcel
        '
        Me.btnExcel.CustomTemplate = "BtReportExcel_Style"
        Me.btnExcel.Location = New System.Drawing.Point(4, 2)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(20, 20)
        Me.btnExcel.TabIndex = 0
        Me.btnExcel.Text = "Ex"
        Me.ToolTip1.SetToolTip(Me.btnExcel, "Exportar para Excel")
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.dg)
        Me.pnlContent.Controls.Add(Me.pnlBottom)
        Me.pnlContent.Controls.Add(Me.pnlFiltros)
        Me.pnlContent.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 32)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(920, 598)
        Me.pnlContent.TabIndex = 1
        '
        'dg
        '
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 22)
        Me.dg.Name = "dg"
        Me.dg.RowHeadersVisible = False
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(920, 548)
        Me.dg.TabIndex = 1
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.DarkGray
        Me.pnlBottom.Controls.Add(Me.pnlPrint)
        Me.pnlBottom.Controls.Add(Me.Panel1)
        Me.pnlBottom.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 570)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(920, 25)
        Me.pnlBottom.TabIndex = 2
        '
        'pnlPrint
        '
        Me.pnlPrint.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlPrint.Location = New System.Drawing.Point(29, 0)
        Me.pnlPrint.Name = "pnlPrint"
        Me.pnlPrint.Size = New System.Drawing.Size(891, 32)
        Me.pnlPrint.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExcel)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(29, 32)
        Me.Panel1.TabIndex = 0
        '
        'pnlFiltros
        '
        Me.pnlFiltros.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlFiltros.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltros.Name = "pnlFiltros"
        Me.pnlFiltros.Size = New System.Drawing.Size(920, 22)
        Me.pnlFiltros.TabIndex = 0
        '
        'DL54_MenuMonitorizacao
        '
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlTop)
        Me.Size = New System.Drawing.Size(920, 630)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlContent As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents pnlFiltros As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cmbAnoLetivo As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents btnExcel As Gizmox.WebGUI.Forms.Button
    Friend WithEvents lblTotalRegistos As Gizmox.WebGUI.Forms.Label
    Friend WithEvents chkTodosAlunos As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents pnlBottom As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlPrint As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip

End Class
