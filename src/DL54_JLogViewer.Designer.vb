<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JLogViewer
    Inherits InovarMais.Core.Web.FormBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Designer do Windows Form.  
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctr = New DL54.UI.DL54_LogViewer()
        Me.SuspendLayout()
        '
        'ctr
        '
        Me.ctr.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Controls.Add(Me.ctr)
        '
        'DL54_JLogViewer
        '
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.Sizable
        Me.Size = New System.Drawing.Size(700, 400)
        Me.Text = "Registo de alterações"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctr As DL54.UI.DL54_LogViewer
End Class
