' Stand-in for the host's Excel export (TORTERIO.BLL.Report.Excel and ExcelReportConfig): writes each
' table of a DataSet to the sheet of the same name of a workbook (from the template when one is
' given) with EPPlus, and saves it under OutPutPath, a new file in the temp folder. Pictures stored
' as bytes (e.g. QR codes) are placed as images.
Imports System.IO
Imports OfficeOpenXml
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL.Report

    Public Class ExcelReportConfig
        Public Sub New(name As String)
            OutPutPath = Path.Combine(Path.GetTempPath(), name & "_" & Now.ToString("yyyyMMdd_HHmmss_fff") & ".xlsx")
        End Sub

        ''' <summary>The workbook written.</summary>
        Public ReadOnly Property OutPutPath As String
        Public Property TemplatePath As String = ""
        Public Property WriteHeaders As Boolean = True
        ''' <summary>Top-left cell of the headers (or of the data when WriteHeaders is off).</summary>
        Public Property DataStartCell As String = "A1"
        ''' <summary>The template's cell where its column headings start; kept, the columns are written in the table's order.</summary>
        Public Property DataTableColumnCheckStartCell As String = "A1"
        ''' <summary>Keep the template's rows below the data (otherwise they are cleared).</summary>
        Public Property PreserveRowsBelowData As Boolean
        Public Property FilterHeaderActive As Boolean
        Public Property BoldHeader As Boolean
    End Class

    Public Class Excel
        ''' <summary>Writes the tables of data into a workbook at config.OutPutPath; oeffnen opens it afterwards.</summary>
        Public Shared Sub WriteExcel(ds As TORTERIODataSource, data As DataSet, config As ExcelReportConfig, oeffnen As Boolean)
            Using package = If(String.IsNullOrEmpty(config.TemplatePath), New ExcelPackage(), New ExcelPackage(New FileInfo(config.TemplatePath)))
                For Each table As DataTable In data.Tables
                    Dim sheetName = If(table.TableName = "", "Tabelle" & (data.Tables.IndexOf(table) + 1), table.TableName)
                    Dim sheet = If(package.Workbook.Worksheets(sheetName), package.Workbook.Worksheets.Add(sheetName))
                    WriteTable(sheet, table, config)
                Next
                If package.Workbook.Worksheets.Count = 0 Then package.Workbook.Worksheets.Add("Tabelle1")
                package.SaveAs(New FileInfo(config.OutPutPath))
            End Using
            If oeffnen Then Process.Start(config.OutPutPath)
        End Sub

        Private Shared Sub WriteTable(sheet As ExcelWorksheet, table As DataTable, config As ExcelReportConfig)
            Dim start = New ExcelCellAddress(config.DataStartCell)
            Dim row = start.Row
            If config.WriteHeaders Then
                For c = 0 To table.Columns.Count - 1
                    sheet.Cells(row, start.Column + c).Value = table.Columns(c).ColumnName
                Next
                If table.Columns.Count > 0 Then
                    Dim header = sheet.Cells(row, start.Column, row, start.Column + table.Columns.Count - 1)
                    If config.BoldHeader Then header.Style.Font.Bold = True
                    If config.FilterHeaderActive Then header.AutoFilter = True
                End If
                row += 1
            End If
            For Each dataRow As DataRow In table.Rows
                For c = 0 To table.Columns.Count - 1
                    Dim cell = sheet.Cells(row, start.Column + c)
                    Dim value = dataRow(c)
                    If TypeOf value Is Byte() Then
                        Using image As New System.Drawing.Bitmap(New MemoryStream(DirectCast(value, Byte())))
                            image.SetResolution(96, 96) ' EPPlus sizes pictures by their resolution, which Mono may leave at 0
                            Dim picture = sheet.Drawings.AddPicture("Bild_" & row & "_" & c, image)
                            picture.SetPosition(row - 1, 2, start.Column + c - 1, 2)
                            sheet.Row(row).Height = Math.Max(sheet.Row(row).Height, image.Height * 0.75 + 4)
                            sheet.Column(start.Column + c).Width = Math.Max(sheet.Column(start.Column + c).Width, image.Width / 7 + 1)
                        End Using
                    Else
                        cell.Value = If(IsDBNull(value), Nothing, value)
                        If TypeOf value Is Date Then cell.Style.Numberformat.Format = "dd.mm.yyyy"
                    End If
                Next
                row += 1
            Next
            If Not config.PreserveRowsBelowData AndAlso sheet.Dimension IsNot Nothing AndAlso sheet.Dimension.End.Row >= row Then
                sheet.DeleteRow(row, sheet.Dimension.End.Row - row + 1)
            End If
        End Sub
    End Class

End Namespace
