' Lists a student's measures grouped by category with each measure's validation date, and lets the
' user edit one date or apply one date to every row. Only rows whose date changed are saved.
' Populate must run first: it stores the user, IP, measures and save callback, and tags each grid
' row with its measure object. The save handler reads those tags back. A dirty-tracking helper
' gates saving, so Save does nothing until a date edit sets edit mode. CloseAndDispose runs the
' callback only after a successful save.
Imports EnsinoBasico
Imports Gizmox.WebGUI.Common
Imports Gizmox.WebGUI.Forms
Imports InovarServices
Imports LorroTix
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web

Public Class DL54_JMedidasDataValidacao

    ''' <summary>
    ''' Its IsInEditMode flag is set by both date pickers and checked by the save handler.
    ''' </summary>
    Private dirtyWarning As New WarningOnDirty

    Private _medidas As List(Of DL54_ProcessoMedidas)
    Private _onSave As Action

    Private _user As String, _ip As String

    Public Sub Populate(numeroNomeAluno As String, medidas As List(Of DL54_ProcessoMedidas), user As String, ip As String, onSave As Action)

        Me.Text = "Datas de validação das medidas pela EMAEI - " & numeroNomeAluno

        ' An empty list shows a warning whose callback closes the form, but execution continues
        ' with an empty grid. Only Nothing exits, because GroupBy below would fail on it.
        If medidas Is Nothing OrElse Not medidas.Any Then
            MyMsg.W("Não há medidas validadas pela EMAEI, pelo que não é possível ajustar a respetiva data de validação.",
                    Sub()
                        CloseAndDispose(False)
                    End Sub)
            If medidas Is Nothing Then Exit Sub
        End If

        _user = user
        _ip = ip
        _medidas = medidas
        _onSave = onSave

        For Each grupo In medidas.GroupBy(Function(m) m.IdCategoria)
            Dim categoriaName As String = DL54_Medida_Categoria.FromID(grupo.Key).Descricao

            For Each medida In grupo
                ' The date column holds formatted text, or an empty string when the measure has no
                ' date.
                Dim rowIdx = dg.Rows.Add(categoriaName, medida.Descricao, If(medida.DataValidacao.HasValue, medida.DataValidacao.To_ddmmyyyy_ZeroPadded(""), ""))
                ' The tag is the only link back from a row to its measure; the save handler casts
                ' it back.
                dg.Rows(rowIdx).Tag = medida
            Next
        Next

        dirtyWarning.SetWarningsToEnableTo(True)
        dirtyWarning.SetOriginalWarningControlTemplate()
    End Sub

    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick
        If dg.SkipCellClick(e) Then Exit Sub


        If e.ColumnIndex = colData.Index Then
            Dim cell As DataGridViewCell = dg.Item(e.ColumnIndex, e.RowIndex)

            Dim val = If(cell.Value IsNot Nothing AndAlso Not String.IsNullOrEmpty(cell.Value.ToString), cell.Value.ToString, "")

            MyMsg.[Date](False,
                         val,
                         Sub(x As String)
                             dirtyWarning.IsInEditMode = True
                             ' An empty choice stores Nothing, so the cell is cleared rather than
                             ' holding an empty string.
                             cell.Value = If(String.IsNullOrEmpty(x), Nothing, x)
                         End Sub)

        End If
    End Sub

    Private Sub DL54_JMedidasDataValidacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If DesignMode Then Exit Sub

        dirtyWarning.SetWarningCostumeTemplate("AlertGravarGrande")
        dirtyWarning.SetWarningControl(btnSave, True)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not dirtyWarning.IsInEditMode Then Exit Sub

        '
        ' Obter dados das linhas alteradas
        '
        Dim medidasAlteradas As New List(Of DL54_ProcessoMedidas)
        For Each row As DataGridViewRow In dg.Rows
            Dim medida = DirectCast(row.Tag, DL54_ProcessoMedidas)
            Dim dataVal = InovarServices.GLOBAL_.UtilService.CDateMinhaNullable(CStr(row.Cells(colData.Index).Value))
            ' Comparing with GetValueOrDefault treats a missing date and the default date as
            ' equal. For example, a measure without a date whose cell stays empty is not counted
            ' as changed.
            If medida.DataValidacao.GetValueOrDefault <> dataVal.GetValueOrDefault Then
                ' The measure object is updated in place, so the caller's list also sees the new
                ' date.
                medida.DataValidacao = dataVal
                medidasAlteradas.Add(medida)
            End If
        Next

        '
        ' Gravar medidasAlteradas
        '
        If medidasAlteradas.Any Then
            DL54_Service.SaveDataValidacaoMedidas(medidasAlteradas, _user, _ip)
            MyMsg.W("Dados gravados com sucesso",
                    Sub()
                        CloseAndDispose(True)
                    End Sub)
        Else
            ' Nothing changed, so the form closes without running the save callback.
            CloseAndDispose(False)
        End If

    End Sub

    Private Sub CloseAndDispose(invokeSaveAction As Boolean)
        Me.Close()
        Me.Dispose()
        ' The callback runs after the form is closed and disposed, so it must not use this form's
        ' controls.
        If invokeSaveAction AndAlso _onSave IsNot Nothing Then
            _onSave.Invoke()
        End If
    End Sub

    Private Sub btnAplicarTodos_Click(sender As Object, e As EventArgs) Handles btnAplicarTodos.Click
        MyMsg.Date(False,
                   Sub(x As String)
                       dirtyWarning.IsInEditMode = True
                       For Each row As DataGridViewRow In dg.Rows
                           ' One chosen date overwrites every row; an empty choice clears them
                           ' all.
                           row.Cells(colData.Index).Value = If(String.IsNullOrEmpty(x), Nothing, x)
                       Next
                   End Sub)
    End Sub

End Class
