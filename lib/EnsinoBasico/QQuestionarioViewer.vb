Imports Gizmox.WebGUI.Forms
Imports InovarDal.IdentOrmModel
Imports InovarDal.QuestionariosCommonObjects
Imports SWF = System.Windows.Forms

Namespace EnsinoBasico

    ''' <summary>
    ''' Shows a questionnaire as a scrolling form: each section's title, then each question with a
    ''' text box (<see cref="TextBoxWithPopup"/>) holding its answer; sections the caller adds come
    ''' after. It gives back the questions with the answers typed in.
    ''' </summary>
    Public Class QQuestionarioViewer
        Inherits Panel

        ''' <summary>The questions shown and the boxes of their answers.</summary>
        Private ReadOnly _respostas As New List(Of Tuple(Of QPergunta, TextBoxWithPopup))
        ''' <summary>The controls the viewer made (the caller's own are removed, not disposed).</summary>
        Private ReadOnly _proprios As New List(Of SWF.Control)
        Private ReadOnly _perguntas As New List(Of Label)

        Public Sub New()
            AutoScroll = True
            Padding = New SWF.Padding(8, 0, 16, 8)
        End Sub

        ''' <summary>Text boxes get a button that opens a larger editor.</summary>
        Public Property ShowExpandOnTextBoxes As Boolean

        ''' <summary>Shows the questionnaire with the answers of respostas (none when Nothing); read-only, the answers cannot be changed.</summary>
        Public Sub PopulateForm(questionario As QQuestionario, respostas As DL54_QuestionarioRespostas, isReadOnly As Boolean)
            Controls.Clear()
            For Each c In _proprios
                c.Dispose()
            Next
            _proprios.Clear()
            _respostas.Clear()
            _perguntas.Clear()

            For Each s In questionario.Seccoes
                Adicionar(Titulo(s.Nome))
                For Each p In s.Perguntas
                    Dim lbl As New Label With {.Text = p.Texto, .AutoSize = False, .Height = 36, .Dock = SWF.DockStyle.Top,
                                               .TextAlign = System.Drawing.ContentAlignment.BottomLeft}
                    lbl.Font = New System.Drawing.Font(lbl.Font, System.Drawing.FontStyle.Bold)
                    _perguntas.Add(lbl)
                    Adicionar(lbl)
                    Dim resposta = If(respostas Is Nothing, Nothing, respostas.Respostas.FirstOrDefault(Function(x) x.IdPergunta = p.Id))
                    Dim txt As New TextBoxWithPopup With {.Titulo = p.Texto, .Height = 64, .Dock = SWF.DockStyle.Top}
                    txt.Caixa.Text = If(resposta Is Nothing, If(p.Resposta, ""), resposta.Texto)
                    txt.Caixa.ReadOnly = isReadOnly
                    _respostas.Add(Tuple.Create(p, txt))
                    Adicionar(txt)
                Next
            Next
        End Sub

        ''' <summary>Adds a section with the caller's controls, after the ones shown.</summary>
        Public Sub AddCustomSeccao(nome As String, controlos As IEnumerable(Of Control))
            Adicionar(Titulo(nome))
            For Each c As SWF.Control In controlos
                c.Dock = SWF.DockStyle.Top
                Controls.Add(c)
                Controls.SetChildIndex(c, 0)
            Next
        End Sub

        ''' <summary>The questions with the answers typed in.</summary>
        Public Function GetPerguntas2() As List(Of QPergunta)
            Return _respostas.Select(Function(x) New QPergunta With {.Id = x.Item1.Id, .Texto = x.Item1.Texto, .Resposta = x.Item2.Caixa.Text}).ToList
        End Function

        ''' <summary>Shows the questions in regular type (the sections' titles stay bold).</summary>
        Public Sub RemoveBoldFromLabels()
            For Each l In _perguntas
                l.Font = New System.Drawing.Font(l.Font, System.Drawing.FontStyle.Regular)
            Next
        End Sub

        Private Function Titulo(texto As String) As Label
            Dim lbl As New Label With {.Text = texto, .AutoSize = False, .Height = 34, .Dock = SWF.DockStyle.Top,
                                       .TextAlign = System.Drawing.ContentAlignment.BottomLeft,
                                       .ForeColor = System.Drawing.Color.FromArgb(40, 81, 122)}
            lbl.Font = New System.Drawing.Font(lbl.Font.FontFamily, 10, System.Drawing.FontStyle.Bold)
            Return lbl
        End Function

        ''' <summary>Adds one of the viewer's own controls below the ones shown (docked controls stack from the last in the collection).</summary>
        Private Sub Adicionar(c As SWF.Control)
            _proprios.Add(c)
            Controls.Add(c)
            Controls.SetChildIndex(c, 0)
        End Sub

    End Class

End Namespace
