<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_JAddEstagio
    Inherits InovarMais.Core.Web.FormBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnSave = New Gizmox.WebGUI.Forms.Button()
        Me.Label1 = New Gizmox.WebGUI.Forms.Label()
        Me.txtLocal = New Gizmox.WebGUI.Forms.TextBox()
        Me.txtCalendarizacao = New Gizmox.WebGUI.Forms.TextBox()
        Me.Label2 = New Gizmox.WebGUI.Forms.Label()
        Me.txtAtividades = New Gizmox.WebGUI.Forms.TextBox()
        Me.Label3 = New Gizmox.WebGUI.Forms.Label()
        Me.Label4 = New Gizmox.WebGUI.Forms.Label()
        Me.txtCompetencias = New Gizmox.WebGUI.Forms.TextBox()
        Me.Label5 = New Gizmox.WebGUI.Forms.Label()
        Me.txtResponsavel = New Gizmox.WebGUI.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Bottom Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnSave.CustomTemplate = "BtGravarGrandeInativo"
        Me.btnSave.Location = New System.Drawing.Point(454, 351)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 25)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Gravar"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "TemporarioLegendasLeft"
        Me.Label1.Location = New System.Drawing.Point(8, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Local"
        '
        'txtLocal
        '
        Me.txtLocal.AllowDrag = False
        Me.txtLocal.CustomTemplate = "TemporarioTextBox"
        Me.txtLocal.Location = New System.Drawing.Point(8, 19)
        Me.txtLocal.Name = "txtLocal"
        Me.txtLocal.Size = New System.Drawing.Size(517, 20)
        Me.txtLocal.TabIndex = 7
        '
        'txtCalendarizacao
        '
        Me.txtCalendarizacao.AllowDrag = False
        Me.txtCalendarizacao.CustomTemplate = "TemporarioTextBox"
        Me.txtCalendarizacao.Location = New System.Drawing.Point(8, 64)
        Me.txtCalendarizacao.Name = "txtCalendarizacao"
        Me.txtCalendarizacao.Size = New System.Drawing.Size(517, 20)
        Me.txtCalendarizacao.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.CustomTemplate = "TemporarioLegendasLeft"
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Calendarização"
        '
        'txtAtividades
        '
        Me.txtAtividades.AllowDrag = False
        Me.txtAtividades.CustomTemplate = "TemporarioTextBox"
        Me.txtAtividades.Location = New System.Drawing.Point(8, 155)
        Me.txtAtividades.Multiline = True
        Me.txtAtividades.Name = "txtAtividades"
        Me.txtAtividades.Size = New System.Drawing.Size(517, 81)
        Me.txtAtividades.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.CustomTemplate = "TemporarioLegendasLeft"
        Me.Label3.Location = New System.Drawing.Point(8, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Atividades"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.CustomTemplate = "TemporarioLegendasLeft"
        Me.Label4.Location = New System.Drawing.Point(8, 246)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Competências a adquirir"
        '
        'txtCompetencias
        '
        Me.txtCompetencias.AllowDrag = False
        Me.txtCompetencias.CustomTemplate = "TemporarioTextBox"
        Me.txtCompetencias.Location = New System.Drawing.Point(8, 262)
        Me.txtCompetencias.Multiline = True
        Me.txtCompetencias.Name = "txtCompetencias"
        Me.txtCompetencias.Size = New System.Drawing.Size(517, 81)
        Me.txtCompetencias.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.CustomTemplate = "TemporarioLegendasLeft"
        Me.Label5.Location = New System.Drawing.Point(8, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Responsável pelo acompanhamento"
        '
        'txtResponsavel
        '
        Me.txtResponsavel.AllowDrag = False
        Me.txtResponsavel.CustomTemplate = "TemporarioTextBox"
        Me.txtResponsavel.Location = New System.Drawing.Point(8, 110)
        Me.txtResponsavel.Name = "txtResponsavel"
        Me.txtResponsavel.Size = New System.Drawing.Size(517, 20)
        Me.txtResponsavel.TabIndex = 8
        '
        'DL54_JAddEstagio
        '
        Me.Controls.Add(Me.txtResponsavel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtCompetencias)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAtividades)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCalendarizacao)
        Me.Controls.Add(Me.txtLocal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSave)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.Sizable
        Me.Size = New System.Drawing.Size(536, 385)
        Me.Text = "Experiência em contexto laboral/estágio"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As Gizmox.WebGUI.Forms.Button
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtLocal As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents txtCalendarizacao As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label2 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtAtividades As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label3 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Label4 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtCompetencias As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label5 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtResponsavel As Gizmox.WebGUI.Forms.TextBox
End Class
