<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JAcomodacoesSeccoesAddEdit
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
    'You can modify it using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtDescricao = New Gizmox.WebGUI.Forms.TextBox()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.SuspendLayout()
        '
        'txtDescricao
        '
        Me.txtDescricao.AllowDrag = false
        Me.txtDescricao.Location = New System.Drawing.Point(10, 10)
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(423, 78)
        Me.txtDescricao.TabIndex = 0
        Me.txtDescricao.Multiline = true
        Me.txtDescricao.CustomTemplate = "TemporarioTextBox"
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right),Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnSave.CustomTemplate = "BtGravarGrandeInativo"
        Me.btnSave.Location = New System.Drawing.Point(358, 100)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 4
        Me.btnSave.Text = "Gravar"
        '
        'DL54_JAcomodacoesSeccoesAddEdit
        '
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtDescricao)
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedSingle
        Me.Size = New System.Drawing.Size(445, 133)
        Me.Text = "Editar secção"
        Me.CustomTemplate = "PopUpMove"
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents txtDescricao As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
End Class
