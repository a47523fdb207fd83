<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DL54_AlunoDecisao
    Inherits Gizmox.WebGUI.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the WebGUI Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the WebGUI Form Designer
    'It can be modified using the WebGUI Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Me.chkRT = New Gizmox.WebGUI.Forms.CheckBox()
        Me.pnlContent = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlPublicar = New Gizmox.WebGUI.Forms.Panel()
        Me.GroupBox1 = New Gizmox.WebGUI.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New Gizmox.WebGUI.Forms.FlowLayoutPanel()
        Me.chkPublicarRTP = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkPublicarPEI = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkPublicarPIT = New Gizmox.WebGUI.Forms.CheckBox()
        Me.pnlHomologacao = New Gizmox.WebGUI.Forms.Panel()
        Me.lblDataHomologacao = New Gizmox.WebGUI.Forms.Label()
        Me.Label4 = New Gizmox.WebGUI.Forms.Label()
        Me.pnlAprovacao = New Gizmox.WebGUI.Forms.Panel()
        Me.chkAprovadoEE_Sim = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkAprovadoEE_Nao = New Gizmox.WebGUI.Forms.CheckBox()
        Me.lblDataAprovacao = New Gizmox.WebGUI.Forms.Label()
        Me.Label3 = New Gizmox.WebGUI.Forms.Label()
        Me.pnlChecksReadonly = New Gizmox.WebGUI.Forms.Panel()
        Me.chkPIT = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkPEI = New Gizmox.WebGUI.Forms.CheckBox()
        Me.chkNSE = New Gizmox.WebGUI.Forms.CheckBox()
        Me.lblInfo = New Gizmox.WebGUI.Forms.Label()
        Me.pnlInfo = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlContent.SuspendLayout()
        Me.pnlPublicar.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnlHomologacao.SuspendLayout()
        Me.pnlAprovacao.SuspendLayout()
        Me.pnlChecksReadonly.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkRT
        '
        Me.chkRT.AutoCheck = False
        Me.chkRT.AutoSize = True
        Me.chkRT.Location = New System.Drawing.Point(181, 7)
        Me.chkRT.Name = "chkRT"
        Me.chkRT.Size = New System.Drawing.Size(39, 17)
        Me.chkRT.TabIndex = 2
        Me.chkRT.Text = "RT"
        Me.ToolTip1.SetToolTip(Me.chkRT, "Redutor de turma")
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.pnlPublicar)
        Me.pnlContent.Controls.Add(Me.pnlHomologacao)
        Me.pnlContent.Controls.Add(Me.pnlAprovacao)
        Me.pnlContent.Controls.Add(Me.pnlChecksReadonly)
        Me.pnlContent.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlContent.Location = New System.Drawing.Point(0, 67)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(891, 344)
        Me.pnlContent.TabIndex = 6
        '
        'pnlPublicar
        '
        Me.pnlPublicar.Controls.Add(Me.GroupBox1)
        Me.pnlPublicar.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlPublicar.Location = New System.Drawing.Point(0, 95)
        Me.pnlPublicar.Name = "pnlPublicar"
        Me.pnlPublicar.Size = New System.Drawing.Size(891, 72)
        Me.pnlPublicar.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.FlowLayoutPanel1)
        Me.GroupBox1.FlatStyle = Gizmox.WebGUI.Forms.FlatStyle.Flat
        Me.GroupBox1.Location = New System.Drawing.Point(661, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New Gizmox.WebGUI.Forms.Padding(3, 10, 3, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(215, 57)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Publicar no inovar consulta"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.chkPublicarRTP)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkPublicarPEI)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkPublicarPIT)
        Me.FlowLayoutPanel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 24)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(209, 30)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'chkPublicarRTP
        '
        Me.chkPublicarRTP.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.chkPublicarRTP.Enabled = False
        Me.chkPublicarRTP.Location = New System.Drawing.Point(0, 0)
        Me.chkPublicarRTP.Name = "chkPublicarRTP"
        Me.chkPublicarRTP.Size = New System.Drawing.Size(52, 21)
        Me.chkPublicarRTP.TabIndex = 2
        Me.chkPublicarRTP.Text = "RTP"
        '
        'chkPublicarPEI
        '
        Me.chkPublicarPEI.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.chkPublicarPEI.Enabled = False
        Me.chkPublicarPEI.Location = New System.Drawing.Point(52, 0)
        Me.chkPublicarPEI.Name = "chkPublicarPEI"
        Me.chkPublicarPEI.Size = New System.Drawing.Size(52, 21)
        Me.chkPublicarPEI.TabIndex = 2
        Me.chkPublicarPEI.Text = "PEI"
        '
        'chkPublicarPIT
        '
        Me.chkPublicarPIT.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.chkPublicarPIT.Enabled = False
        Me.chkPublicarPIT.Location = New System.Drawing.Point(104, 0)
        Me.chkPublicarPIT.Name = "chkPublicarPIT"
        Me.chkPublicarPIT.Size = New System.Drawing.Size(52, 21)
        Me.chkPublicarPIT.TabIndex = 2
        Me.chkPublicarPIT.Text = "PIT"
        '
        'pnlHomologacao
        '
        Me.pnlHomologacao.Controls.Add(Me.lblDataHomologacao)
        Me.pnlHomologacao.Controls.Add(Me.Label4)
        Me.pnlHomologacao.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlHomologacao.Location = New System.Drawing.Point(0, 64)
        Me.pnlHomologacao.Name = "pnlHomologacao"
        Me.pnlHomologacao.Size = New System.Drawing.Size(891, 31)
        Me.pnlHomologacao.TabIndex = 4
        '
        'lblDataHomologacao
        '
        Me.lblDataHomologacao.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblDataHomologacao.BackColor = System.Drawing.Color.White
        Me.lblDataHomologacao.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.DarkGray)
        Me.lblDataHomologacao.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Fixed3D
        Me.lblDataHomologacao.Cursor = Gizmox.WebGUI.Forms.Cursors.Hand
        Me.lblDataHomologacao.CustomTemplate = "TemporarioMaskedTextBox"
        Me.lblDataHomologacao.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataHomologacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblDataHomologacao.Location = New System.Drawing.Point(795, 4)
        Me.lblDataHomologacao.Name = "lblDataHomologacao"
        Me.lblDataHomologacao.Size = New System.Drawing.Size(81, 21)
        Me.lblDataHomologacao.TabIndex = 12
        Me.lblDataHomologacao.Text = "__-__-____"
        Me.lblDataHomologacao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.Label4.CustomTemplate = "LegendasCorPreto"
        Me.Label4.Location = New System.Drawing.Point(715, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 21)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Homologação"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlAprovacao
        '
        Me.pnlAprovacao.Controls.Add(Me.chkAprovadoEE_Sim)
        Me.pnlAprovacao.Controls.Add(Me.chkAprovadoEE_Nao)
        Me.pnlAprovacao.Controls.Add(Me.lblDataAprovacao)
        Me.pnlAprovacao.Controls.Add(Me.Label3)
        Me.pnlAprovacao.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlAprovacao.Location = New System.Drawing.Point(0, 31)
        Me.pnlAprovacao.Name = "pnlAprovacao"
        Me.pnlAprovacao.Size = New System.Drawing.Size(891, 33)
        Me.pnlAprovacao.TabIndex = 3
        '
        'chkAprovadoEE_Sim
        '
        Me.chkAprovadoEE_Sim.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.chkAprovadoEE_Sim.Enabled = False
        Me.chkAprovadoEE_Sim.Location = New System.Drawing.Point(661, 4)
        Me.chkAprovadoEE_Sim.Name = "chkAprovadoEE_Sim"
        Me.chkAprovadoEE_Sim.Size = New System.Drawing.Size(42, 21)
        Me.chkAprovadoEE_Sim.TabIndex = 2
        Me.chkAprovadoEE_Sim.Text = "Sim"
        '
        'chkAprovadoEE_Nao
        '
        Me.chkAprovadoEE_Nao.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.chkAprovadoEE_Nao.Enabled = False
        Me.chkAprovadoEE_Nao.Location = New System.Drawing.Point(726, 4)
        Me.chkAprovadoEE_Nao.Name = "chkAprovadoEE_Nao"
        Me.chkAprovadoEE_Nao.Size = New System.Drawing.Size(45, 21)
        Me.chkAprovadoEE_Nao.TabIndex = 2
        Me.chkAprovadoEE_Nao.Text = "Não"
        '
        'lblDataAprovacao
        '
        Me.lblDataAprovacao.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblDataAprovacao.BackColor = System.Drawing.Color.White
        Me.lblDataAprovacao.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.DarkGray)
        Me.lblDataAprovacao.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Fixed3D
        Me.lblDataAprovacao.Cursor = Gizmox.WebGUI.Forms.Cursors.Hand
        Me.lblDataAprovacao.CustomTemplate = "TemporarioMaskedTextBox"
        Me.lblDataAprovacao.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataAprovacao.ForeColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(122, Byte), Integer))
        Me.lblDataAprovacao.Location = New System.Drawing.Point(795, 4)
        Me.lblDataAprovacao.Name = "lblDataAprovacao"
        Me.lblDataAprovacao.Size = New System.Drawing.Size(81, 21)
        Me.lblDataAprovacao.TabIndex = 12
        Me.lblDataAprovacao.Text = "__-__-____"
        Me.lblDataAprovacao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.CustomTemplate = "LegendasCorPreto"
        Me.Label3.Location = New System.Drawing.Point(10, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(497, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "O RTP obteve aprovação dos pais/EE?"
        '
        'pnlChecksReadonly
        '
        Me.pnlChecksReadonly.Controls.Add(Me.chkRT)
        Me.pnlChecksReadonly.Controls.Add(Me.chkPIT)
        Me.pnlChecksReadonly.Controls.Add(Me.chkPEI)
        Me.pnlChecksReadonly.Controls.Add(Me.chkNSE)
        Me.pnlChecksReadonly.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlChecksReadonly.Location = New System.Drawing.Point(0, 0)
        Me.pnlChecksReadonly.Name = "pnlChecksReadonly"
        Me.pnlChecksReadonly.Size = New System.Drawing.Size(891, 31)
        Me.pnlChecksReadonly.TabIndex = 5
        '
        'chkPIT
        '
        Me.chkPIT.AutoCheck = False
        Me.chkPIT.AutoSize = True
        Me.chkPIT.Location = New System.Drawing.Point(123, 7)
        Me.chkPIT.Name = "chkPIT"
        Me.chkPIT.Size = New System.Drawing.Size(42, 17)
        Me.chkPIT.TabIndex = 2
        Me.chkPIT.Text = "PIT"
        '
        'chkPEI
        '
        Me.chkPEI.AutoCheck = False
        Me.chkPEI.AutoSize = True
        Me.chkPEI.Location = New System.Drawing.Point(65, 7)
        Me.chkPEI.Name = "chkPEI"
        Me.chkPEI.Size = New System.Drawing.Size(42, 17)
        Me.chkPEI.TabIndex = 2
        Me.chkPEI.Text = "PEI"
        '
        'chkNSE
        '
        Me.chkNSE.AutoCheck = False
        Me.chkNSE.AutoSize = True
        Me.chkNSE.Location = New System.Drawing.Point(7, 7)
        Me.chkNSE.Name = "chkNSE"
        Me.chkNSE.Size = New System.Drawing.Size(45, 17)
        Me.chkNSE.TabIndex = 2
        Me.chkNSE.Text = "NSE"
        '
        'lblInfo
        '
        Me.lblInfo.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(891, 67)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "As medidas aplicadas não carecem de parecer e decisão"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.lblInfo)
        Me.pnlInfo.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(891, 62)
        Me.pnlInfo.TabIndex = 2
        Me.pnlInfo.Visible = False
        '
        'DL54_AlunoDecisao
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlInfo)
        Me.Size = New System.Drawing.Size(891, 411)
        Me.pnlContent.ResumeLayout(False)
        Me.pnlPublicar.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.pnlHomologacao.ResumeLayout(False)
        Me.pnlAprovacao.ResumeLayout(False)
        Me.pnlChecksReadonly.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents pnlContent As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlHomologacao As Gizmox.WebGUI.Forms.Panel
    Private WithEvents lblDataHomologacao As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Label4 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlAprovacao As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents chkAprovadoEE_Sim As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkAprovadoEE_Nao As Gizmox.WebGUI.Forms.CheckBox
    Private WithEvents lblDataAprovacao As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Label3 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlChecksReadonly As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents chkRT As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkPIT As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkPEI As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkNSE As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents lblInfo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlInfo As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlPublicar As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents chkPublicarRTP As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkPublicarPEI As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents chkPublicarPIT As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents GroupBox1 As Gizmox.WebGUI.Forms.GroupBox
    Friend WithEvents FlowLayoutPanel1 As Gizmox.WebGUI.Forms.FlowLayoutPanel
End Class
