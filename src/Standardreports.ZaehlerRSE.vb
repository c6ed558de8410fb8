' Builds two Excel reports of meters that have a non-empty RSE value, for a selection of EBB
' records held in the shared m_ebbID list. Both public reports first resolve the selection the
' same way and then run the same joined meter query. ReportZaehlerRSE writes one flat row per
' meter. ReportSubzaehlerMehrfach writes each meter with its sub-meter tree indented by column. In
' that tree report, ZaehleSubZaehlerMehrfach sizes the sheet array before
' RekursionSubZaehlerMehrfach fills it, and both follow the zaehlerrefid links in
' T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH.
Option Infer On

Imports TORTERIO
Imports TORTERIO.XMLStructure

Partial Public Class Standardreports

    ''' <summary>
    ''' Writes a flat list of meters with EBB type, EBB name, number, name, RSE, supplier and end
    ''' date into a new, visible Excel workbook.
    ''' </summary>
    Public Shared Sub ReportZaehlerRSE(m_ds As XMLStructure.TORTERIODataSource, t_ebbTypIDs As Dictionary(Of Integer, String), t_ebbids As Dictionary(Of Integer, String))
        Try
            Dim strebbids As String
            ' m_ebbID is shared class state, so it is reset here and the previous call's selection
            ' does not leak into this report.
            m_ebbID = ""
            strebbids = ""
            If t_ebbids.Count > 0 Then
                'wenn sebb_id
                For Each i As String In t_ebbids.Keys
                    ' The Integer keys are converted to String and joined with a trailing comma,
                    ' e.g. keys 5 and 9 give "5,9,".
                    m_ebbID = m_ebbID & i & ","
                Next
            End If
            For Each i As String In t_ebbTypIDs.Keys
                strebbids = strebbids & i & ","
            Next
            If strebbids <> String.Empty Then strebbids = strebbids.TrimEnd(",")
            ' Type keys are joined the same way, e.g. {3,7} gives "3,7", and SetEbbID is only
            ' called when at least one type was chosen.
            If strebbids <> String.Empty Then SetEbbID(m_ds, strebbids)
            ' If m_ebbID is still empty here, every ebb_id in t_em_ebb is used, so an empty
            ' selection reports all EBBs.
            If m_ebbID = String.Empty Then
                Dim tdte As DataTable = m_ds.RunQuery("select ebb_id from t_em_ebb")
                For Each row As DataRow In tdte.Rows
                    m_ebbID &= row("ebb_id") & ","
                Next row
            End If
            ' Drops the trailing comma, e.g. "5,9," becomes "5,9". If no EBB exists at all, the
            ' list stays empty and the else branch shows the warning.
            If Not m_ebbID Is Nothing Then m_ebbID = m_ebbID.TrimEnd(",")
            If m_ebbID <> String.Empty Then

                ' Excel is late-bound through COM, so every call on XLapp and the sheet is
                ' resolved at run time and needs Excel installed.
                Dim XLapp As Object = CreateObject("Excel.Application", "")
                XLapp.Visible = True
                XLapp.Workbooks.Add()
                Dim i As Object = XLapp.Worksheets(1)
                i.Select()
                Dim h1 = i.Range("A1")
                Dim strsql As String
                strsql = ""
                strsql = strsql & "select " & vbNewLine
                strsql = strsql & "ebb.bezeichnung as ebbbez,ebb.TYP_ID,ebbtyp.TYPBEZEICHNUNG as ebbtypbez," & vbNewLine
                strsql = strsql & "zae.ZAEHLER_ID,zae.ZAEHLER_NAME,zae.ZAEHLER_NR,zae.rse,zae.EBB_ID,zae.VERSORGER_ID,vers.NAME as versorgername,zae.datum_ende" & vbNewLine
                strsql = strsql & " from T_EM_ZAEHLER zae" & vbNewLine
                strsql = strsql & " left join t_em_ebb ebb on ebb.EBB_ID = zae.EBB_ID" & vbNewLine
                strsql = strsql & " left join T_EM_EBBTYP ebbtyp on ebbtyp.TYP_ID = ebb.TYP_ID" & vbNewLine
                strsql = strsql & " left join T_EM_VERSORGER vers on vers.VERSORGER_ID = zae.VERSORGER_ID" & vbNewLine
                ' Only meters with a non-empty rse are listed. The left joins keep a meter even
                ' when its EBB, type or supplier row is missing, and those columns then come out
                ' empty.
                strsql = strsql & " where len(zae.rse) > 0" & vbNewLine
                ' The ID list is placed directly as text into the IN clause.
                strsql = strsql & " and zae.EBB_ID in (" & m_ebbID.TrimEnd(",") & ") " & vbNewLine
                strsql = strsql & " order by TYPBEZEICHNUNG,ebbbez,ZAEHLER_NAME" & vbNewLine
                Dim t_zaehler As DataTable = m_ds.RunQuery(strsql)
                Dim x As Array
                x = i.UsedRange.Value2
                ' Value2 of a multi-cell range is a 1-based two-dimensional array. With 40 meters
                ' this reads A1:O50, which leaves row 1 for headers and rows 2 to 41 for data.
                x = i.Range("A1:O" & t_zaehler.Rows.Count + 10).Value2
                x(1, 1) = "EBB-Typ"
                x(1, 2) = "EBB-Bezeichnung"
                x(1, 3) = "Zählernr."
                x(1, 4) = "Zählername"
                x(1, 5) = "RSE"
                x(1, 6) = "Versorger"
                x(1, 7) = "Zähler DatumEnde"
                Dim j As Integer = 2
                Dim nx As Integer = 1
                Dim rowidx As Integer = j
                For Each row As DataRow In t_zaehler.Rows
                    x(rowidx, 1) = row("ebbtypbez").ToString
                    x(rowidx, 2) = row("ebbbez").ToString
                    x(rowidx, 3) = row("zaehler_nr").ToString
                    x(rowidx, 4) = row("ZAEHLER_NAME").ToString
                    x(rowidx, 5) = row("rse").ToString
                    x(rowidx, 6) = row("versorgername").ToString
                    x(rowidx, 7) = row("datum_ende").ToString
                    rowidx += 1
                Next row
                ' Writes the whole array back in one COM call instead of one call per cell. It
                ' must use the same address as the read so the dimensions match.
                i.Range("A1:O" & t_zaehler.Rows.Count + 10).Value2 = x
                i.Columns("A:O").EntireColumn.Autofit()
                ' Bolds the header row. The range is wider than the seven columns actually filled.
                Dim y As Object = i.Range("A1:Z1")
                y.Select()
                y.Font.Bold = True
                i.Range("A1").Select()
                MsgBox("Bericht erfolgreich.", MsgBoxStyle.Information)
            Else
                MsgBox("Kein EBB ausgewählt.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' Every error, including COM and query failures, ends here and is shown through
            ' LogHandler with its message.
            LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same EBB selection and meter query as ReportZaehlerRSE, but writes one column-1 row
    ''' per meter followed by its sub-meters indented to the right.
    ''' </summary>
    Public Shared Sub ReportSubzaehlerMehrfach(ds As XMLStructure.TORTERIODataSource, t_ebbTypIDs As Dictionary(Of Integer, String), t_ebbids As Dictionary(Of Integer, String))
        Try
            Dim strebbids As String
            m_ebbID = ""
            strebbids = ""

            If t_ebbids.Count > 0 Then
                'wenn sebb_id
                For Each i As String In t_ebbids.Keys
                    m_ebbID = m_ebbID & i & ","
                Next
            End If
            For Each i As String In t_ebbTypIDs.Keys
                strebbids = strebbids & i & ","
            Next
            If strebbids <> String.Empty Then strebbids = strebbids.TrimEnd(",")
            If strebbids <> String.Empty Then SetEbbID(ds, strebbids)
            If m_ebbID = String.Empty Then
                Dim tdte As DataTable = ds.RunQuery("select ebb_id from t_em_ebb")
                For Each row As DataRow In tdte.Rows
                    m_ebbID &= row("ebb_id") & ","
                Next row
            End If
            If Not m_ebbID Is Nothing Then m_ebbID = m_ebbID.TrimEnd(",")
            If m_ebbID <> String.Empty Then
                Dim XLapp As Object = CreateObject("Excel.Application", "")
                XLapp.Visible = True
                XLapp.Workbooks.Add()
                Dim i As Object = XLapp.Worksheets(1)
                i.Select()
                Dim h1 = i.Range("A1")
                Dim strsql As String
                strsql = ""
                strsql = strsql & "select " & vbNewLine
                strsql = strsql & "ebb.bezeichnung as ebbbez,ebb.TYP_ID,ebbtyp.TYPBEZEICHNUNG as ebbtypbez," & vbNewLine
                strsql = strsql & "zae.ZAEHLER_ID,zae.ZAEHLER_NAME,zae.ZAEHLER_NR,zae.rse,zae.EBB_ID,zae.VERSORGER_ID,vers.NAME as versorgername,zae.datum_ende" & vbNewLine
                strsql = strsql & " from T_EM_ZAEHLER zae" & vbNewLine
                strsql = strsql & " left join t_em_ebb ebb on ebb.EBB_ID = zae.EBB_ID" & vbNewLine
                strsql = strsql & " left join T_EM_EBBTYP ebbtyp on ebbtyp.TYP_ID = ebb.TYP_ID" & vbNewLine
                strsql = strsql & " left join T_EM_VERSORGER vers on vers.VERSORGER_ID = zae.VERSORGER_ID" & vbNewLine
                strsql = strsql & " where len(zae.rse) > 0" & vbNewLine
                strsql = strsql & " and zae.EBB_ID in (" & m_ebbID.TrimEnd(",") & ") " & vbNewLine
                strsql = strsql & " order by TYPBEZEICHNUNG,ebbbez,ZAEHLER_NAME" & vbNewLine
                Dim t_zaehler As DataTable = ds.RunQuery(strsql)
                Dim strsqlsub As String = "select autoid from T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH"
                Dim t_sub = ds.RunQuery(strsqlsub)

                Dim x As Array
                x = i.UsedRange.Value2
                ' The array is sized as meter rows plus 10 plus every sub-meter link visited in the
                ' walk below, counted recursively, because each visited link adds one row. For
                ' example, 40 meters and 25 visited links give A1:O75.
                Dim zeilen As Integer = t_zaehler.Rows.Count + 10
                For Each rowz As DataRow In t_zaehler.Rows
                    zeilen += ZaehleSubZaehlerMehrfach(ds, rowz("zaehler_id"))
                Next rowz
                x = i.Range("A1:O" & zeilen).Value2
                x(1, 1) = "Zählername / Zählernummer (RSE)"
                Dim j As Integer = 2
                Dim nx As Integer = 1
                Dim rowidx As Integer = j
                ' Trace: a meter with links A and B, where A has child C, fills row 2 with the
                ' meter, row 3 column B with A, row 4 column C with C, and row 5 column B with B.
                ' The next meter then starts at row 6.
                For Each row As DataRow In t_zaehler.Rows
                    x(rowidx, 1) = row("ZAEHLER_NAME").ToString & " / " & row("zaehler_nr").ToString & "(" & row("rse").ToString & ")"
                    Dim strsqllokal As String = "Select * from T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH where zaehlerrefid=" & row("zaehler_id")
                    Dim t_local As DataTable = ds.RunQuery(strsqllokal)
                    For Each rowsub As DataRow In t_local.Rows
                        ' The row is advanced before the call, so each child lands on its own row
                        ' below its parent.
                        rowidx += 1
                        RekursionSubZaehlerMehrfach(ds, x, rowsub("zaehlerid"), 1, rowidx)
                    Next rowsub
                    ' Moves past the meter row, or past its last descendant row, so the next meter
                    ' starts on a fresh row.
                    rowidx += 1
                Next row
                ' Uses the same zeilen address as the read, so the array written back matches the
                ' range.
                i.Range("A1:O" & zeilen).Value2 = x
                i.Columns("A:O").EntireColumn.Autofit()
                Dim y As Object = i.Range("A1:Z1")
                y.Select()
                y.Font.Bold = True
                i.Range("A1").Select()
                MsgBox("Bericht erfolgreich.", MsgBoxStyle.Information)
            Else
                MsgBox("Kein EBB ausgewählt.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' rowidx is ByRef and shared through the whole recursion, so nested rows stack one below
    ''' another. Any error is passed on to the caller.
    ''' </summary>
    Private Shared Function RekursionSubZaehlerMehrfach(ds As TORTERIODataSource, x As Array, Zaehler_id As Integer, Ebene As Integer, ByRef rowidx As Integer)
        Try
            ' The meter is looked up by ID so its name and number can be shown at this depth.
            Dim strsql As String = "select * from t_em_zaehler where zaehler_id =" & Zaehler_id
            Dim t_zaehler = ds.RunQuery(strsql)
            ' If the ID has no meter row, nothing is written and its children are not walked. The
            ' row the caller already advanced to stays blank.
            If t_zaehler.Rows.Count > 0 Then
                ' Depth Ebene goes to column 1 + Ebene, so Ebene 1 is column B. Column O, index
                ' 15, is the last one in the array, so a chain deeper than 14 levels indexes
                ' outside it.
                x(rowidx, 1 + Ebene) = t_zaehler.Rows(0).Item("Zaehler_name").ToString & " (" & t_zaehler.Rows(0).Item("Zaehler_nr").ToString & ")"
                Dim strsqllokal As String = "select * from T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH where zaehlerrefid=" & Zaehler_id
                Dim t_local As DataTable = ds.RunQuery(strsqllokal)
                For Each rowsub As DataRow In t_local.Rows
                    rowidx += 1
                    RekursionSubZaehlerMehrfach(ds, x, rowsub("zaehlerid"), Ebene + 1, rowidx)
                Next rowsub
            End If
            ' Callers ignore the return value; the cells land in the caller's array because Array
            ' is a reference type.
            Return x
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of rows the tree below a meter needs: each link counts one plus
    ''' everything beneath it. For the trace above it gives A(1+1) + B(1) = 3.
    ''' </summary>
    Private Shared Function ZaehleSubZaehlerMehrfach(ds As TORTERIODataSource, Zaehler_id As Integer) As Integer
        Dim anzahl As Integer = 0
        Dim t_local As DataTable = ds.RunQuery("select zaehlerid from T_EM_ZAEHLER_SUBZAEHLER_MEHRFACH where zaehlerrefid=" & Zaehler_id)
        For Each rowsub As DataRow In t_local.Rows
            ' It does not check that the child meter exists, so it can count rows that
            ' RekursionSubZaehlerMehrfach leaves blank. That only leaves spare rows, never too
            ' few.
            anzahl += 1 + ZaehleSubZaehlerMehrfach(ds, rowsub("zaehlerid"))
        Next rowsub
        Return anzahl
    End Function
End Class
