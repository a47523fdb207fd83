<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JAddMedidaOuAcomodacao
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbCategorias = New Gizmox.WebGUI.Forms.ComboBox()
        Me.lblCategoria = New Gizmox.WebGUI.Forms.Label()
        Me.txtDescricao = New Gizmox.WebGUI.Forms.TextBox()
        Me.Label2 = New Gizmox.WebGUI.Forms.Label()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.pnlCategorias = New Gizmox.WebGUI.Forms.Panel()
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Me.chkDisponibilizarDocente = New Gizmox.WebGUI.Forms.CheckBox()
        Me.pnlInfo = New Gizmox.WebGUI.Forms.Panel()
        Me.lblAviso = New Gizmox.WebGUI.Forms.Label()
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlCategorias.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbCategorias
        '
        Me.cmbCategorias.AllowDrag = False
        Me.cmbCategorias.CustomTemplate = "TemporarioComboBox"
        Me.cmbCategorias.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategorias.FormattingEnabled = True
        Me.cmbCategorias.Location = New System.Drawing.Point(72, 11)
        Me.cmbCategorias.Name = "cmbCategorias"
        Me.cmbCategorias.Size = New System.Drawing.Size(452, 21)
        Me.cmbCategorias.TabIndex = 0
        '
        'lblCategoria
        '
        Me.lblCategoria.AutoSize = True
        Me.lblCategoria.CustomTemplate = "TemporarioLegendasLeft"
        Me.lblCategoria.Location = New System.Drawing.Point(14, 14)
        Me.lblCategoria.Name = "lblCategoria"
        Me.lblCategoria.Size = New System.Drawing.Size(54, 13)
        Me.lblCategoria.TabIndex = 1
        Me.lblCategoria.Text = "Secção"
        '
        'txtDescricao
        '
        Me.txtDescricao.AllowDrag = False
        Me.txtDescricao.CustomTemplate = "TemporarioTextBox"
        Me.txtDescricao.Location = New System.Drawing.Point(12, 23)
        Me.txtDescricao.Margin = New Gizmox.WebGUI.Forms.Padding(0)
        Me.txtDescricao.Multiline = True
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(512, 67)
        Me.txtDescricao.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.CustomTemplate = "TemporarioLegendasLeft"
        Me.Label2.Location = New System.Drawing.Point(12, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Descrição"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnSave.CustomTemplate = "BtGravarGrandeInativo"
        Me.btnSave.Location = New System.Drawing.Point(450, 7)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 29)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Gravar"
        '
        'pnlCategorias
        '
        Me.pnlCategorias.Controls.Add(Me.lblCategoria)
        Me.pnlCategorias.Controls.Add(Me.cmbCategorias)
        Me.pnlCategorias.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlCategorias.Location = New System.Drawing.Point(0, 34)
        Me.pnlCategorias.Name = "pnlCategorias"
        Me.pnlCategorias.Size = New System.Drawing.Size(536, 45)
        Me.pnlCategorias.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkDisponibilizarDocente)
        Me.Panel1.Controls.Add(Me.btnSave)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 169)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(536, 45)
        Me.Panel1.TabIndex = 7
        '
        'chkDisponibilizarDocente
        '
        Me.chkDisponibilizarDocente.AutoSize = True
        Me.chkDisponibilizarDocente.CustomTemplate = "TemporarioCheckBox"
        Me.chkDisponibilizarDocente.Location = New System.Drawing.Point(12, 12)
        Me.chkDisponibilizarDocente.Name = "chkDisponibilizarDocente"
        Me.chkDisponibilizarDocente.Size = New System.Drawing.Size(288, 17)
        Me.chkDisponibilizarDocente.TabIndex = 5
        Me.chkDisponibilizarDocente.Text = "Disponibilizar no menu inicial, para marcar por disciplina"
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.lblAviso)
        Me.pnlInfo.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(536, 34)
        Me.pnlInfo.TabIndex = 8
        Me.pnlInfo.Visible = False
        '
        'lblAviso
        '
        Me.lblAviso.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.lblAviso.ForeColor = System.Drawing.Color.DarkRed
        Me.lblAviso.Location = New System.Drawing.Point(0, 0)
        Me.lblAviso.Margin = New Gizmox.WebGUI.Forms.Padding(10, 0, 10, 0)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(536, 34)
        Me.lblAviso.TabIndex = 0
        Me.lblAviso.Text = "Esta medida está em uso e a sua descrição não pode ser alterada de forma a perder " &
    "o seu significado."
        Me.lblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtDescricao)
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.Panel2.DockPadding.Bottom = 4
        Me.Panel2.DockPadding.Left = 10
        Me.Panel2.DockPadding.Right = 10
        Me.Panel2.Location = New System.Drawing.Point(0, 83)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New Gizmox.WebGUI.Forms.Padding(10, 0, 10, 4)
        Me.Panel2.Size = New System.Drawing.Size(536, 90)
        Me.Panel2.TabIndex = 9
        '
        'DL54_JAddMedidaOuAcomodacao
        '
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlCategorias)
        Me.Controls.Add(Me.pnlInfo)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.Sizable
        Me.Size = New System.Drawing.Size(536, 221)
        Me.Text = "Adicionar sub-medida"
        Me.pnlCategorias.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbCategorias As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents lblCategoria As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtDescricao As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label2 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlCategorias As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlInfo As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblAviso As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents chkDisponibilizarDocente As Gizmox.WebGUI.Forms.CheckBox
End Class
