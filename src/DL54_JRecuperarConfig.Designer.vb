<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JRecuperarConfig
    Inherits InovarMais.Core.Web.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Web Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the W Form Designer
    'It can be modified using the W Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkMedidas = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkAcomodacoes = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkEMAEI = New Gizmox.WebGUI.Forms.CheckBox()
        Me.GroupBox1 = New Gizmox.WebGUI.Forms.GroupBox()
        Me.btnConfirm = New Gizmox.WebGUI.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkMedidas
        '
        Me.chkMedidas.AutoSize = True
        Me.chkMedidas.CustomTemplate = "TemporarioCheckBox"
        Me.chkMedidas.Location = New System.Drawing.Point(12, 24)
        Me.chkMedidas.Name = "chkMedidas"
        Me.chkMedidas.Size = New System.Drawing.Size(65, 17)
        Me.chkMedidas.TabIndex = 0
        Me.chkMedidas.Text = "Medidas"
        '
        'chkAcomodacoes
        '
        Me.chkAcomodacoes.AutoSize = True
        Me.chkAcomodacoes.CustomTemplate = "TemporarioCheckBox"
        Me.chkAcomodacoes.Location = New System.Drawing.Point(40, 49)
        Me.chkAcomodacoes.Name = "chkAcomodacoes"
        Me.chkAcomodacoes.Size = New System.Drawing.Size(87, 17)
        Me.chkAcomodacoes.TabIndex = 0
        Me.chkAcomodacoes.Text = "Submedidas"
        '
        'chkEMAEI
        '
        Me.chkEMAEI.AutoSize = True
        Me.chkEMAEI.CustomTemplate = "TemporarioCheckBox"
        Me.chkEMAEI.Location = New System.Drawing.Point(12, 88)
        Me.chkEMAEI.Name = "chkEMAEI"
        Me.chkEMAEI.Size = New System.Drawing.Size(57, 17)
        Me.chkEMAEI.TabIndex = 0
        Me.chkEMAEI.Text = "EMAEI"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAcomodacoes)
        Me.GroupBox1.Controls.Add(Me.chkMedidas)
        Me.GroupBox1.Controls.Add(Me.chkEMAEI)
        Me.GroupBox1.CustomTemplate = "TemporarioTitulo"
        Me.GroupBox1.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.Standard
        Me.GroupBox1.Location = New System.Drawing.Point(9, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 125)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Configurações a aplicar"
        '
        'btnConfirm
        '
        Me.btnConfirm.CustomTemplate = "btSoTexto"
        Me.btnConfirm.Location = New System.Drawing.Point(201, 155)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(101, 23)
        Me.btnConfirm.TabIndex = 4
        Me.btnConfirm.Text = "Confirmar"
        '
        'DL54_JRecuperarConfig
        '
        Me.Controls.Add(Me.btnConfirm)
        Me.Controls.Add(Me.GroupBox1)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.None
        Me.Size = New System.Drawing.Size(318, 190)
        Me.Text = "Aplicar configurações do ano anterior"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkMedidas As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkAcomodacoes As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkEMAEI As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents GroupBox1 As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents btnConfirm As Gizmox.WebGUI.Forms.Button
End Class
