' Shows DL54_Log entries in a grid, newest first, and downloads the grid's contents as an Excel
' file. Populate clears the grid, sets whether the Tipo and Grupo columns are visible, then adds
' one row per log. ExportToExcel reads the rows the grid holds when it is called, so it reflects
' the last Populate.
Imports EnsinoBasico.UiExtensions

Imports InovarMais.Core
Imports InovarMais.Core.Extensions
Imports InovarServices

Imports Gizmox.WebGUI.Forms

Public Class DL54_LogViewer

    Friend Sub Populate(logs As IEnumerable(Of DL54_Log), Optional showColumnTipo As Boolean = False, Optional showColumnGrupo As Boolean = False)
        ' Clearing comes before the null and empty checks, so Nothing or an empty list leaves an
        ' empty grid with the columns still toggled.
        Clear()
        coltipo.Visible = showColumnTipo
        colGrupo.Visible = showColumnGrupo
        If logs Is Nothing Then Return
        If Not logs.Any Then Return
        For Each log In logs.OrderByDescending(Function(x) x.Data)
            ' Cell order must match the grid's column order.
            dg.Rows.Add(log.Grupo, log.Tipo, log.Descricao, log.User, log.Data.To_ddmmyyyyhhmmss)
        Next
        ' Wrapping is set before AutoResizeRows so rows grow tall enough for long descriptions.
        dg.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dg.AutoResizeRows()
    End Sub

    Friend Sub Clear()
        dg.Clear()
    End Sub


#Region "Excel"

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        ExportToExcel()
    End Sub

    Private _NomeFicheiroExcel As String = ""
    Public Property NomeFicheiroExcel As String
        Get
            Return _NomeFicheiroExcel
        End Get
        Set(value As String)
            _NomeFicheiroExcel = value
        End Set
    End Property

    Public Sub ExportToExcel()
        Dim dt = dg.ToDataTableByHeaderText(False, Nothing)
        Dim xls As New ManageExcel.PretyXLS2007
        xls.AddShet(dt, 22, 9, "Folha1", False)

        ' Dots are removed from NomeFicheiroExcel, so "A.B" becomes "AB".
        Dim fileName = String.Format("DL54_{0}_HistóricoAlterações_{1}", Now.ToString("yyyyMMdd_HH_mm_ss"), NomeFicheiroExcel.Replace(".", ""))
        SendFile(xls.AsByteArray(), fileName.ReplaceInvalidFileNameChars("") + ".xls", InovarMais.Core.[Shared].DownloadContentType.Excel)
    End Sub

#End Region

    Public Property IsExcelButtonVisible As Boolean
        Get
            Return pnlExcel.Visible
        End Get
        Set(value As Boolean)
            pnlExcel.Visible = value
        End Set
    End Property

    Public Property ColumnGrupoHeaderText As String
        Get
            Return colGrupo.HeaderText
        End Get
        Set(value As String)
            colGrupo.HeaderText = value
        End Set
    End Property

End Class
