' A grid control for the EMAEI team of one school year, showing either coordinators or permanent
' members as set by a flag. Populate sets the group title and keeps the list it is given, then
' fills the grid with the latest start date first. Add and edit go through DL54_JEquipaEMAEI,
' which receives the same list and reports back through OnAddEdit. Delete asks for confirmation,
' then removes the member through the service, from the list and from the grid.
Imports Gizmox.WebGUI.Forms
Imports EnsinoBasico
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web

Public Class DL54_ControlEquipaEMAEI
    Inherits UserControlBase

    Private _elementos As New List(Of DL54_EquipaEMAEI)
    Private _ip As String
    Private _user As String
    Private _isCoordenadores As Boolean
    Private _minDate As Date
    Private _maxDate As Date
    Private _anoLetivo As Integer

    Public Sub Populate(equipa As List(Of DL54_EquipaEMAEI), isCoordenadores As Boolean, anoLetivo As Integer, minDate As Date, maxDate As Date, user As String, ip As String)
        _minDate = minDate
        _maxDate = maxDate
        _anoLetivo = anoLetivo
        _user = user
        _ip = ip


        UiExtensions.SetBtDeleteTemplate( colDelete, True)

        ' The second part is the last two digits of the following year, so a value of 1999 gives
        ' "1999/00".
        dim sAnoLectivo = string.Format("{0}/{1}", anoLetivo, CStr(anoLetivo + 1).Substring(2))
        If isCoordenadores Then
            grpEMAEI.Text = "Coordenador da EMAEI, em {0}".FormatWith( sAnoLectivo)
        else
            grpEMAEI.Text = "Elementos permanentes da EMAEI, em {0}".FormatWith( sAnoLectivo)
        End If

        _isCoordenadores = isCoordenadores
        ' The caller's list object itself is kept, not a copy, so members added in OnAddEdit also
        ' appear in the caller's list.
        _elementos = equipa
        FillGrid()
    End Sub

    Private Sub FillGrid()
        UiExtensions.Clear( dg)
        For Each elemento In _elementos.OrderByDescending(function(x) x.Inicio)
            Dim rIndex = dg.Rows.Add(elemento.Nome, elemento.Inicio.To_ddmmyyyy_ZeroPadded, elemento.Termo.To_ddmmyyyy_ZeroPadded)
            ' Members whose period contains today's date are shown in green; the others get a
            ' tooltip saying they are currently inactive.
            if UiExtensions.IsBetween( Now.Date, elemento.Inicio.Date, elemento.Termo.Date) then
                dg.Rows( rIndex).DefaultCellStyle.ForeColor = Color.Green
            Else
                UiExtensions.ToolTipText(  dg.Rows( rIndex), "Utilizador inativo atualmente")
            end if
            dg.Rows( rIndex).Tag = elemento
        Next
    End Sub

    Private Sub ShowAddEdit(elemento As DL54_EquipaEMAEI)
        Dim jAddEdit As New DL54_JEquipaEMAEI
        ' The dialog gets the same list and date limits this control holds, and OnAddEdit is
        ' called with the member it produces.
        jAddEdit.Populate(_elementos, elemento, _isCoordenadores, _anoLetivo, _minDate, _maxDate, _user, _ip, AddressOf OnAddEdit)
        jAddEdit.ShowDialog()
    End Sub

    Private Sub OnAddEdit(elemento As DL54_EquipaEMAEI)
        ' Matching is by Id, so an edited member already in the list is not added again. The
        ' refill shows the edited object's current values.
        If Not _elementos.Any(function(x) x.Id = elemento.Id) Then
            _elementos.Add( elemento)
        End If
        FillGrid()
    End Sub

    Private Sub DeleteRegisto(rIndex As Integer)
        Dim elemento = CType( dg.Rows( rIndex).Tag, DL54_EquipaEMAEI)
        ' Rows without a member in Tag are ignored.
        If elemento IsNot Nothing Then
            DL54_EquipaEMAEIService.DeleteEquipaEMAEI( elemento.Id, elemento.Nome, elemento.IsCoordenador, _anoLetivo, _user, _ip)
            _elementos.Remove( elemento)
            dg.Rows.RemoveAt(rIndex)
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ShowAddEdit( Nothing)
    End Sub

    Private Sub dg_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellDoubleClick
        if Not UiExtensions.SkipCellClick( dg, e) Then
            ShowAddEdit( CType( dg.Rows( e.RowIndex).Tag, DL54_EquipaEMAEI))
        End If
    End Sub

    Private Sub dg_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg.CellClick
        if UiExtensions.SkipCellClick( dg, e) Then Return
        If e.ColumnIndex = colDelete.Index Then
            ' DeleteRegisto runs only if the user confirms. The lambda captures e, so it deletes
            ' the row that was clicked.
            MyMsg.YN( "Deseja remover o registo?",
                Sub()
                    DeleteRegisto( e.RowIndex)
                End Sub )
        End If
    End Sub
End Class
