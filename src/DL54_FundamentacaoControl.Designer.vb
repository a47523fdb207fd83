<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL54_FundamentacaoControl
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFundamentacao = New Gizmox.WebGUI.Forms.Label
        Me.txtFundamentacao = New Gizmox.WebGUI.Forms.TextBox
        Me.pnlFundamentacao = New Gizmox.WebGUI.Forms.Panel
        Me.btnPropostasFundamentacao = New Gizmox.WebGUI.Forms.Button
        Me.lblEstrategias = New Gizmox.WebGUI.Forms.Label
        Me.txtEstrategias = New Gizmox.WebGUI.Forms.TextBox
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel
        Me.btnPropostasEstrategias = New Gizmox.WebGUI.Forms.Button
        Me.lblInsuficienciaMedidas = New Gizmox.WebGUI.Forms.Label
        Me.txtInsuficienciaMedidas = New Gizmox.WebGUI.Forms.TextBox
        Me.pnlInsuficienciaMedidas = New Gizmox.WebGUI.Forms.Panel
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip
        Me.pnlFundamentacao.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlInsuficienciaMedidas.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFundamentacao
        '
        Me.lblFundamentacao.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblFundamentacao.CustomTemplate = "TemporarioDGHeaderLeft"
        Me.lblFundamentacao.Location = New System.Drawing.Point(0, 3)
        Me.lblFundamentacao.Name = "lblFundamentacao"
        Me.lblFundamentacao.Padding = New Gizmox.WebGUI.Forms.Padding(10, 0, 0, 0)
        Me.lblFundamentacao.Size = New System.Drawing.Size(786, 21)
        Me.lblFundamentacao.TabIndex = 1
        Me.lblFundamentacao.Text = "Razões que levaram à necessidade de medidas de suporte à aprendizagem e à inclusã" & _
            "o"
        '
        'txtFundamentacao
        '
        Me.txtFundamentacao.AllowDrag = False
        Me.txtFundamentacao.Anchor = CType((((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.txtFundamentacao.CustomTemplate = "TemporarioTextBox"
        Me.txtFundamentacao.Location = New System.Drawing.Point(14, 26)
        Me.txtFundamentacao.Multiline = True
        Me.txtFundamentacao.Name = "txtFundamentacao"
        Me.txtFundamentacao.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.Vertical
        Me.txtFundamentacao.Size = New System.Drawing.Size(757, 64)
        Me.txtFundamentacao.TabIndex = 0
        '
        'pnlFundamentacao
        '
        Me.pnlFundamentacao.Controls.Add(Me.btnPropostasFundamentacao)
        Me.pnlFundamentacao.Controls.Add(Me.lblFundamentacao)
        Me.pnlFundamentacao.Controls.Add(Me.txtFundamentacao)
        Me.pnlFundamentacao.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlFundamentacao.Location = New System.Drawing.Point(0, 0)
        Me.pnlFundamentacao.Name = "pnlFundamentacao"
        Me.pnlFundamentacao.Size = New System.Drawing.Size(786, 93)
        Me.pnlFundamentacao.TabIndex = 0
        '
        'btnPropostasFundamentacao
        '
        Me.btnPropostasFundamentacao.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnPropostasFundamentacao.CustomTemplate = "BtSoTexto"
        Me.btnPropostasFundamentacao.Location = New System.Drawing.Point(677, 3)
        Me.btnPropostasFundamentacao.Name = "btnPropostasFundamentacao"
        Me.btnPropostasFundamentacao.Size = New System.Drawing.Size(75, 20)
        Me.btnPropostasFundamentacao.TabIndex = 2
        Me.btnPropostasFundamentacao.Text = "Ver textos"
        '
        'lblEstrategias
        '
        Me.lblEstrategias.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblEstrategias.CustomTemplate = "TemporarioDGHeaderLeft"
        Me.lblEstrategias.Location = New System.Drawing.Point(0, 3)
        Me.lblEstrategias.Name = "lblEstrategias"
        Me.lblEstrategias.Padding = New Gizmox.WebGUI.Forms.Padding(10, 0, 0, 0)
        Me.lblEstrategias.Size = New System.Drawing.Size(786, 21)
        Me.lblEstrategias.TabIndex = 1
        Me.lblEstrategias.Text = "Estratégias utilizadas para ultrapassar as dificuldades apresentadas"
        '
        'txtEstrategias
        '
        Me.txtEstrategias.AllowDrag = False
        Me.txtEstrategias.Anchor = CType((((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.txtEstrategias.CustomTemplate = "TemporarioTextBox"
        Me.txtEstrategias.Location = New System.Drawing.Point(14, 26)
        Me.txtEstrategias.Multiline = True
        Me.txtEstrategias.Name = "txtEstrategias"
        Me.txtEstrategias.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.Vertical
        Me.txtEstrategias.Size = New System.Drawing.Size(757, 59)
        Me.txtEstrategias.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnPropostasEstrategias)
        Me.Panel1.Controls.Add(Me.lblEstrategias)
        Me.Panel1.Controls.Add(Me.txtEstrategias)
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 93)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(786, 88)
        Me.Panel1.TabIndex = 0
        '
        'btnPropostasEstrategias
        '
        Me.btnPropostasEstrategias.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btnPropostasEstrategias.CustomTemplate = "BtSoTexto"
        Me.btnPropostasEstrategias.Location = New System.Drawing.Point(677, 3)
        Me.btnPropostasEstrategias.Name = "btnPropostasEstrategias"
        Me.btnPropostasEstrategias.Size = New System.Drawing.Size(75, 20)
        Me.btnPropostasEstrategias.TabIndex = 2
        Me.btnPropostasEstrategias.Text = "Ver textos"
        '
        'lblInsuficienciaMedidas
        '
        Me.lblInsuficienciaMedidas.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.lblInsuficienciaMedidas.CustomTemplate = "TemporarioDGHeaderLeft"
        Me.lblInsuficienciaMedidas.Location = New System.Drawing.Point(0, 3)
        Me.lblInsuficienciaMedidas.Name = "lblInsuficienciaMedidas"
        Me.lblInsuficienciaMedidas.Padding = New Gizmox.WebGUI.Forms.Padding(10, 0, 0, 0)
        Me.lblInsuficienciaMedidas.Size = New System.Drawing.Size(786, 21)
        Me.lblInsuficienciaMedidas.TabIndex = 1
        Me.lblInsuficienciaMedidas.Text = "Razões que determinaram a insuficiência das medidas universais e seletivas"
        '
        'txtInsuficienciaMedidas
        '
        Me.txtInsuficienciaMedidas.AllowDrag = False
        Me.txtInsuficienciaMedidas.Anchor = CType((((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.txtInsuficienciaMedidas.CustomTemplate = "TemporarioTextBox"
        Me.txtInsuficienciaMedidas.Location = New System.Drawing.Point(14, 26)
        Me.txtInsuficienciaMedidas.Multiline = True
        Me.txtInsuficienciaMedidas.Name = "txtInsuficienciaMedidas"
        Me.txtInsuficienciaMedidas.ScrollBars = Gizmox.WebGUI.Forms.ScrollBars.Vertical
        Me.txtInsuficienciaMedidas.Size = New System.Drawing.Size(757, 64)
        Me.txtInsuficienciaMedidas.TabIndex = 0
        '
        'pnlInsuficienciaMedidas
        '
        Me.pnlInsuficienciaMedidas.Controls.Add(Me.lblInsuficienciaMedidas)
        Me.pnlInsuficienciaMedidas.Controls.Add(Me.txtInsuficienciaMedidas)
        Me.pnlInsuficienciaMedidas.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlInsuficienciaMedidas.Location = New System.Drawing.Point(0, 181)
        Me.pnlInsuficienciaMedidas.Name = "pnlInsuficienciaMedidas"
        Me.pnlInsuficienciaMedidas.Size = New System.Drawing.Size(786, 93)
        Me.pnlInsuficienciaMedidas.TabIndex = 0
        '
        'DL54_FundamentacaoControl
        '
        Me.Controls.Add(Me.pnlInsuficienciaMedidas)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlFundamentacao)
        Me.Size = New System.Drawing.Size(786, 279)
        Me.pnlFundamentacao.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlInsuficienciaMedidas.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFundamentacao As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtFundamentacao As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents pnlFundamentacao As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblEstrategias As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtEstrategias As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblInsuficienciaMedidas As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtInsuficienciaMedidas As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents pnlInsuficienciaMedidas As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btnPropostasFundamentacao As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnPropostasEstrategias As Gizmox.WebGUI.Forms.Button
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip

End Class
