' Builds an Excel report of one year's energy consumption through late-bound COM automation, which
' needs Option Strict Off, and adds two helpers. cmdReportEnergietraegerStatistik stores its
' arguments in the class fields, queries consumption rows and writes a "Zähler" sheet with one row
' per query row and one column per energy carrier. It then adds an "EBB" sheet whose single
' SUMPRODUCT formula totals that matrix by EBB and carrier. SetEbbIDTyp reuses m_ds, so a report
' call must set it first, and GetColumnNumberEnergietraeger maps a year to a fixed column number.
Option Strict Off
Option Explicit On

Imports TORTERIO.XMLStructure
Imports System.Data.SqlClient
Imports ISHObjectLibrary


Partial Public Class Energietraeger

    ''' <summary>
    ''' Returns True only when the query yields rows and both sheets are written. With no rows it
    ''' falls through to the default False with no message, leaving Excel open with an empty
    ''' workbook. Any exception is shown in a message box and also returns False.
    ''' </summary>
    Public Function cmdReportEnergietraegerStatistik(ByVal ds As TORTERIODataSource, ByVal Startjahr As Integer, GruppenID As Integer, EinheitenID As Integer, EbbID As String, EmissionsID As Integer) As Boolean
        Try

            ' These fields are the shared state of the partial class; SetEbbIDTyp queries through
            ' m_ds, so it depends on this assignment.
            m_ds = ds
            m_startjahr = Startjahr
            m_gruppenID = GruppenID
            m_einheitenID = EinheitenID
            m_emissionsID = EmissionsID
            m_ebbids = EbbID

            Dim x As New FProgress
            FReport.WriteToProgressbar(x, "", "Beginn des Berichts")


            Dim xlApp
            Dim xlsheet, ms

            xlApp = CreateObject("Excel.Application")
            xlApp.Visible = True
            xlApp.Workbooks.ADD()
            Dim wb = xlApp.Workbooks(1)
            xlsheet = xlApp.Worksheets(1)
            ms = xlsheet.Range("A1")
            xlsheet.Select()

            Dim shname As String
            shname = Startjahr

            Dim stmt As String
            stmt = "select t_em_verbrauch.EBB_ID,eb.BEZEICHNUNG as ebbBezeichnung,t_em_zaehler.ZAEHLER_NAME , gmeh as summe,t_em_verbrauch.gmko as gmko,T_EM_VERBRAUCH.jahr as verbrauchsjahr,T_EM_EMISSION.JAHR as emissionsjahr , " & vbCrLf
            ' tfaktor takes the supplier-specific factor when one exists and is nonzero, and
            ' otherwise falls back to the carrier's general emission factor.
            stmt &= "case when  T_EM_EMISSION_VERSORGER.Faktor IS null or T_EM_EMISSION_VERSORGER.Faktor = 0  then T_EM_EMISSION.faktor Else T_EM_EMISSION_VERSORGER.faktor end as tfaktor " & vbCrLf
            stmt &= ",T_EM_ENERGIE_EINHEITEN.FAKTOR as einheitenfaktor,T_EM_ENERGIE.EINHEIT as energietraegereinheit,T_EM_ENERGIE.HEIZWERT,T_EM_ENERGIE.NAME as NameEnergietraeger, t_em_zaehler.ZAEHLER_ID,t_em_zaehler.zaehler_nr" & vbCrLf
            stmt &= " from T_EM_VERBRAUCH left join T_EM_ZAEHLER on T_EM_ZAEHLER.ZAEHLER_ID = T_EM_VERBRAUCH.ZAEHLER_ID " & vbCrLf
            stmt &= " left join T_EM_ENERGIE on T_EM_ENERGIE.ENT_ID = T_EM_ZAEHLER.ENERGIETRAEGER " & vbCrLf
            stmt &= " left join  T_EM_EMISSION on T_EM_EMISSION.ENT_ID = T_EM_ENERGIE.ENT_ID " & vbCrLf
            ' The supplier factor only matches for the meter's own supplier and the same year as
            ' the general emission row.
            stmt &= " left join T_EM_EMISSION_VERSORGER on T_EM_EMISSION.ENT_ID = T_EM_EMISSION_VERSORGER.ENT_ID and T_EM_EMISSION_VERSORGER.Versorger_ID = T_EM_ZAEHLER.VERSORGER_ID and T_EM_EMISSION.JAHR = T_EM_EMISSION_VERSORGER.jahr" & vbCrLf
            stmt &= " left join t_em_energie_einheiten on T_EM_ENERGIE_EINHEITEN.ENT_ID = T_EM_ENERGIE.ENT_ID"
            stmt &= " left join t_em_ebb eb on eb.EBB_ID = T_EM_VERBRAUCH.EBB_ID" & vbCrLf
            stmt &= ""
            ' Both the consumption year and the emission year must equal the start year, so
            ' consumption without an emission row for that year drops out despite the left join.
            stmt &= " where  t_em_verbrauch.jahr ='" & m_startjahr & "' and T_EM_EMISSION.JAHR='" & m_startjahr & "'"
            stmt &= " and t_em_zaehler.zaehl_me_ja='J'"
            Dim ebbIdList As New List(Of String)
            ' Only comma-separated parts that parse as integers reach the IN list; other parts are
            ' dropped, so "3, x,7" becomes "3,7".
            For Each ebbIdPart As String In (m_ebbids & "").Split(","c)
                Dim ebbIdValue As Integer
                If Integer.TryParse(ebbIdPart.Trim(), ebbIdValue) Then ebbIdList.Add(ebbIdValue.ToString())
            Next
            stmt &= " and t_em_verbrauch.ebb_id in(" & String.Join(",", ebbIdList) & ")" & vbCrLf
            stmt &= " and eid=" & EinheitenID & vbCrLf

            Dim dt As DataTable
            dt = m_ds.RunQuery(stmt)
            ' The array dimensions below depend on this row count, because the range is sized as
            ' rows plus ten.
            If dt.Rows.Count > 0 Then
                Dim i = 1
                Dim cnt = 1
                Dim iRow = i
                Dim iCell = cnt
                ' Carrier columns start at column 6 (F). The SUMPRODUCT header range $F$1:$BZ$1
                ' depends on this.
                iCell = iCell + 5

                ' Assigns each distinct carrier name the next column, in first-seen order. For
                ' example, carriers Gas, Strom, Gas map to Gas=6 and Strom=7.
                Dim namendict As New Dictionary(Of String, Integer)

                For Each dr As DataRow In dt.Rows
                    If namendict.ContainsKey(dr.Item("nameEnergietraeger")) = False Then
                        namendict.Add(dr.Item("NameEnergietraeger"), iCell)
                        iCell = iCell + 1
                    End If

                Next

                Dim vDat As System.Array

                vDat = xlsheet.UsedRange.Value2

                ' Value2 of A1:BZ(n+10) yields a 1-based array of n+10 rows by 78 columns. Carrier
                ' columns therefore run from 6 to 78, and more than 73 distinct carriers would
                ' index past the array and end in the catch block.
                vDat = xlsheet.Range("A1: BZ" & dt.Rows.Count + 10 & "").Value2

                iCell = cnt
                vDat(iRow, iCell) = "EBB_ID"
                iCell = iCell + 1
                vDat(iRow, iCell) = "EBB Bezeichung"
                iCell = iCell + 1
                vDat(iRow, iCell) = "Zaehler_id"
                iCell = iCell + 1
                vDat(iRow, iCell) = "Zaehler_name"
                iCell = iCell + 1
                vDat(iRow, iCell) = "Zaehler_nr"
                iCell = iCell + 1
                ' iCell is 6 here, so the first carrier name overwrites this second "Zaehler_nr"
                ' header. The header names then land in the columns namendict assigned, provided
                ' key enumeration follows insertion order.
                vDat(iRow, iCell) = "Zaehler_nr"

                For Each x1 As String In namendict.Keys
                    vDat(iRow, iCell) = x1
                    iCell = iCell + 1
                Next


                iRow = iRow + 1

                For Each dr As DataRow In dt.Rows
                    iCell = cnt
                    vDat(iRow, iCell) = dr.Item("ebb_id").ToString()
                    iCell = iCell + 1
                    vDat(iRow, iCell) = dr.Item("ebbBezeichnung").ToString()
                    iCell = iCell + 1
                    vDat(iRow, iCell) = dr.Item("zaehler_id").ToString()
                    iCell = iCell + 1
                    vDat(iRow, iCell) = dr.Item("zaehler_name").ToString()
                    iCell = iCell + 1
                    vDat(iRow, iCell) = dr.Item("zaehler_nr").ToString()
                    iCell = iCell + 1
                    ' Writes the meter number to column 5 again; column 6 and beyond are left for
                    ' the carrier values.
                    vDat(iRow, iCell - 1) = dr.Item("zaehler_nr").ToString()


                    Dim c = 0
                    ' Each row puts its value only in its own carrier's column, so the matrix has
                    ' one filled carrier cell per row.
                    c = namendict.Item(dr.Item("nameEnergietraeger"))

                    Dim verbrauchInkWh As Double = 0
                    If m_einheitenID = -1 Then
                        verbrauchInkWh = dr.Item("summe")
                    Else
                        ' Without the -1 unit choice, the sum is divided by the calorific value
                        ' and scaled by the unit factor. For example, 1000 / 10 * 2 = 200.
                        verbrauchInkWh = dr.Item("summe") / dr.Item("heizwert") * dr.Item("einheitenfaktor")
                    End If

                    vDat(iRow, c) = verbrauchInkWh

                    iRow = iRow + 1
                Next

                ' Writes the whole buffered array back in a single assignment instead of cell by
                ' cell.
                xlsheet.Range("A1:BZ" & dt.Rows.Count + 10 & "").Value2 = vDat
                xlsheet.Columns("A:BZ").EntireColumn.Autofit()

                'Sheet Zähler umbennen
                xlsheet.Name = "Zähler"

                'XXXXXXXXXXXXXXXX Sheet:ebb XXXXXXXXXXXXXXXXXXX
                xlsheet = xlApp.Worksheets.Add
                ' The added sheet becomes the first worksheet, so index 1 now refers to the new
                ' EBB sheet and "Zähler" moves to second place.
                xlsheet = xlApp.Worksheets(1)
                ms = xlsheet.Range("A1")
                xlsheet.Select()

                iRow = 1
                iCell = 1

                Dim x3 As System.Array = xlsheet.UsedRange.Value2
                x3 = xlsheet.Range("A1: BZ" & dt.Rows.Count + 10 & "").Value2
                xlsheet.Name = "EBB"

                x3(iRow, iCell) = "EBB_ID"
                iCell = iCell + 1
                x3(iRow, iCell) = "EBB Bezeichung"
                iCell = iCell + 1


                ' The carrier headers start at column 3 here, in the same order as on the Zähler
                ' sheet. The formula matches these headers against that sheet by name.
                For Each x1 As String In namendict.Keys
                    x3(iRow, iCell) = x1
                    iCell = iCell + 1
                Next

                Dim haveEnergieEbb As New List(Of Integer)
                iRow = iRow + 1
                For Each dr As DataRow In dt.Rows
                    iCell = cnt
                    ' Lists each EBB once, in the order of its first query row. Only columns A and
                    ' B are filled; the carrier cells stay empty.
                    If haveEnergieEbb.Contains(dr.Item("ebb_id")) = False Then
                        x3(iRow, iCell) = dr.Item("ebb_id").ToString()
                        iCell = iCell + 1
                        x3(iRow, iCell) = dr.Item("ebbBezeichnung").ToString()
                        iCell = iCell + 1
                        iRow = iRow + 1
                        haveEnergieEbb.Add(dr.Item("ebb_id"))
                    End If
                Next

                xlsheet.Range("A1:BZ" & dt.Rows.Count + 10 & "").Value2 = x3
                xlsheet.Columns("A:BZ").EntireColumn.Autofit()

                ' ms is A1 of the EBB sheet, so (2,3) is C2. The formula sums Zähler!F2:BZ100
                ' where column A equals this row's EBB and the header equals this column's
                ' carrier. Only C2 is filled, and Zähler rows past 100 are not counted.
                ms(2, 3) = "=+SUMPRODUCT((Zähler!$A$2:$A$100=EBB!$A2)*(Zähler!$F$1:$BZ$1 = EBB!C$1)*(Zähler!$F$2:$BZ$100))"


                FReport.WriteToProgressbar(x, "", "Bericht fertiggestellt.")

                Return True
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends to m_EbbIDTyp the EBB ids of the given comma-separated type ids and of every type
    ''' grouped under them, recursively. It never clears m_EbbIDTyp, so the caller must reset it
    ''' before the first call.
    ''' </summary>
    Private Sub SetEbbIDTyp(ByVal TypId As String)
        Try
            Dim typIdList As New List(Of String)
            For Each typIdPart As String In (TypId & "").Split(","c)
                Dim typIdValue As Integer
                If Integer.TryParse(typIdPart.Trim(), typIdValue) Then typIdList.Add(typIdValue.ToString())
            Next
            Dim safeTypId As String = String.Join(",", typIdList)
            Dim stmt As String = "select ebb_id from t_em_ebb where typ_id in (" & safeTypId & ")"
            Dim dt As DataTable = m_ds.RunQuery(stmt)
            For Each row As DataRow In dt.Rows
                ' Each id is followed by a comma, so the accumulated list always ends with a
                ' trailing comma when it is not empty.
                m_EbbIDTyp &= row.Item("ebb_id") & ","
            Next
            ' Finds the types whose typgruppe equals the designation of one of the current types,
            ' excluding the current ids. These are the child types that the recursion descends
            ' into.
            stmt = "select typ_id from t_em_ebbtyp where typgruppe in (select typbezeichnung from t_em_ebbtyp where typ_id in ( " & safeTypId & "))  and typ_id not in (" & safeTypId & ")"
            Dim dt1 As DataTable = m_ds.RunQuery(stmt)
            If dt1.Rows.Count > 0 Then
                For Each row As DataRow In dt1.Rows
                    SetEbbIDTyp(row.Item("typ_id"))
                Next
            End If

        Catch ex As Exception
            ' Failures are reported and swallowed, so m_EbbIDTyp keeps whatever was appended
            ' before the error.
            MsgBox("Fehler beim setzen der Ebb-ID. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the column for a year from 1994 to 2030, following 7 + 3 × (year − 1994). For
    ''' example, 2010 gives 7 + 48 = 55. An empty string or a year outside that span falls through
    ''' to the default 0.
    ''' </summary>
    Public Shared Function GetColumnNumberEnergietraeger(ByVal tjahr As String) As Integer
        Try
            If tjahr <> "" Then
                ' With Option Strict Off, the string is converted to a number for each comparison.
                ' A non-numeric value throws here and ends in the catch.
                If tjahr = 1994 Then
                    Return 7
                ElseIf tjahr = 1995 Then
                    Return 10
                ElseIf tjahr = 1996 Then
                    Return 13
                ElseIf tjahr = 1997 Then
                    Return 16
                ElseIf tjahr = 1998 Then
                    Return 19
                ElseIf tjahr = 1999 Then
                    Return 22
                ElseIf tjahr = 2000 Then
                    Return 25
                ElseIf tjahr = 2001 Then
                    Return 28
                ElseIf tjahr = 2002 Then
                    Return 31
                ElseIf tjahr = 2003 Then
                    Return 34
                ElseIf tjahr = 2004 Then
                    Return 37
                ElseIf tjahr = 2005 Then
                    Return 40
                ElseIf tjahr = 2006 Then
                    Return 43
                ElseIf tjahr = 2007 Then
                    Return 46
                ElseIf tjahr = 2008 Then
                    Return 49
                ElseIf tjahr = 2009 Then
                    Return 52
                ElseIf tjahr = 2010 Then
                    Return 55
                ElseIf tjahr = 2011 Then
                    Return 58
                ElseIf tjahr = 2012 Then
                    Return 61
                ElseIf tjahr = 2013 Then
                    Return 64
                ElseIf tjahr = 2014 Then
                    Return 67
                ElseIf tjahr = 2015 Then
                    Return 70
                ElseIf tjahr = 2016 Then
                    Return 73
                ElseIf tjahr = 2017 Then
                    Return 76
                ElseIf tjahr = 2018 Then
                    Return 79
                ElseIf tjahr = 2019 Then
                    Return 82
                ElseIf tjahr = 2020 Then
                    Return 85
                ElseIf tjahr = 2021 Then
                    Return 88
                ElseIf tjahr = 2022 Then
                    Return 91
                ElseIf tjahr = 2023 Then
                    Return 94
                ElseIf tjahr = 2024 Then
                    Return 97
                ElseIf tjahr = 2025 Then
                    Return 100
                ElseIf tjahr = 2026 Then
                    Return 103
                ElseIf tjahr = 2027 Then
                    Return 106
                ElseIf tjahr = 2028 Then
                    Return 109
                ElseIf tjahr = 2029 Then
                    Return 112
                ElseIf tjahr = 2030 Then
                    Return 115
                End If
            End If
        Catch ex As Exception
            ' After this message the function still returns 0, the same value as for an unknown
            ' year.
            MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

End Class
