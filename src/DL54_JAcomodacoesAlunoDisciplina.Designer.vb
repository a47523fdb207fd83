<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JAcomodacoesAlunoDisciplina
    Inherits InovarMais.Core.Web.FormBase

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
        Me.menuAcomodacoes = New DL54.UI.DL54_AcomodacoesAlunoDisciplina()
        Me.SuspendLayout()
        '
        'menuAcomodacoes
        '
        Me.menuAcomodacoes.AutoValidate = Gizmox.WebGUI.Forms.AutoValidate.EnablePreventFocusChange
        Me.menuAcomodacoes.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.menuAcomodacoes.Location = New System.Drawing.Point(0, 0)
        Me.menuAcomodacoes.Name = "menuAcomodacoes"
        Me.menuAcomodacoes.Size = New System.Drawing.Size(728, 519)
        Me.menuAcomodacoes.TabIndex = 0
        '
        'DL54_JAcomodacoesAlunoDisciplina
        '
        Me.Controls.Add(Me.menuAcomodacoes)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.Sizable
        Me.Size = New System.Drawing.Size(900, 500)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents menuAcomodacoes As DL54_AcomodacoesAlunoDisciplina
End Class
