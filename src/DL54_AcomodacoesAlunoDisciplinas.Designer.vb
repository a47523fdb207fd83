<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_AcomodacoesAlunoDisciplinas
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Gizmox UI Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainPnl = New Gizmox.WebGUI.Forms.Panel()
        Me.cbxApenasSelecionadas = New Gizmox.WebGUI.Forms.CheckBox()
        Me.btnLogs = New Gizmox.WebGUI.Forms.Button()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.pnlSave = New Gizmox.WebGUI.Forms.Panel()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Me.pnlHeaders = New Gizmox.WebGUI.Forms.Panel()
        Me.rbMatricAnteriores = New Gizmox.WebGUI.Forms.RadioButton()
        Me.rbMatricAtual = New Gizmox.WebGUI.Forms.RadioButton()
        Me.cmbTurma = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.pnlTurma = New Gizmox.WebGUI.Forms.Panel()
        Me.Label2 = New Gizmox.WebGUI.Forms.Label()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlSave.SuspendLayout()
        Me.pnlTurma.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        Me.mainPnl.AutoScroll = True
        Me.mainPnl.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.mainPnl.Location = New System.Drawing.Point(0, 67)
        Me.mainPnl.Name = "mainPnl"
        Me.mainPnl.Size = New System.Drawing.Size(842, 466)
        Me.mainPnl.TabIndex = 0
        Me.cbxApenasSelecionadas.CustomTemplate = "TemporarioCheckBox"
        Me.cbxApenasSelecionadas.Location = New System.Drawing.Point(69, 7)
        Me.cbxApenasSelecionadas.Name = "cbxApenasSelecionadas"
        Me.cbxApenasSelecionadas.Size = New System.Drawing.Size(212, 29)
        Me.cbxApenasSelecionadas.TabIndex = 1
        Me.cbxApenasSelecionadas.Text = "Ver apenas as medidas selecionadas"
        Me.btnLogs.CustomTemplate = "BtnHistorico"
        Me.btnLogs.Location = New System.Drawing.Point(14, 13)
        Me.btnLogs.Name = "btnLogs"
        Me.btnLogs.Size = New System.Drawing.Size(18, 14)
        Me.btnLogs.TabIndex = 1
        Me.btnLogs.Text = "|||"
        Me.btnSave.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Bottom Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnSave.CustomTemplate = "BtGravarGrandeInativo"
        Me.btnSave.Location = New System.Drawing.Point(762, 7)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 29)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Gravar"
        Me.pnlSave.Controls.Add(Me.cbxApenasSelecionadas)
        Me.pnlSave.Controls.Add(Me.btnSave)
        Me.pnlSave.Controls.Add(Me.btnLogs)
        Me.pnlSave.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlSave.Location = New System.Drawing.Point(0, 533)
        Me.pnlSave.Name = "pnlSave"
        Me.pnlSave.Size = New System.Drawing.Size(842, 43)
        Me.pnlSave.TabIndex = 1
        Me.pnlHeaders.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlHeaders.Location = New System.Drawing.Point(0, 40)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(842, 27)
        Me.pnlHeaders.TabIndex = 2
        Me.rbMatricAnteriores.CustomTemplate = "TemporarioRadioButtonStyler"
        Me.rbMatricAnteriores.Location = New System.Drawing.Point(174, 9)
        Me.rbMatricAnteriores.Name = "rbMatricAnteriores"
        Me.rbMatricAnteriores.Size = New System.Drawing.Size(155, 17)
        Me.rbMatricAnteriores.TabIndex = 3
        Me.rbMatricAnteriores.Text = "Matrículas anteriores"
        Me.rbMatricAtual.CustomTemplate = "TemporarioRadioButtonStyler"
        Me.rbMatricAtual.Location = New System.Drawing.Point(14, 9)
        Me.rbMatricAtual.Name = "rbMatricAtual"
        Me.rbMatricAtual.Size = New System.Drawing.Size(145, 17)
        Me.rbMatricAtual.TabIndex = 3
        Me.rbMatricAtual.Text = "Matrícula atual"
        Me.cmbTurma.AllowDrag = False
        Me.cmbTurma.CustomTemplate = "TemporarioComboBox"
        Me.cmbTurma.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbTurma.FormattingEnabled = True
        Me.cmbTurma.Location = New System.Drawing.Point(52, 4)
        Me.cmbTurma.Name = "cmbTurma"
        Me.cmbTurma.Size = New System.Drawing.Size(121, 21)
        Me.cmbTurma.TabIndex = 0
        Me.Label1.CustomTemplate = "TemporarioLegendas"
        Me.Label1.Location = New System.Drawing.Point(1, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Turma:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pnlTurma.Controls.Add(Me.Label2)
        Me.pnlTurma.Controls.Add(Me.cmbTurma)
        Me.pnlTurma.Controls.Add(Me.Label1)
        Me.pnlTurma.Location = New System.Drawing.Point(331, 2)
        Me.pnlTurma.Name = "pnlTurma"
        Me.pnlTurma.Size = New System.Drawing.Size(503, 32)
        Me.pnlTurma.TabIndex = 2
        Me.Label2.CustomTemplate = "LblAviso"
        Me.Label2.Location = New System.Drawing.Point(183, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "A remoção destas submedidas é permanente e irreversível."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pnlTop.Controls.Add(Me.rbMatricAnteriores)
        Me.pnlTop.Controls.Add(Me.rbMatricAtual)
        Me.pnlTop.Controls.Add(Me.pnlTurma)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(842, 35)
        Me.pnlTop.TabIndex = 2
        Me.Controls.Add(Me.mainPnl)
        Me.Controls.Add(Me.pnlHeaders)
        Me.Controls.Add(Me.pnlSave)
        Me.Controls.Add(Me.pnlTop)
        Me.Size = New System.Drawing.Size(842, 576)
        Me.pnlSave.ResumeLayout(False)
        Me.pnlTurma.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents mainPnl As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cbxApenasSelecionadas As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents btnLogs As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlSave As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents pnlHeaders As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents rbMatricAnteriores As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents rbMatricAtual As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents cmbTurma As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlTurma As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Label2 As Gizmox.WebGUI.Forms.Label
End Class
