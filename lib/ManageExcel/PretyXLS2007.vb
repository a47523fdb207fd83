Imports System.Data
Imports System.IO
Imports ClosedXML.Excel

Namespace ManageExcel

    ''' <summary>An Excel workbook (xlsx) built from tables, one sheet each, written with ClosedXML.</summary>
    Public Class PretyXLS2007

        Private ReadOnly _livro As New XLWorkbook()

        ''' <summary>
        ''' Adds a sheet with the table: a bold, shaded header row alturaCabecalho points high, the
        ''' rows in tamanhoLetra-point type, columns fitted to their contents (no caller asks for comFiltros).
        ''' </summary>
        Public Sub AddShet(dt As DataTable, alturaCabecalho As Integer, tamanhoLetra As Integer, nomeFolha As String, comFiltros As Boolean)
            Dim folha = _livro.Worksheets.Add(nomeFolha)
            For c = 0 To dt.Columns.Count - 1
                folha.Cell(1, c + 1).Value = dt.Columns(c).ColumnName
                For r = 0 To dt.Rows.Count - 1
                    Dim v = dt.Rows(r)(c)
                    folha.Cell(r + 2, c + 1).SetValue(If(v Is Nothing OrElse TypeOf v Is DBNull, "", v.ToString))
                Next
            Next
            Dim usado = folha.Range(1, 1, Math.Max(1, dt.Rows.Count + 1), Math.Max(1, dt.Columns.Count))
            usado.Style.Font.FontSize = tamanhoLetra
            usado.Style.Alignment.WrapText = True
            usado.Style.Alignment.Vertical = XLAlignmentVerticalValues.Top
            With folha.Range(1, 1, 1, Math.Max(1, dt.Columns.Count)).Style
                .Font.Bold = True
                .Fill.BackgroundColor = XLColor.FromHtml("#e1ebf1")
            End With
            folha.Row(1).Height = alturaCabecalho
            folha.Columns().AdjustToContents(10.0, 60.0)
        End Sub

        ''' <summary>
        ''' Adds a sheet per table (see AddShet), named after the table (cut to Excel's 31
        ''' characters, without the characters a sheet name cannot have, and numbered when repeated);
        ''' an empty "Folha1" when there is no table, since a workbook needs a sheet.
        ''' </summary>
        Public Sub AddSheets(dts As IEnumerable(Of DataTable), alturaCabecalho As Integer, tamanhoLetra As Integer)
            For Each dt In dts
                Dim nome = New String(If(dt.TableName, "").Where(Function(c) Not ":\/?*[]".Contains(c)).ToArray).Trim
                If nome = "" Then nome = "Folha" & (_livro.Worksheets.Count + 1)
                nome = Left(nome, 31)
                Dim n = 1
                Dim unico = nome
                While _livro.Worksheets.Contains(unico)
                    n += 1
                    unico = Left(nome, 31 - 1 - n.ToString.Length) & " " & n
                End While
                AddShet(dt, alturaCabecalho, tamanhoLetra, unico, False)
            Next
            If _livro.Worksheets.Count = 0 Then AddShet(New DataTable, alturaCabecalho, tamanhoLetra, "Folha1", False)
        End Sub

        ''' <summary>The workbook as the bytes of an .xlsx file.</summary>
        Public Function AsByteArray() As Byte()
            Using ms As New MemoryStream()
                _livro.SaveAs(ms)
                Return ms.ToArray()
            End Using
        End Function

    End Class

End Namespace
