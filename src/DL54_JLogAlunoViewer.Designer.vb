<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JLogAlunoViewer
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
        Me.ctr = New DL54.UI.DL54_LogViewer()
        Me.pnlAluno = New Gizmox.WebGUI.Forms.Panel()
        Me.cmbAluno = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.pnlOpcoes = New Gizmox.WebGUI.Forms.Panel()
        Me.rbSemSinalizacao = New Gizmox.WebGUI.Forms.RadioButton()
        Me.rbTodos = New Gizmox.WebGUI.Forms.RadioButton()
        Me.btnExcel = New Gizmox.WebGUI.Forms.Button()
        Me.pnlAluno.SuspendLayout()
        Me.pnlOpcoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctr
        '
        Me.ctr.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnablePreventFocusChange
        Me.ctr.ColumnGrupoHeaderText = "Grupo"
        Me.ctr.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.ctr.Location = New System.Drawing.Point(0, 64)
        Me.ctr.Name = "ctr"
        Me.ctr.Size = New System.Drawing.Size(594, 366)
        Me.ctr.TabIndex = 0
        '
        'pnlAluno
        '
        Me.pnlAluno.Controls.Add(Me.btnExcel)
        Me.pnlAluno.Controls.Add(Me.cmbAluno)
        Me.pnlAluno.Controls.Add(Me.Label1)
        Me.pnlAluno.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlAluno.Location = New System.Drawing.Point(0, 27)
        Me.pnlAluno.Name = "Panel1"
        Me.pnlAluno.Size = New System.Drawing.Size(594, 37)
        Me.pnlAluno.TabIndex = 1
        '
        'cmbAluno
        '
        Me.cmbAluno.CustomTemplate = "TemporarioComboBox"
        Me.cmbAluno.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbAluno.FormattingEnabled = True
        Me.cmbAluno.Location = New System.Drawing.Point(46, 8)
        Me.cmbAluno.Name = "cmbAluno"
        Me.cmbAluno.Size = New System.Drawing.Size(474, 21)
        Me.cmbAluno.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "TemporarioLegendas"
        Me.Label1.Location = New System.Drawing.Point(9, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Aluno"
        '
        'pnlOpcoes
        '
        Me.pnlOpcoes.Controls.Add(Me.rbSemSinalizacao)
        Me.pnlOpcoes.Controls.Add(Me.rbTodos)
        Me.pnlOpcoes.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlOpcoes.Location = New System.Drawing.Point(0, 0)
        Me.pnlOpcoes.Name = "pnlOpcoes"
        Me.pnlOpcoes.Size = New System.Drawing.Size(594, 27)
        Me.pnlOpcoes.TabIndex = 1
        '
        'rbSemSinalizacao
        '
        Me.rbSemSinalizacao.CustomTemplate = "TemporarioRadioButtonStyler"
        Me.rbSemSinalizacao.Location = New System.Drawing.Point(236, 5)
        Me.rbSemSinalizacao.Name = "rbSemSinalizacao"
        Me.rbSemSinalizacao.Size = New System.Drawing.Size(317, 17)
        Me.rbSemSinalizacao.TabIndex = 0
        Me.rbSemSinalizacao.Text = "Alunos com sinalizações apagadas"
        '
        'rbTodos
        '
        Me.rbTodos.Checked = True
        Me.rbTodos.CustomTemplate = "TemporarioRadioButtonStyler"
        Me.rbTodos.Location = New System.Drawing.Point(46, 5)
        Me.rbTodos.Name = "rbTodos"
        Me.rbTodos.Size = New System.Drawing.Size(157, 17)
        Me.rbTodos.TabIndex = 0
        Me.rbTodos.Text = "Todos os alunos"
        '
        'btnExcel
        '
        Me.btnExcel.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnExcel.CustomTemplate = "BtReportExcel_Style"
        Me.btnExcel.Location = New System.Drawing.Point(564, 5)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(20, 20)
        Me.btnExcel.TabIndex = 0
        Me.btnExcel.Text = "Ex"
        '
        'DL54_JLogAlunoViewer
        '
        Me.Controls.Add(Me.ctr)
        Me.Controls.Add(Me.pnlAluno)
        Me.Controls.Add(Me.pnlOpcoes)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.Sizable
        Me.Size = New System.Drawing.Size(700, 430)
        Me.Text = "Registo de alterações"
        Me.pnlAluno.ResumeLayout(False)
        Me.pnlOpcoes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctr As DL54.UI.DL54_LogViewer
    Friend WithEvents pnlAluno As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cmbAluno As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents pnlOpcoes As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents rbTodos As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents rbSemSinalizacao As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents btnExcel As Gizmox.WebGUI.Forms.Button
End Class
