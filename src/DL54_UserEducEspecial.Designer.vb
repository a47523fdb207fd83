Imports Gizmox.WebGUI.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_UserEducEspecial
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
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.cbmUserEducEspecial = New Gizmox.WebGUI.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.CustomTemplate = "LegendasCorPreto"
        Me.Label1.Location = New System.Drawing.Point(10, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nome"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbmUserEducEspecial
        '
        Me.cbmUserEducEspecial.AllowDrag = False
        Me.cbmUserEducEspecial.CustomTemplate = "TemporarioCombobox"
        Me.cbmUserEducEspecial.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cbmUserEducEspecial.FormattingEnabled = True
        Me.cbmUserEducEspecial.Location = New System.Drawing.Point(52, 4)
        Me.cbmUserEducEspecial.Name = "cbmUserEducEspecial"
        Me.cbmUserEducEspecial.Size = New System.Drawing.Size(249, 21)
        Me.cbmUserEducEspecial.TabIndex = 1
        '
        'DL54_UserEducEspecial
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.cbmUserEducEspecial)
        Me.Controls.Add(Me.Label1)
        Me.Size = New System.Drawing.Size(332, 31)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents cbmUserEducEspecial As ComboBox
End Class
