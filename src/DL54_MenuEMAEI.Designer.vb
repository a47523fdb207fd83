<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DL54_MenuEMAEI
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grpEMAEI = New Gizmox.WebGUI.Forms.GroupBox()
        Me.ctrEMAEI = New DL54.UI.DL54_ControlEquipaEMAEI()
        Me.ctrCoordEMAEI = New DL54.UI.DL54_ControlEquipaEMAEI()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Me.Label3 = New Gizmox.WebGUI.Forms.Label()
        Me.btnSaveAssinaturas = New Gizmox.WebGUI.Forms.Button()
        Me.Label2 = New Gizmox.WebGUI.Forms.Label()
        Me.txtAssinaturasNome = New Gizmox.WebGUI.Forms.TextBox()
        Me.cmbAssinaturasCargo = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.grpAssinaturas = New Gizmox.WebGUI.Forms.GroupBox()
        Me.grpEMAEI.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpAssinaturas.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpEMAEI
        '
        Me.grpEMAEI.Controls.Add(Me.ctrEMAEI)
        Me.grpEMAEI.Controls.Add(Me.ctrCoordEMAEI)
        Me.grpEMAEI.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.grpEMAEI.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.System
        Me.grpEMAEI.Location = New System.Drawing.Point(0, 0)
        Me.grpEMAEI.Name = "grpEMAEI"
        Me.grpEMAEI.Size = New System.Drawing.Size(671, 429)
        Me.grpEMAEI.TabIndex = 2
        Me.grpEMAEI.TabStop = False
        Me.grpEMAEI.Text = "Equipa EMAEI"
        '
        'ctrEMAEI
        '
        Me.ctrEMAEI.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.Inherit
        Me.ctrEMAEI.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.ctrEMAEI.Location = New System.Drawing.Point(3, 217)
        Me.ctrEMAEI.Name = "ctrEMAEI"
        Me.ctrEMAEI.Size = New System.Drawing.Size(665, 213)
        Me.ctrEMAEI.TabIndex = 0
        '
        'ctrCoordEMAEI
        '
        Me.ctrCoordEMAEI.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.Inherit
        Me.ctrCoordEMAEI.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.ctrCoordEMAEI.Location = New System.Drawing.Point(3, 17)
        Me.ctrCoordEMAEI.Name = "ctrCoordEMAEI"
        Me.ctrCoordEMAEI.Size = New System.Drawing.Size(665, 200)
        Me.ctrCoordEMAEI.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.grpAssinaturas)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 429)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(671, 124)
        Me.Panel1.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.CustomTemplate = "LblAvisoDarkRed"
        Me.Label3.ForeColor = System.Drawing.Color.DarkRed
        Me.Label3.Location = New System.Drawing.Point(12, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(596, 25)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Preencher somente nos casos em que o diretor e o presidente do conselho pedagógic" &
    "o sejam pessoas distintas"
        '
        'btnSaveAssinaturas
        '
        Me.btnSaveAssinaturas.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Bottom Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnSaveAssinaturas.CustomTemplate = "BtGravarGrandeInativo"
        Me.btnSaveAssinaturas.Location = New System.Drawing.Point(558, 74)
        Me.btnSaveAssinaturas.Name = "btnSaveAssinaturas"
        Me.btnSaveAssinaturas.Size = New System.Drawing.Size(83, 25)
        Me.btnSaveAssinaturas.TabIndex = 3
        Me.btnSaveAssinaturas.Text = "Gravar"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.CustomTemplate = "TemporarioLegendas"
        Me.Label2.Location = New System.Drawing.Point(317, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Nome"
        '
        'txtAssinaturasNome
        '
        Me.txtAssinaturasNome.AllowDrag = False
        Me.txtAssinaturasNome.CustomTemplate = "TemporarioTextbox"
        Me.txtAssinaturasNome.Location = New System.Drawing.Point(355, 47)
        Me.txtAssinaturasNome.Name = "txtAssinaturasNome"
        Me.txtAssinaturasNome.Size = New System.Drawing.Size(286, 20)
        Me.txtAssinaturasNome.TabIndex = 2
        '
        'cmbAssinaturasCargo
        '
        Me.cmbAssinaturasCargo.AllowDrag = False
        Me.cmbAssinaturasCargo.CustomTemplate = "TemporarioCombobox"
        Me.cmbAssinaturasCargo.FormattingEnabled = True
        Me.cmbAssinaturasCargo.Location = New System.Drawing.Point(45, 47)
        Me.cmbAssinaturasCargo.Name = "cmbAssinaturasCargo"
        Me.cmbAssinaturasCargo.Size = New System.Drawing.Size(250, 21)
        Me.cmbAssinaturasCargo.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "TemporarioLegendas"
        Me.Label1.Location = New System.Drawing.Point(7, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cargo"
        '
        'grpAssinaturas
        '
        Me.grpAssinaturas.Controls.Add(Me.Label3)
        Me.grpAssinaturas.Controls.Add(Me.btnSaveAssinaturas)
        Me.grpAssinaturas.Controls.Add(Me.Label2)
        Me.grpAssinaturas.Controls.Add(Me.txtAssinaturasNome)
        Me.grpAssinaturas.Controls.Add(Me.cmbAssinaturasCargo)
        Me.grpAssinaturas.Controls.Add(Me.Label1)
        Me.grpAssinaturas.CustomTemplate = "TemporarioTitulo"
        Me.grpAssinaturas.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.System
        Me.grpAssinaturas.Location = New System.Drawing.Point(10, 6)
        Me.grpAssinaturas.Name = "grpAssinaturas"
        Me.grpAssinaturas.Size = New System.Drawing.Size(650, 109)
        Me.grpAssinaturas.TabIndex = 3
        Me.grpAssinaturas.TabStop = False
        Me.grpAssinaturas.Text = "Assinaturas"
        '
        'DL54_MenuEMAEI
        '
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpEMAEI)
        Me.Size = New System.Drawing.Size(674, 691)
        Me.grpEMAEI.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.grpAssinaturas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpEMAEI As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents ctrEMAEI As DL54_ControlEquipaEMAEI
    Friend WithEvents ctrCoordEMAEI As DL54_ControlEquipaEMAEI
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents grpAssinaturas As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents Label3 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents btnSaveAssinaturas As Gizmox.WebGUI.Forms.Button
    Friend WithEvents Label2 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtAssinaturasNome As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents cmbAssinaturasCargo As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
End Class
