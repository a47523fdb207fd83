<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DL54_AcomodacoesAlunoDisciplina
	Inherits InovarMais.Core.Web.UserControlBase

	'UserControl overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Control Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Control Designer
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.mainPnl = New Gizmox.WebGUI.Forms.Panel()
		Me.cbxApenasSelecionadas = New Gizmox.WebGUI.Forms.CheckBox()
		Me.btnLogs = New Gizmox.WebGUI.Forms.Button()
		Me.btnSave = New Gizmox.WebGUI.Forms.Button()
		Me.pnlSave = New Gizmox.WebGUI.Forms.Panel()
		Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
		Me.pnlSave.SuspendLayout()
		Me.SuspendLayout()
		'
		'mainPnl
		'
		Me.mainPnl.AutoScroll = True
		Me.mainPnl.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
		Me.mainPnl.Location = New System.Drawing.Point(0, 0)
		Me.mainPnl.Name = "mainPnl"
		Me.mainPnl.Size = New System.Drawing.Size(842, 533)
		Me.mainPnl.TabIndex = 0
		'
		'cbxApenasSelecionadas
		'
		Me.cbxApenasSelecionadas.CustomTemplate = "TemporarioCheckBox"
		Me.cbxApenasSelecionadas.Location = New System.Drawing.Point(70, 7)
		Me.cbxApenasSelecionadas.Name = "cbxApenasSelecionadas"
		Me.cbxApenasSelecionadas.Size = New System.Drawing.Size(212, 29)
		Me.cbxApenasSelecionadas.TabIndex = 1
		Me.cbxApenasSelecionadas.Text = "Ver apenas as medidas selecionadas"
		'
		'btnLogs
		'
		Me.btnLogs.CustomTemplate = "BtnHistorico"
		Me.btnLogs.Location = New System.Drawing.Point(12, 13)
		Me.btnLogs.Name = "btnLogs"
		Me.btnLogs.Size = New System.Drawing.Size(18, 14)
		Me.btnLogs.TabIndex = 1
		Me.btnLogs.Text = "|||"
		'
		'btnSave
		'
		Me.btnSave.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Bottom Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
		Me.btnSave.CustomTemplate = "BtGravarGrandeInativo"
		Me.btnSave.Location = New System.Drawing.Point(762, 7)
		Me.btnSave.Name = "btnSave"
		Me.btnSave.Size = New System.Drawing.Size(72, 29)
		Me.btnSave.TabIndex = 0
		Me.btnSave.Text = "Gravar"
		'
		'pnlSave
		'
		Me.pnlSave.Controls.Add(Me.cbxApenasSelecionadas)
		Me.pnlSave.Controls.Add(Me.btnLogs)
		Me.pnlSave.Controls.Add(Me.btnSave)
		Me.pnlSave.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
		Me.pnlSave.Location = New System.Drawing.Point(0, 533)
		Me.pnlSave.Name = "pnlSave"
		Me.pnlSave.Size = New System.Drawing.Size(842, 43)
		Me.pnlSave.TabIndex = 1
		'
		'DL54_AcomodacoesAlunoDisciplina
		'
		Me.Controls.Add(Me.mainPnl)
		Me.Controls.Add(Me.pnlSave)
		Me.Size = New System.Drawing.Size(842, 576)
		Me.pnlSave.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents mainPnl As Gizmox.WebGUI.Forms.Panel
	Friend WithEvents cbxApenasSelecionadas As Gizmox.WebGUI.Forms.CheckBox
	Friend WithEvents btnLogs As Gizmox.WebGUI.Forms.Button
	Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
	Friend WithEvents pnlSave As Gizmox.WebGUI.Forms.Panel
	Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
End Class
