' Test data: rows the tests put into the database before they drive a job.
Public Module TestData

    ''' <summary>Inserts a row (column, value, column, value …) and returns the value of its id column.</summary>
    Public Function Insert(table As String, idColumn As String, ParamArray columnsAndValues As Object()) As Integer
        Dim names As New List(Of String)
        Dim parameters As New List(Of Common.DbParameter)
        For i = 0 To columnsAndValues.Length - 1 Step 2
            names.Add(CStr(columnsAndValues(i)))
            parameters.Add(Ds.GetNewParameter("@p" & parameters.Count, columnsAndValues(i + 1)))
        Next
        Dim sql = "insert into " & table & " (" & String.Join(", ", names) & ") values (" &
            String.Join(", ", parameters.Select(Function(p) p.ParameterName)) & ") returning " & idColumn
        Return CInt(Ds.RunQuery(sql, parameters.ToArray()).Rows(0)(0))
    End Function

    ''' <summary>Runs a statement whose values are @p0, @p1 …</summary>
    Public Sub Execute(sql As String, ParamArray values As Object())
        Ds.ExcecuteNonQuery(sql, values.Select(Function(v, i) Ds.GetNewParameter("@p" & i, v)).ToArray())
    End Sub

    ''' <summary>A building (EBB) of the given type.</summary>
    Public Function NewEbb(Optional typId As Integer = 3, Optional name As String = Nothing) As Integer
        Return Insert("t_em_ebb", "ebb_id", "typ_id", typId, "bezeichnung", If(name, Unique("EBB")), "ausblenden", False)
    End Function

    ''' <summary>A meter of the building in the given tariff group (1, 2, 3, 10, 20, 30).</summary>
    Public Function NewZaehler(ebbId As Integer, Optional gruppe As Integer = 10, Optional tarifId As Integer = 0) As Integer
        Return Insert("t_em_zaehler", "zaehler_id", "ebb_id", ebbId, "gruppe", gruppe, "tarif_id", tarifId, "versorger_id", 2,
                      "zaehler_nr", Unique("Z"), "zaehler_name", Unique("Zähler"), "zaehler_periode", 365, "konstante", 1.0,
                      "datum_beginn", "202001010000", "zaehl_ja", "J", "zaehl_me_ja", "J")
    End Function

End Module
