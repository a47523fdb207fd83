<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_MenuAluno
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
        Me.tabControlMain = New Gizmox.WebGUI.Forms.TabControl()
        Me.pnlImpressao = New Gizmox.WebGUI.Forms.Panel()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.btnDatasValidacao = New Gizmox.WebGUI.Forms.Button()
        Me.btnSubMedidas = New Gizmox.WebGUI.Forms.Button()
        Me.btnLogs = New Gizmox.WebGUI.Forms.Button()
        Me.pnlRevisoes = New Gizmox.WebGUI.Forms.Panel()
        Me.btnDeleteRevisao = New Gizmox.WebGUI.Forms.Button()
        Me.cmbRevisoes = New Gizmox.WebGUI.Forms.ComboBox()
        Me.btnAddRevisao = New Gizmox.WebGUI.Forms.Button()
        Me.pnlContent = New Gizmox.WebGUI.Forms.Panel()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        CType(Me.tabControlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlRevisoes.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControlMain
        '
        Me.tabControlMain.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.tabControlMain.Location = New System.Drawing.Point(0, 0)
        Me.tabControlMain.Name = "tabControlMain"
        Me.tabControlMain.Size = New System.Drawing.Size(717, 407)
        Me.tabControlMain.TabIndex = 1
        '
        'pnlImpressao
        '
        Me.pnlImpressao.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlImpressao.Location = New System.Drawing.Point(0, 0)
        Me.pnlImpressao.Name = "pnlImpressao"
        Me.pnlImpressao.Size = New System.Drawing.Size(717, 25)
        Me.pnlImpressao.TabIndex = 2
        '
        'btnSave
        '
        Me.btnSave.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right
        Me.btnSave.CustomTemplate = "BtGravarGrandeInativo"
        Me.btnSave.Location = New System.Drawing.Point(635, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Gravar"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnDatasValidacao)
        Me.pnlTop.Controls.Add(Me.btnSubMedidas)
        Me.pnlTop.Controls.Add(Me.btnLogs)
        Me.pnlTop.Controls.Add(Me.pnlRevisoes)
        Me.pnlTop.Controls.Add(Me.btnAddRevisao)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlTop.Location = New System.Drawing.Point(-104, 203)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(717, 38)
        Me.pnlTop.TabIndex = 2
        '
        'btnDatasValidacao
        '
        Me.btnDatasValidacao.CustomTemplate = "BtSoTexto"
        Me.btnDatasValidacao.Location = New System.Drawing.Point(364, 5)
        Me.btnDatasValidacao.Name = "btnDatasValidacao"
        Me.btnDatasValidacao.Size = New System.Drawing.Size(79, 23)
        Me.btnDatasValidacao.TabIndex = 1
        Me.btnDatasValidacao.Text = "Datas"
        Me.ToolTip1.SetToolTip(Me.btnDatasValidacao, "Datas de validação das medidas pela EMAEI")
        '
        'btnSubMedidas
        '
        Me.btnSubMedidas.CustomTemplate = "BtSoTexto"
        Me.btnSubMedidas.Location = New System.Drawing.Point(464, 5)
        Me.btnSubMedidas.Name = "btnSubMedidas"
        Me.btnSubMedidas.Size = New System.Drawing.Size(100, 23)
        Me.btnSubMedidas.TabIndex = 1
        Me.btnSubMedidas.Text = "Submedidas"
        '
        'btnLogs
        '
        Me.btnLogs.CustomTemplate = "BtnHistorico"
        Me.btnLogs.Location = New System.Drawing.Point(5, 10)
        Me.btnLogs.Name = "btnLogs"
        Me.btnLogs.Size = New System.Drawing.Size(18, 18)
        Me.btnLogs.TabIndex = 1
        Me.btnLogs.Text = "|||"
        Me.ToolTip1.SetToolTip(Me.btnLogs, "Consultar histórico de alterações ao registo atual do aluno")
        '
        'pnlRevisoes
        '
        Me.pnlRevisoes.Controls.Add(Me.btnDeleteRevisao)
        Me.pnlRevisoes.Controls.Add(Me.cmbRevisoes)
        Me.pnlRevisoes.Location = New System.Drawing.Point(29, 0)
        Me.pnlRevisoes.Name = "pnlRevisoes"
        Me.pnlRevisoes.Size = New System.Drawing.Size(215, 33)
        Me.pnlRevisoes.TabIndex = 0
        '
        'btnDeleteRevisao
        '
        Me.btnDeleteRevisao.CustomTemplate = "BtApagar_Style"
        Me.btnDeleteRevisao.Location = New System.Drawing.Point(161, 5)
        Me.btnDeleteRevisao.Name = "btnDeleteRevisao"
        Me.btnDeleteRevisao.Size = New System.Drawing.Size(24, 23)
        Me.btnDeleteRevisao.TabIndex = 1
        Me.btnDeleteRevisao.Text = "-"
        '
        'cmbRevisoes
        '
        Me.cmbRevisoes.AllowDrag = False
        Me.cmbRevisoes.CustomTemplate = "TemporarioComboBox"
        Me.cmbRevisoes.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbRevisoes.FormattingEnabled = True
        Me.cmbRevisoes.Location = New System.Drawing.Point(1, 6)
        Me.cmbRevisoes.Name = "cmbRevisoes"
        Me.cmbRevisoes.Size = New System.Drawing.Size(151, 21)
        Me.cmbRevisoes.TabIndex = 0
        '
        'btnAddRevisao
        '
        Me.btnAddRevisao.CustomTemplate = "BtSoTexto"
        Me.btnAddRevisao.Location = New System.Drawing.Point(250, 5)
        Me.btnAddRevisao.Name = "btnAddRevisao"
        Me.btnAddRevisao.Size = New System.Drawing.Size(100, 23)
        Me.btnAddRevisao.TabIndex = 1
        Me.btnAddRevisao.Text = "Rever RTP"
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.tabControlMain)
        Me.pnlContent.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 36)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(717, 407)
        Me.pnlContent.TabIndex = 2
        '
        'DL54_MenuAluno
        '
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlImpressao)
        Me.Controls.Add(Me.pnlTop)
        Me.Size = New System.Drawing.Size(717, 466)
        CType(Me.tabControlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlRevisoes.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabControlMain As Gizmox.WebGUI.Forms.TabControl
    Friend WithEvents pnlImpressao As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlContent As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlRevisoes As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cmbRevisoes As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents btnAddRevisao As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnDeleteRevisao As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnLogs As Gizmox.WebGUI.Forms.Button
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents btnSubMedidas As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnDatasValidacao As Gizmox.WebGUI.Forms.Button

End Class
