' A form that lists the attachments of one record, identified by a table name and an id. Populate
' stores this context, then LoadAttachData fetches the list from DL54_AnexosService and builds the
' grid. The grid is rebuilt from _anexos after each reload and each change of the availability
' checkbox. Uploads go through UploadAnexo, which receives LoadAttachData as a callback.
Imports InovarServices
Imports EnsinoBasico
Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarMais.Core.Web
Imports Gizmox.WebGUI.Forms
Imports Gizmox.WebGUI.Common.Resources
Imports Gizmox.WebGUI.Common
Imports Gizmox.WebGUI.Forms.Port
Imports Gizmox.WebGUI.Common.Interfaces
Imports DL54

Public Class DL54_Anexos
    Inherits InovarMais.Core.Web.FormBase
#Region "Load"
    Private _Module As GalmelioModule
    Private _user As String
    Private _ip As String
    Private _anexos As List(Of DL54.DL54_Anexos)
    Private _onSave As Action(Of Boolean, Object)
    ''' <summary> GammaBL.TemporarioAnexos </summary>
    Private _tableName As String
    Private _id As Integer

    ''' <summary>
    ''' Populate must run before the form is used, because every handler reads the fields set here.
    ''' </summary>
    Public Sub Populate(sender As GalmelioModule, tableName As String, id As Integer, onSave As Action(Of Boolean, Object), user As String, ip As String)
        _Module = sender
        _user = user
        _ip = ip
        _tableName = tableName
        _id = id
        _onSave = onSave
        LoadAttachData( _tableName, _id)
        UiExtensions.SetBtDeleteTemplate( colRemove, true)
        ' The checkbox is shown only to administrators. When it is hidden, PopulateGrid still
        ' filters by its Checked value.
        chkAvailable.Visible = SessionHelper.GetFromSession().User.E_Administrador()
    End Sub

    Private Sub LoadAttachData(tableName As String, id As Integer)
        _anexos = DL54_AnexosService.GetListAnexos(tableName, id)
        PopulateGrid()
    End Sub
#End Region

#Region "Grid"
    Private Sub PopulateGrid()
        ' The grid shows rows in the order of _anexos, so sorting must happen before the rows are
        ' rebuilt.
        UiExtensions.Sort( _anexos)
        UiExtensions.Clear( dgAnexos)

        For Each a In _anexos
            Dim rowIndex = dgAnexos.Rows.Add( a.Filename, a.date_created.To_ddmmyyyy & " " & a.date_created.ToShortTimeString)
            dgAnexos.Rows(rowIndex).Tag = a
            ' The checkbox switches between two disjoint views. When checked, only available
            ' attachments are shown. When unchecked, only unavailable ones are shown. No state
            ' shows both.
            If chkAvailable.Checked Then
                dgAnexos.Rows(rowIndex).Visible = a.Available
            Else
                dgAnexos.Rows(rowIndex).Visible = not  a.Available
            end if
        Next
    End Sub
#End Region

#Region "AddEdit"
    Private Sub ShowAddEdit()
        ' LoadAttachData is passed as the callback, so the upload form can trigger a full reload
        ' with the same table name and id.
        UploadAnexo.ShowForm(_Module, _tableName, _id, _user, _ip, AddressOf LoadAttachData)
    End Sub

    Private Sub btnAdicionarAnexo_Click(sender As Object, e As EventArgs) Handles btnAdicionarAnexo.Click
        ShowAddEdit()
    End Sub
#End Region

#Region "Remove"
    Private Sub PerformDeleteRow(rIndex As Integer)
        ' The Tag holds the attachment object set in PopulateGrid. It is removed from both _anexos
        ' and the grid so a later rebuild does not bring it back.
        dim a = CType( dgAnexos.Rows(rIndex).Tag, DL54.DL54_Anexos)
        if DL54_AnexosService.CanDelete(a, _user, _ip) Then
            _anexos.Remove( a)
            dgAnexos.Rows.RemoveAt(rIndex)
        end if
    End Sub
    Private Sub dgAnexos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgAnexos.CellClick
        ' RowIndex >= 0 excludes clicks on the header row.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = colRemove.Index Then PerformDeleteRow(e.RowIndex)
    End Sub
#End Region

#Region "chkAvaliable"
    Private Sub chkAvailable_CheckedChanged(sender As Object, e As EventArgs) Handles chkAvailable.CheckedChanged
        PopulateGrid()
    End Sub
#End Region

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        ' Cancelling closes the form and reports False with no data to the caller's callback, if
        ' one was given.
        Me.Close()
        If _onSave IsNot Nothing Then
            _onSave.Invoke( False, Nothing)
        End If
    End Sub
End Class
