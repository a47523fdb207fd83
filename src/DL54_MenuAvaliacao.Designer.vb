<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_MenuAvaliacao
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
        Me.pnlHeaders = New Gizmox.WebGUI.Forms.Panel()
        Me.cbxDisciplinas = New Gizmox.WebGUI.Forms.ComboBox()
        Me.lblAviso = New Gizmox.WebGUI.Forms.Label()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlImpressao = New Gizmox.WebGUI.Forms.Panel()
        Me.btnExcel = New Gizmox.WebGUI.Forms.Button()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlImpressaoReports = New Gizmox.WebGUI.Forms.Panel()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlImpressao.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.CustomTemplate = "TemporarioNovoStyle TextoHeaderPequeno"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 53)
        Me.dg.Name = "dg"
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(858, 404)
        Me.dg.TabIndex = 1
        '
        'pnlHeaders
        '
        Me.pnlHeaders.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.pnlHeaders.Location = New System.Drawing.Point(430, 4)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(428, 50)
        Me.pnlHeaders.TabIndex = 4
        '
        'cbxDisciplinas
        '
        Me.cbxDisciplinas.CustomTemplate = "TemporarioComboBox"
        Me.cbxDisciplinas.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cbxDisciplinas.FormattingEnabled = True
        Me.cbxDisciplinas.Location = New System.Drawing.Point(4, 3)
        Me.cbxDisciplinas.Name = "cbxDisciplinas"
        Me.cbxDisciplinas.Size = New System.Drawing.Size(414, 21)
        Me.cbxDisciplinas.TabIndex = 3
        Me.cbxDisciplinas.Visible = False
        '
        'lblAviso
        '
        Me.lblAviso.CustomTemplate = "LblAviso"
        Me.lblAviso.ForeColor = System.Drawing.Color.Red
        Me.lblAviso.Location = New System.Drawing.Point(3, 27)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(415, 24)
        Me.lblAviso.TabIndex = 3
        Me.lblAviso.Text = "..."
        Me.lblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.pnlHeaders)
        Me.pnlTop.Controls.Add(Me.cbxDisciplinas)
        Me.pnlTop.Controls.Add(Me.lblAviso)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(858, 53)
        Me.pnlTop.TabIndex = 0
        '
        'pnlImpressao
        '
        Me.pnlImpressao.Controls.Add(Me.pnlImpressaoReports)
        Me.pnlImpressao.Controls.Add(Me.Panel1)
        Me.pnlImpressao.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlImpressao.Location = New System.Drawing.Point(0, 457)
        Me.pnlImpressao.Name = "pnlImpressao"
        Me.pnlImpressao.Size = New System.Drawing.Size(858, 25)
        Me.pnlImpressao.TabIndex = 2
        '
        'btnExcel
        '
        Me.btnExcel.CustomTemplate = "BtReportExcel_Style"
        Me.btnExcel.Location = New System.Drawing.Point(5, 2)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(20, 20)
        Me.btnExcel.TabIndex = 0
        Me.btnExcel.Text = "Ex"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnExcel)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(31, 25)
        Me.Panel1.TabIndex = 1
        '
        'pnlImpressaoReports
        '
        Me.pnlImpressaoReports.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlImpressaoReports.Location = New System.Drawing.Point(31, 0)
        Me.pnlImpressaoReports.Name = "pnlImpressaoReports"
        Me.pnlImpressaoReports.Size = New System.Drawing.Size(827, 25)
        Me.pnlImpressaoReports.TabIndex = 2
        '
        'DL54_MenuAvaliacao
        '
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.pnlImpressao)
        Me.Controls.Add(Me.pnlTop)
        Me.Size = New System.Drawing.Size(858, 482)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlImpressao.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents pnlHeaders As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cbxDisciplinas As Gizmox.WebGUI.Forms.ComboBox
    Private WithEvents lblAviso As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlImpressao As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnExcel As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlImpressaoReports As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel


End Class
