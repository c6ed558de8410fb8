' Stand-in for the data and date helpers of the host's TORTERIO.BLL.FMCommon (the grid column helpers
' are in FMCommon.Grid.vb). Dates are stored as digit text: yyyyMMdd, yyyyMMddHHmm or yyyyMMddHHmmss.
Imports System.Globalization
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL

    Partial Public Class FMCommon

        ''' <summary>The highest value of the column in the table (0 when it is empty).</summary>
        Public Shared Function GetMaxAutoIDFromTable(ds As TORTERIODataSource, table As String, column As String) As Integer
            Return New InsertUpateManager(ds, table).SelectMaxId(column)
        End Function

        ''' <summary>Puts a first row with the text (e.g. "Bitte wählen") in the display column and -1 in
        ''' the value column; where both are one column it holds the text.</summary>
        Public Shared Sub InsertLeerzeileToDatatable(dt As DataTable, valueColumn As String, displayColumn As String, text As String)
            Dim row = dt.NewRow()
            row(valueColumn) = -1
            row(displayColumn) = text
            dt.Rows.InsertAt(row, 0)
        End Sub

        Public Shared Function ToX8Date(value As Date) As String
            Return value.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
        End Function

        Public Shared Function ToX14Date(value As Date) As String
            Return value.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The date of a digit text: yyyyMMdd, then optional HH, mm and ss (further digits are
        ''' ignored).</summary>
        Public Shared Function FromX14Date(value As Object) As Date
            Dim s = CStr(value).Trim()
            Dim part = Function(start As Integer) If(s.Length >= start + 2, CInt(s.Substring(start, 2)), 0)
            Return New Date(CInt(s.Substring(0, 4)), CInt(s.Substring(4, 2)), CInt(s.Substring(6, 2)), part(8), part(10), part(12))
        End Function

    End Class

End Namespace
