<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_AlunoQuestionariosControl
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Web Form Designer
    ' It can be modified using the Web Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlQuestionario = New Gizmox.WebGUI.Forms.Panel()
        Me.pnlAdd = New Gizmox.WebGUI.Forms.Panel()
        Me.btnAdd = New Gizmox.WebGUI.Forms.Button()
        Me.pnlInfo = New Gizmox.WebGUI.Forms.Panel()
        Me.lblInfo = New Gizmox.WebGUI.Forms.Label()
        Me.pnlAdd.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlQuestionario
        '
        Me.pnlQuestionario.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlQuestionario.Location = New System.Drawing.Point(0, 98)
        Me.pnlQuestionario.Margin = New Gizmox.WebGUI.Forms.Padding(4)
        Me.pnlQuestionario.Name = "pnlQuestionario"
        Me.pnlQuestionario.Size = New System.Drawing.Size(583, 293)
        Me.pnlQuestionario.TabIndex = 0
        '
        'pnlAdd
        '
        Me.pnlAdd.Controls.Add(Me.btnAdd)
        Me.pnlAdd.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlAdd.Location = New System.Drawing.Point(0, 0)
        Me.pnlAdd.Name = "pnlAdd"
        Me.pnlAdd.Size = New System.Drawing.Size(583, 36)
        Me.pnlAdd.TabIndex = 1
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnAdd.CustomTemplate = "BtSoTexto"
        Me.btnAdd.Location = New System.Drawing.Point(465, 4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(106, 23)
        Me.btnAdd.TabIndex = 0
        Me.btnAdd.Text = "Associar"
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.lblInfo)
        Me.pnlInfo.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlInfo.Location = New System.Drawing.Point(0, 36)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(583, 62)
        Me.pnlInfo.TabIndex = 2
        '
        'lblInfo
        '
        Me.lblInfo.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(583, 62)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "As medidas aplicadas não contemplam este item"
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DL54_AlunoQuestionariosControl
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlQuestionario)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlAdd)
        Me.Size = New System.Drawing.Size(583, 391)
        Me.pnlAdd.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlQuestionario As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlAdd As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnAdd As Gizmox.WebGUI.Forms.Button
    Friend WithEvents pnlInfo As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblInfo As Gizmox.WebGUI.Forms.Label
End Class
