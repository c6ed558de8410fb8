' Stand-ins for the host's business-layer data functions the plug-in calls (TORTERIO.BLL):
' FMEnergiemanagement (meters, units), FMKostenLayer (cost centres), FMWebLayer (web settings) and
' Trace (the host's usage log, one row per entry in ixtrace).
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL

    Public Class FMEnergiemanagement

        ''' <summary>The meters of a unit: zaehler_id, zaehler_nr, zaehler_name and ZaeBez ("nr / name").</summary>
        Public Shared Function GetAlleZaehler(ds As TORTERIODataSource, ebbId As Integer) As DataTable
            Return ds.RunQuery("select zaehler_id, zaehler_nr, zaehler_name, coalesce(zaehler_nr, '') || ' / ' || coalesce(zaehler_name, '') as zaebez " &
                               "from t_em_zaehler where ebb_id = @ebbid order by zaehler_nr", {ds.GetNewParameter("ebbid", ebbId)})
        End Function

        ''' <summary>Every unit with its type: ebb_id, ebbbezeichnung, typ_id, typbezeichnung.</summary>
        Public Shared Function GetEBBsUndTypen(ds As TORTERIODataSource) As DataTable
            Return ds.RunQuery("select e.ebb_id, e.bezeichnung as ebbbezeichnung, t.typ_id, t.typbezeichnung " &
                               "from t_em_ebb e left join t_em_ebbtyp t on t.typ_id = e.typ_id order by t.typbezeichnung, e.bezeichnung")
        End Function

        ''' <summary>Takes the meter's own rows out of the table.</summary>
        Public Shared Sub RemoveCurrentZaehler(dt As DataTable, zaehlerId As Integer)
            For Each row In dt.Select("zaehler_id = " & zaehlerId)
                dt.Rows.Remove(row)
            Next
        End Sub
    End Class

    Public Class FMKostenLayer

        ''' <summary>The cost centres: kostenid, bezlang, and the same as id, name (the two flags are not
        ''' evaluated by the stand-in).</summary>
        Public Shared Function GetAlleKostenstellen(ds As TORTERIODataSource, flag1 As Boolean, flag2 As Boolean) As DataTable
            Return ds.RunQuery("select kostenid, bezlang, kostenid as id, bezlang as name from t_fm_kostenstelle order by kostenid")
        End Function
    End Class

    Public Class FMWebLayer

        ''' <summary>The web setting of that name, else the default.</summary>
        Public Shared Function GetWebConfigProperty(ds As TORTERIODataSource, name As String, defaultValue As String) As String
            Dim dt = ds.RunQuery("select value from t_webconfig where property = @name", {ds.GetNewParameter("name", name)})
            Return If(dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)), defaultValue, CStr(dt.Rows(0)(0)))
        End Function
    End Class

    Public Class Trace

        ''' <summary>Writes one log row; a failure to log only goes to the diagnostics trace.</summary>
        Public Shared Sub WriteLog(ds As TORTERIODataSource, userId As Integer, anwendung As String, modul As String, aktion As String,
                                   objekt As String, zusatz As String, flag As Boolean)
            Try
                ds.ExcecuteNonQuery("insert into ixtrace (uid, anwendung, modul, aktion, objekt, zusatz, flag) values (@uid, @anwendung, @modul, @aktion, @objekt, @zusatz, @flag)",
                                    {ds.GetNewParameter("uid", userId), ds.GetNewParameter("anwendung", anwendung), ds.GetNewParameter("modul", modul),
                                     ds.GetNewParameter("aktion", aktion), ds.GetNewParameter("objekt", objekt), ds.GetNewParameter("zusatz", zusatz),
                                     ds.GetNewParameter("flag", flag)})
            Catch ex As Exception
                System.Diagnostics.Trace.TraceError("Trace.WriteLog: " & ex.Message)
            End Try
        End Sub
    End Class

End Namespace
