<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JLogAcomodacoesAlunoViewer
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
        Me.cmbDisciplina = New Gizmox.WebGUI.Forms.ComboBox()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.btnExcel = New Gizmox.WebGUI.Forms.Button()
        Me.pnlAluno.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctr
        '
        Me.ctr.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnablePreventFocusChange
        Me.ctr.ColumnGrupoHeaderText = "Disciplina"
        Me.ctr.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.ctr.Location = New System.Drawing.Point(0, 37)
        Me.ctr.Name = "ctr"
        Me.ctr.Size = New System.Drawing.Size(700, 393)
        Me.ctr.TabIndex = 0
        '
        'pnlAluno
        '
        Me.pnlAluno.Controls.Add(Me.btnExcel)
        Me.pnlAluno.Controls.Add(Me.cmbDisciplina)
        Me.pnlAluno.Controls.Add(Me.Label1)
        Me.pnlAluno.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.pnlAluno.Location = New System.Drawing.Point(0, 0)
        Me.pnlAluno.Name = "Panel1"
        Me.pnlAluno.Size = New System.Drawing.Size(594, 37)
        Me.pnlAluno.TabIndex = 1
        '
        'cmbDisciplina
        '
        Me.cmbDisciplina.CustomTemplate = "TemporarioComboBox"
        Me.cmbDisciplina.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbDisciplina.FormattingEnabled = True
        Me.cmbDisciplina.Location = New System.Drawing.Point(69, 8)
        Me.cmbDisciplina.Name = "cmbDisciplina"
        Me.cmbDisciplina.Size = New System.Drawing.Size(386, 21)
        Me.cmbDisciplina.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "TemporarioLegendas"
        Me.Label1.Location = New System.Drawing.Point(9, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Disciplina"
        '
        'btnExcel
        '
        Me.btnExcel.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnExcel.CustomTemplate = "BtReportExcel_Style"
        Me.btnExcel.Location = New System.Drawing.Point(564, 6)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(20, 20)
        Me.btnExcel.TabIndex = 0
        Me.btnExcel.Text = "Ex"
        '
        'DL54_JLogAcomodacoesAlunoViewer
        '
        Me.Controls.Add(Me.ctr)
        Me.Controls.Add(Me.pnlAluno)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.Sizable
        Me.Size = New System.Drawing.Size(700, 430)
        Me.Text = "Registo de alterações"
        Me.pnlAluno.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctr As DL54_LogViewer
    Friend WithEvents pnlAluno As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cmbDisciplina As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents btnExcel As Gizmox.WebGUI.Forms.Button
End Class
