' Replacement for MilaLia.Core, the maker's core library, which no registry serves: the members that
' LogsViewer calls. The workbook is written by ClosedXML.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports ClosedXML.Excel
Imports Gizmox.WebGUI.Forms
Imports MilaLia.Core.Shared

Namespace MilaLia.Core.Web

    Public Class UserControlBase
        Inherits UserControl

        ''' <summary>
        ''' On the web the file goes to the browser as a download; here it is saved under fileName in
        ''' the current directory, as a browser saves a download.
        ''' </summary>
        Protected Sub SendFile(bytes As Byte(), fileName As String, contentType As DownloadContentType)
            File.WriteAllBytes(fileName, bytes)
        End Sub
    End Class

End Namespace

Namespace MilaLia.Core.Shared

    Public Enum DownloadContentType
        TypeApplicationForceDownload
    End Enum

    Public Module Extensions

        ''' <summary>
        ''' True when the click is on a header rather than a data cell.
        ''' </summary>
        <Extension>
        Public Function SkipCellClick(dg As DataGridView, e As DataGridViewCellEventArgs) As Boolean
            Return e.RowIndex < 0 OrElse e.ColumnIndex < 0
        End Function

        ''' <summary>
        ''' A table with a column per grid column, named by its header text, and a row per grid row.
        ''' </summary>
        <Extension>
        Public Function ToDataTableByHeaderText(dg As DataGridView, onlyVisibleColumns As Boolean, tableName As String) As DataTable
            Dim table As New DataTable(tableName)
            Dim columns = dg.Columns.Cast(Of System.Windows.Forms.DataGridViewColumn)().Where(Function(c) c.Visible OrElse Not onlyVisibleColumns).ToList()
            For Each column In columns
                table.Columns.Add(column.HeaderText)
            Next
            For Each row As System.Windows.Forms.DataGridViewRow In dg.Rows
                table.Rows.Add(columns.Select(Function(c) row.Cells(c.Index).Value).ToArray())
            Next
            Return table
        End Function

        ''' <summary>
        ''' The bytes of a new .xlsx workbook with one sheet holding the table, header row first;
        ''' asTable makes that range an Excel table.
        ''' </summary>
        <Extension>
        Public Function ExportToNewXLSXByteArrayExcel(table As DataTable, asTable As Boolean) As Byte()
            Using workbook As New XLWorkbook(), stream As New MemoryStream()
                workbook.Worksheets.Add(If(String.IsNullOrEmpty(table.TableName), "Sheet1", table.TableName)).FirstCell().InsertTable(table, asTable)
                workbook.SaveAs(stream)
                Return stream.ToArray()
            End Using
        End Function

    End Module

End Namespace
