<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_MenuConfig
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
        Me.tabControl = New Gizmox.WebGUI.Forms.TabControl()
        Me.tabMedidas = New Gizmox.WebGUI.Forms.TabPage()
        Me.menuMedidas = New DL54.UI.DL54_GestorMedidas()
        Me.tabAcomodacoes = New Gizmox.WebGUI.Forms.TabPage()
        Me.menuAcomodacoes = New DL54.UI.DL54_GestorAcomodacoes()
        Me.tabConfig = New Gizmox.WebGUI.Forms.TabPage()
        Me.menuConfig = New DL54.UI.DL54_MenuEMAEI()
        Me.btnLogs = New Gizmox.WebGUI.Forms.Button()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Me.btnRecuperar = New Gizmox.WebGUI.Forms.Button()
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl.SuspendLayout()
        Me.tabMedidas.SuspendLayout()
        Me.tabAcomodacoes.SuspendLayout()
        Me.tabConfig.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.tabMedidas)
        Me.tabControl.Controls.Add(Me.tabAcomodacoes)
        Me.tabControl.Controls.Add(Me.tabConfig)
        Me.tabControl.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.tabControl.Location = New System.Drawing.Point(0, 10)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(998, 363)
        Me.tabControl.TabIndex = 0
        '
        'tabMedidas
        '
        Me.tabMedidas.Controls.Add(Me.menuMedidas)
        Me.tabMedidas.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.tabMedidas.Location = New System.Drawing.Point(4, 22)
        Me.tabMedidas.Name = "tabMedidas"
        Me.tabMedidas.Size = New System.Drawing.Size(990, 337)
        Me.tabMedidas.TabIndex = 0
        Me.tabMedidas.Text = "Medidas"
        '
        'menuMedidas
        '
        Me.menuMedidas.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnableAllowFocusChange
        Me.menuMedidas.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.menuMedidas.Location = New System.Drawing.Point(0, 0)
        Me.menuMedidas.Name = "menuMedidas"
        Me.menuMedidas.Size = New System.Drawing.Size(990, 337)
        Me.menuMedidas.TabIndex = 0
        '
        'tabAcomodacoes
        '
        Me.tabAcomodacoes.Controls.Add(Me.menuAcomodacoes)
        Me.tabAcomodacoes.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.tabAcomodacoes.Location = New System.Drawing.Point(4, 22)
        Me.tabAcomodacoes.Name = "tabAcomodacoes"
        Me.tabAcomodacoes.Size = New System.Drawing.Size(990, 555)
        Me.tabAcomodacoes.TabIndex = 1
        Me.tabAcomodacoes.Text = "Submedidas"
        '
        'menuAcomodacoes
        '
        Me.menuAcomodacoes.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnableAllowFocusChange
        Me.menuAcomodacoes.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.menuAcomodacoes.Location = New System.Drawing.Point(0, 0)
        Me.menuAcomodacoes.Name = "menuAcomodacoes"
        Me.menuAcomodacoes.Size = New System.Drawing.Size(1028, 618)
        Me.menuAcomodacoes.TabIndex = 0
        '
        'tabConfig
        '
        Me.tabConfig.Controls.Add(Me.menuConfig)
        Me.tabConfig.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.tabConfig.Location = New System.Drawing.Point(0, 0)
        Me.tabConfig.Name = "tabConfig"
        Me.tabConfig.Size = New System.Drawing.Size(990, 337)
        Me.tabConfig.TabIndex = 2
        Me.tabConfig.Text = "EMAEI/Assinaturas"
        '
        'menuConfig
        '
        Me.menuConfig.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnableAllowFocusChange
        Me.menuConfig.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.menuConfig.Location = New System.Drawing.Point(0, 0)
        Me.menuConfig.Name = "menuConfig"
        Me.menuConfig.Size = New System.Drawing.Size(1028, 618)
        Me.menuConfig.TabIndex = 0
        '
        'btnLogs
        '
        Me.btnLogs.CustomTemplate = "BtnHistorico"
        Me.btnLogs.Location = New System.Drawing.Point(971, 6)
        Me.btnLogs.Name = "btnLogs"
        Me.btnLogs.Size = New System.Drawing.Size(20, 17)
        Me.btnLogs.TabIndex = 1
        Me.btnLogs.Text = "|||"
        Me.ToolTip1.SetToolTip(Me.btnLogs, "Consultar histórico de alterações")
        '
        'btnRecuperar
        '
        Me.btnRecuperar.CustomTemplate = "btSoTexto"
        Me.btnRecuperar.Location = New System.Drawing.Point(596, 3)
        Me.btnRecuperar.Name = "btnRecuperar"
        Me.btnRecuperar.Size = New System.Drawing.Size(284, 23)
        Me.btnRecuperar.TabIndex = 1
        Me.btnRecuperar.Text = "Aplicar configurações do ano anterior"
        '
        'DL54_MenuConfig
        '
        Me.Controls.Add(Me.btnRecuperar)
        Me.Controls.Add(Me.btnLogs)
        Me.Controls.Add(Me.tabControl)
        Me.DockPadding.Top = 10
        Me.Location = New System.Drawing.Point(0, -15)
        Me.Padding = New Gizmox.WebGUI.Forms.Padding(0, 10, 0, 0)
        Me.Size = New System.Drawing.Size(998, 373)
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl.ResumeLayout(False)
        Me.tabMedidas.ResumeLayout(False)
        Me.tabAcomodacoes.ResumeLayout(False)
        Me.tabConfig.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabControl As Gizmox.WebGUI.Forms.TabControl
    Friend WithEvents tabMedidas As Gizmox.WebGUI.Forms.TabPage
    Friend WithEvents tabAcomodacoes As Gizmox.WebGUI.Forms.TabPage
    Friend WithEvents menuMedidas As DL54_GestorMedidas
    Friend WithEvents menuAcomodacoes As DL54_GestorAcomodacoes
    Friend WithEvents tabConfig As Gizmox.WebGUI.Forms.TabPage
    Friend WithEvents menuConfig As DL54_MenuEMAEI
    Friend WithEvents btnLogs As Gizmox.WebGUI.Forms.Button
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents btnRecuperar As Gizmox.WebGUI.Forms.Button
End Class
