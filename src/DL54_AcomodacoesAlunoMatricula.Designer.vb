<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_AcomodacoesAlunoMatricula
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
        Dim DataGridViewCellStyle1 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As Gizmox.WebGUI.Forms.DataGridViewCellStyle = New Gizmox.WebGUI.Forms.DataGridViewCellStyle()
        Me.dg = New Gizmox.WebGUI.Forms.DataGridView()
        Me.colDisciplina = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colPrimeiraData = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colUltimaData = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colProfessor = New Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn()
        Me.colEdit = New Gizmox.WebGUI.Forms.DataGridViewImageColumn()
        Me.btnAdd = New Gizmox.WebGUI.Forms.Button()
        Me.btnLogs = New Gizmox.WebGUI.Forms.Button()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dg
        '
        Me.dg.AllowDrag = False
        Me.dg.ColumnHeadersHeightSizeMode = Gizmox.WebGUI.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Columns.AddRange(New Gizmox.WebGUI.Forms.DataGridViewColumn() {Me.colDisciplina, Me.colPrimeiraData, Me.colUltimaData, Me.colProfessor, Me.colEdit})
        Me.dg.CustomTemplate = "TemporarioNovoStyle"
        Me.dg.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.dg.Location = New System.Drawing.Point(0, 0)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowTemplate.DefaultCellStyle.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.dg.SelectionMode = Gizmox.WebGUI.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg.Size = New System.Drawing.Size(825, 343)
        Me.dg.TabIndex = 0
        Me.dg.UseInternalPaging = False
        '
        'colDisciplina
        '
        Me.colDisciplina.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colDisciplina.HeaderText = "Disciplina"
        Me.colDisciplina.Name = "colDisciplina"
        Me.colDisciplina.ReadOnly = True
        '
        'colPrimeiraData
        '
        DataGridViewCellStyle1.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.colPrimeiraData.DefaultCellStyle = DataGridViewCellStyle1
        Me.colPrimeiraData.HeaderText = "1.ª sinalização"
        Me.colPrimeiraData.Name = "colPrimeiraData"
        Me.colPrimeiraData.ReadOnly = True
        Me.colPrimeiraData.Width = 110
        '
        'colUltimaData
        '
        DataGridViewCellStyle2.Alignment = Gizmox.WebGUI.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.FormatProvider = New System.Globalization.CultureInfo("pt-PT")
        Me.colUltimaData.DefaultCellStyle = DataGridViewCellStyle2
        Me.colUltimaData.HeaderText = "Última alteração"
        Me.colUltimaData.Name = "colUltimaData"
        Me.colUltimaData.ReadOnly = True
        Me.colUltimaData.Width = 110
        '
        'colProfessor
        '
        Me.colProfessor.AutoSizeMode = Gizmox.WebGUI.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colProfessor.HeaderText = "Professor"
        Me.colProfessor.Name = "colProfessor"
        Me.colProfessor.ReadOnly = True
        '
        'colEdit
        '
        Me.colEdit.HeaderText = " "
        Me.colEdit.Name = "colEdit"
        Me.colEdit.ReadOnly = True
        Me.colEdit.Width = 40
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnAdd.CustomTemplate = "BtAdicionar_Style"
        Me.btnAdd.Location = New System.Drawing.Point(793, 1)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(21, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "+"
        '
        'btnLogs
        '
        Me.btnLogs.BackColor = System.Drawing.Color.Transparent
        Me.btnLogs.CustomTemplate = "BtnHistorico"
        Me.btnLogs.Location = New System.Drawing.Point(13, 5)
        Me.btnLogs.Name = "btnLogs"
        Me.btnLogs.Size = New System.Drawing.Size(21, 23)
        Me.btnLogs.TabIndex = 1
        Me.btnLogs.Text = "R"
        Me.ToolTip1.SetToolTip(Me.btnLogs, "Consultar histórico de alterações")
        '
        'DL54_AcomodacoesAlunoMatricula
        '
        Me.Controls.Add(Me.btnLogs)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.dg)
        Me.Size = New System.Drawing.Size(825, 343)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dg As Gizmox.WebGUI.Forms.DataGridView
    Friend WithEvents colDisciplina As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPrimeiraData As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUltimaData As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProfessor As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEdit As Gizmox.WebGUI.Forms.DataGridViewImageColumn
    Friend WithEvents btnAdd As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnLogs As Gizmox.WebGUI.Forms.Button
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
End Class
