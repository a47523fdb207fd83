' Lists one student's teacher-entered texts of the chosen kind, either justification or difficulty
' strategies, one grid row per subject with non-blank text, and returns the ticked texts through a
' callback. Populate must run first: it stores the callback and fills the grid. If no proposal has
' text of that kind, it closes with a warning instead. The select button gathers ticked texts,
' invokes the callback, then closes.
Imports Gizmox.WebGUI.Forms

Public Class DL54_JPropostasFundamentacao

    Enum Tipo
        Fundamentacao
        Estrategias
    End Enum

    ''' <summary>
    ''' Set by Populate; while Nothing, clicking the select button does nothing, not even close the
    ''' form.
    ''' </summary>
    Dim _onSelected As Action(Of List(Of String))

    Public Sub Populate(anoLetivo As Integer, idAluno As Integer, tipo As Tipo, isReadOnly As Boolean, onSelected As Action(Of List(Of String)))
        Me._onSelected = onSelected

        Dim propostas As List(Of DL54_FundamentacaoAlunoDisciplina) = DL54_FundamentacaoProfessorService.GetByAluno(anoLetivo:=anoLetivo,
                                                                                                                 idAluno:=idAluno)
        Dim existemPropostas As Boolean = False
        If tipo = Tipo.Fundamentacao Then
            existemPropostas = propostas.Any(Function(x) Not String.IsNullOrWhiteSpace(x.Fundamentacao))
        Else
            existemPropostas = propostas.Any(Function(x) Not String.IsNullOrWhiteSpace(x.EstrategiasDificuldades))
        End If

        If existemPropostas = False Then
            Me.Close()
            Me.Dispose()
            EnsinoBasico.MyMsg.W("Não existem propostas.")
            Exit Sub
        End If

        ' In read-only mode the tick column and button panel are hidden, so nothing can be
        ' returned.
        colSelect.Visible = Not isReadOnly
        pnlBottom.Visible = Not isReadOnly

        For Each a In propostas
            Dim txt As String = Nothing
            If tipo = Tipo.Fundamentacao Then
                txt = a.Fundamentacao
            Else
                txt = a.EstrategiasDificuldades
            End If
            If String.IsNullOrWhiteSpace(txt) = False Then
                ' Cell order matches the grid columns (unticked box, subject name, text), which
                ' btnSelecionar_Click reads by column index.
                Me.dg.Rows.Add(New Object() {False, a.DadosAlunoDisciplina.NomeDisciplina, txt})
            End If
        Next
        dg.RowsDefaultCellStyle.WrapMode = Gizmox.WebGUI.Forms.DataGridViewTriState.True
        dg.AutoResizeRows()
    End Sub

    Private Sub btnSelecionar_Click(sender As Object, e As EventArgs) Handles btnSelecionar.Click
        If _onSelected IsNot Nothing Then

            Dim selectedItems As New List(Of String)
            For Each row As DataGridViewRow In dg.Rows
                If row.Cells(colSelect.Index).Value Then
                    selectedItems.Add(row.Cells(colTexto.Index).Value)
                End If
            Next

            ' With no ticked row the callback is skipped, but the form still closes.
            If selectedItems.Any Then
                _onSelected.Invoke(selectedItems)
            End If

            Me.Close()
            Me.Dispose()

        End If
    End Sub
End Class
