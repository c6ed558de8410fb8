' Stand-in for the host's insert/update helper (TORTERIO.BLL.InsertUpateManager): collects values by
' column name and writes them to its table with one parameterised INSERT or UPDATE.
Imports System.Data.Common
Imports System.Globalization
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL

    Public Class InsertUpateManager
        Private ReadOnly m_ds As TORTERIODataSource
        Private ReadOnly m_table As String
        Private ReadOnly m_data As New List(Of KeyValuePair(Of String, Object))
        Private ReadOnly m_where As New List(Of KeyValuePair(Of String, Object))
        Private Shared ReadOnly s_columns As New Dictionary(Of String, DataColumnCollection)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ds As TORTERIODataSource, table As String)
            m_ds = ds
            m_table = table
        End Sub

        ''' <summary>A column to write and its value (Nothing writes NULL).</summary>
        Public Sub AddDataParameter(column As String, value As Object)
            m_data.Add(New KeyValuePair(Of String, Object)(column, value))
        End Sub

        ''' <summary>A column the UPDATE selects its rows by (column = value, all of them).</summary>
        Public Sub AddWhereParameter(column As String, value As Object)
            m_where.Add(New KeyValuePair(Of String, Object)(column, value))
        End Sub

        Public Sub PerformInsert()
            Dim params = Parameters()
            Dim sql = "insert into " & m_table & " (" & String.Join(", ", m_data.Select(Function(d) d.Key)) & ") values (" &
                      String.Join(", ", m_data.Select(Function(d, i) "@d" & i)) & ")"
            m_ds.ExcecuteNonQuery(sql, params)
        End Sub

        Public Sub PerformUpdate()
            Dim sql = "update " & m_table & " set " & String.Join(", ", m_data.Select(Function(d, i) d.Key & " = @d" & i))
            If m_where.Count > 0 Then sql &= " where " & String.Join(" and ", m_where.Select(Function(w, i) w.Key & " = @w" & i))
            m_ds.ExcecuteNonQuery(sql, Parameters())
        End Sub

        ''' <summary>The highest value of the column in the table (0 when it is empty).</summary>
        Public Function SelectMaxId(column As String) As Integer
            Dim value = m_ds.GetValue("select max(" & column & ") as maxid from " & m_table, "maxid")
            Return If(value Is Nothing OrElse IsDBNull(value), 0, CInt(value))
        End Function

        ''' <summary>
        ''' A number the plug-in hands over as text, with a decimal point or, formatted by the user's
        ''' culture, a decimal comma, is written to a numeric column as that number; an empty text
        ''' as 0, as SQL Server converts it.
        ''' </summary>
        Private Function ColumnValue(column As String, value As Object) As Object
            Dim text = TryCast(value, String)
            If text Is Nothing Then Return value
            Dim columns As DataColumnCollection = Nothing
            If Not s_columns.TryGetValue(m_table, columns) Then
                columns = m_ds.RunQuery("select * from " & m_table & " where 1 = 0").Columns
                s_columns(m_table) = columns
            End If
            Dim type = If(columns.Contains(column), columns(column).DataType, Nothing)
            Dim number As Double
            If (type Is GetType(Double) OrElse type Is GetType(Single)) AndAlso text.Trim() = "" Then Return 0.0
            If (type Is GetType(Double) OrElse type Is GetType(Single) OrElse type Is GetType(Decimal)) AndAlso
               Double.TryParse(text.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number
            Return value
        End Function

        Private Function Parameters() As DbParameter()
            Return m_data.Select(Function(d, i) m_ds.GetNewParameter("d" & i, ColumnValue(d.Key, d.Value))).Concat(
                   m_where.Select(Function(w, i) m_ds.GetNewParameter("w" & i, w.Value))).ToArray()
        End Function
    End Class

End Namespace
