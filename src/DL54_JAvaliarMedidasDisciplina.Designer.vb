<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JAvaliarMedidasDisciplina
    Inherits InovarMais.Core.Web.FormBase

    'Form overrides dispose to clean up the component list.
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
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.pnlTop = New Gizmox.WebGUI.Forms.Panel()
        Me.PbAluno = New Gizmox.WebGUI.Forms.PictureBox()
        Me.lblDisciplina = New Gizmox.WebGUI.Forms.Label()
        Me.pnlHeaders = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlBottom = New Gizmox.WebGUI.Forms.Panel()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.lblInfo = New Gizmox.WebGUI.Forms.Label()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.PbAluno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.CustomTemplate = "TemporarioNovoStyle TextoHeaderPequeno"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(0, 57)
        Me.dg.Name = "dg"
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.Size = New System.Drawing.Size(900, 403)
        Me.dg.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.PbAluno)
        Me.pnlTop.Controls.Add(Me.lblDisciplina)
        Me.pnlTop.Controls.Add(Me.pnlHeaders)
        Me.pnlTop.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(900, 57)
        Me.pnlTop.TabIndex = 0
        '
        'PbAluno
        '
        Me.PbAluno.Location = New System.Drawing.Point(18, 4)
        Me.PbAluno.Name = "PbAluno"
        Me.PbAluno.Size = New System.Drawing.Size(42, 50)
        Me.PbAluno.SizeMode = Gizmox.WebGUI.Forms.PictureBoxSizeMode.StretchImage
        Me.PbAluno.TabIndex = 6
        Me.PbAluno.TabStop = False
        '
        'lblDisciplina
        '
        Me.lblDisciplina.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblDisciplina.CustomTemplate = "LegendasCorPreto LegendasBold10"
        Me.lblDisciplina.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisciplina.ForeColor = System.Drawing.Color.Blue
        Me.lblDisciplina.Location = New System.Drawing.Point(71, 8)
        Me.lblDisciplina.Name = "lblDisciplina"
        Me.lblDisciplina.Padding = New Gizmox.WebGUI.Forms.Padding(5, 0, 0, 0)
        Me.lblDisciplina.Size = New System.Drawing.Size(289, 49)
        Me.lblDisciplina.TabIndex = 0
        Me.lblDisciplina.Text = "Disciplina"
        '
        'pnlHeaders
        '
        Me.pnlHeaders.Anchor = CType((((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.pnlHeaders.Location = New System.Drawing.Point(360, 16)
        Me.pnlHeaders.Name = "pnlHeaders"
        Me.pnlHeaders.Size = New System.Drawing.Size(540, 40)
        Me.pnlHeaders.TabIndex = 4
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.lblInfo)
        Me.pnlBottom.Controls.Add(Me.btnSave)
        Me.pnlBottom.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 457)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(900, 40)
        Me.pnlBottom.TabIndex = 2
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Bottom Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnSave.CustomTemplate = "BtGravarGrandeInativo"
        Me.btnSave.Location = New System.Drawing.Point(819, 6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 25)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Gravar"
        '
        'lblInfo
        '
        Me.lblInfo.CustomTemplate = "LblAvisoDarkRed"
        Me.lblInfo.Location = New System.Drawing.Point(7, 1)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(742, 36)
        Me.lblInfo.TabIndex = 6
        Me.lblInfo.Text = "As avaliações assinaladas a cor são sugestões automáticas que resultam de comparar" & _
    " a proposta de nota atual com a anterior." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Só se tornarão efe" & _
    "tivas depois de gravadas."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblInfo.Visible = False
        '
        'DL54_JAvaliarMedidasDisciplina
        '
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.Sizable
        Me.Size = New System.Drawing.Size(900, 500)
        Me.Text = "AVALIAR MEDIDAS"
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        CType(Me.PbAluno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents pnlTop As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlHeaders As Gizmox.WebGUI.Forms.Panel
    Private WithEvents lblDisciplina As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlBottom As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Private WithEvents PbAluno As Gizmox.WebGUI.Forms.PictureBox
    Friend WithEvents lblInfo As Gizmox.WebGUI.Forms.Label
End Class
